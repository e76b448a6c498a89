' Defines a strongly typed ADO.NET DataSet with a single table of rows holding a string key, a
' string value and a date, plus the nested typed table, row, event-args and delegate types.
' Construction builds the table through InitClass and InitClassBase. InitVars then re-binds the
' cached table and column fields whenever the table may have been replaced: after cloning, after
' XML or binary deserialization, and when a table or relation is removed. Reading from XML or a
' serialization stream either rebuilds a typed table from the schema and merges data in, or reads
' straight into this instance, depending on the schema serialization mode. Typed rows reach their
' columns only through the owning table's cached column fields, so those fields must be bound
' before any row accessor runs.
Imports System.Runtime.Serialization
Imports System.Xml

<Serializable()> _
Public Class xLicenseServerDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed table that InitVars sets from Tables("xLicenseServer"). It becomes Nothing if
    ''' that table is removed, because SchemaChanged re-runs InitVars and CType of a missing table
    ''' yields Nothing.
    ''' </summary>
    Private tablexLicenseServer As xLicenseServerDataTable

    ''' <summary>
    ''' Returns the cached field rather than looking the table up by name, so it reflects the table
    ''' collection only as of the last InitVars call.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xLicenseServer() As xLicenseServerDataTable
        Get
            Return Me.tablexLicenseServer
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit, then hooks the collection events. The table
    ''' is added before the handlers exist, so building it never reaches SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler
        schemaChangedHandler = AddressOf Me.SchemaChanged
        ' Both collections share one handler, so removing either a table or a relation re-binds
        ' the cached fields.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Starts at IncludeSchema. Clone copies this value explicitly, because a clone would otherwise
    ''' get this initializer's default.
    ''' </summary>
    Dim _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal Value As SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property only to hide it from designer serialization. It returns the same
    ''' collection, and ShouldSerializeTables likewise returns False.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Plain pass-through to the base property. The attribute only tells designers that True is the
    ''' default.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds just the name, namespace and typed table through InitClassBase, without the
    ''' extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub


    ''' <summary>
    ''' The base clone copies the schema. InitVars then points the clone's cached table and column
    ''' fields at the clone's own table, so its typed accessors do not depend on this instance.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As xLicenseServerDataSet = CType(MyBase.Clone, xLicenseServerDataSet)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializexLicenseServer() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With IncludeSchema, the XML is first read into a plain DataSet. A typed table with the same
    ''' name is added before Merge, so Merge matches by table name and fills the typed table,
    ''' creating typed rows through NewRowFromBuilder. Without that step it would add a plain
    ''' DataTable instead. With ExcludeSchema, the XML is read directly against this instance's
    ''' existing schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties this instance so the merged tables and settings replace, rather than
            ' add to, what was there.
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("xLicenseServer")) Is Nothing) Then
                ' The copy constructor brings only table-level settings. Columns and rows arrive
                ' later through Merge with MissingSchemaAction.Add.
                MyBase.Tables.Add(New xLicenseServerDataTable(ds.Tables("xLicenseServer")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Runs after Merge because the typed table has no columns until Merge adds them.
            ' Binding earlier would leave the column fields Nothing.
            Me.InitVars()
        Else
            ' Clears extended properties before reading so values from the incoming XML do not
            ' collide with those InitClass set.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Serializes this instance's schema into memory and parses it back as an XmlSchema object. A
    ''' Nothing encoding makes XmlTextWriter write UTF-8.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream after writing. Otherwise the reader would start at the end and parse
        ' nothing.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' With initTable False only the table reference is bound. The binary deserialization path uses
    ''' that form because the typed table's own deserialization constructor already calls its
    ''' InitVars.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tablexLicenseServer = CType(MyBase.Tables("xLicenseServer"), xLicenseServerDataTable)
        If (initTable = True) Then
            If (Not (Me.tablexLicenseServer) Is Nothing) Then
                Me.tablexLicenseServer.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ignores Add and Refresh and reacts only to Remove, the case that can leave the cached table
    ''' field pointing at a table no longer in the collection.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this type's complete schema to the given set. It returns a complex type whose sequence
    ''' holds one xs:any restricted to this DataSet's namespace. A throwaway instance is created
    ''' only to produce the schema and namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As xLicenseServerDataSet = New xLicenseServerDataSet
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Passes False so the base constructor does not build the schema itself. This constructor then
    ''' rebuilds it according to the serialization format and schema mode.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' For the binary format the base has already restored tables and data, so only the cached
        ' table field and the event handlers need restoring. The method returns early and skips
        ' the XML path below.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler
            schemaChangedHandler1 = AddressOf Me.SchemaChanged
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For the XML format the schema travels as a string stored under the key "XmlSchema" in
        ' the serialization info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' IncludeSchema follows the same steps as ReadXmlSerializable, except that only the
        ' schema, not the data, is read at this point.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("xLicenseServer")) Is Nothing) Then
                MyBase.Tables.Add(New xLicenseServerDataTable(ds.Tables("xLicenseServer")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows after the schema is in place, so the data lands in the typed
        ' table and columns built above.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler
        schemaChangedHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the schema and then records string metadata as extended properties for tools that
    ''' read it. PropertyCollection.Add throws on a duplicate key, so this must run only once per
    ''' instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "xLicenseServerDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2041")
        Me.ExtendedProperties.Add("DataSetName", "xLicenseServerDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IxLicenseServerDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "xLicenseServer")
        Me.ExtendedProperties.Add("ObjectDescription", "xLicenseServer")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        Me.ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Shared by the public constructor and InitializeDerivedDataSet. It sets the DataSet name and
    ''' namespace, then creates the typed table, whose own constructor creates its columns.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "xLicenseServerDataSet"
        Me.Namespace = "http://www.tempuri.org/xLicenseServer"
        Me.tablexLicenseServer = New xLicenseServerDataTable
        MyBase.Tables.Add(Me.tablexLicenseServer)
    End Sub


    ''' <summary>
    ''' Typed table whose rows are created as xLicenseServerRow. It keys rows by LicenseServerKey
    ''' and re-raises the base row events with typed arguments.
    ''' </summary>
    <Serializable()> _
    Public Class xLicenseServerDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references set by InitClass when this table builds its own columns, or by
        ''' InitVars when the columns came from cloning, merging or deserialization.
        ''' </summary>
        Private columnLicenseServerKey As DataColumn
        Private columnLicenseServerValue As DataColumn
        Private columnLicenseServerDate As DataColumn

        ''' <summary>
        ''' TableName is set before InitClass so the table already has its final name when its
        ''' columns and primary key are created.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "xLicenseServer"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a table that must belong to a DataSet, since
        ''' table.DataSet is read unguarded. CaseSensitive, Locale and Namespace are copied only
        ''' when the source overrides its DataSet's value, so they otherwise keep following the
        ''' containing DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)

            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their ToString form, so two cultures with the same name
            ' count as equal.
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If

            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Browsable(False) keeps the row count out of property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes Rows by position. An index outside 0 to Count - 1 throws from the row
        ''' collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As xLicenseServerRow
            Get
                Return CType(Me.Rows(index), xLicenseServerRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the table's rows as Object. Each is an xLicenseServerRow because
        ''' NewRowFromBuilder creates every row.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Same pattern as the DataSet's Clone: InitVars re-binds the column fields to the clone's
        ''' own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xLicenseServerDataTable = CType(MyBase.Clone, xLicenseServerDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Expects a row obtained from NewxLicenseServerRow on this table. Rows.Add throws on a
        ''' duplicate key or on any column still holding DBNull.
        ''' </summary>
        Public Sub AddxLicenseServerRow(ByVal row As xLicenseServerRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose three columns hold DBNull by default, so all of them must
        ''' be set before the row is added.
        ''' </summary>
        Public Function NewxLicenseServerRow() As xLicenseServerRow
            Dim rowxLicenseServer As xLicenseServerRow = CType(Me.NewRow, xLicenseServerRow)
            Return rowxLicenseServer
        End Function

        ''' <summary>
        ''' This override is what makes NewRow, Merge and ReadXml create typed rows instead of plain
        ''' DataRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xLicenseServerRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xLicenseServerRow)
        End Function

        ''' <summary>
        ''' Rows.Remove discards the row outright instead of marking it Deleted, so a data adapter
        ''' update later sees no deletion for it.
        ''' </summary>
        Public Sub RemovexLicenseServerRow(ByVal row As xLicenseServerRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Builds the XML schema type for this table: optional, unbounded, lax elements from the
        ''' XML Schema namespace, then one required lax element from the diffgram namespace. Fixed
        ''' attributes give the DataSet namespace and the typed table name. A MaxOccurs of
        ''' Decimal.MaxValue means unbounded.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As xLicenseServerDataSet = New xLicenseServerDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "xLicenseServerDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function


        ''' <summary>
        ''' The base restores columns and rows from the stream. InitVars then binds the cached
        ''' column fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' This and the next two properties return the cached fields. They are Nothing until
        ''' InitClass or InitVars has run.
        ''' </summary>
        Public ReadOnly Property LicenseServerKeyColumn() As DataColumn
            Get
                Return Me.columnLicenseServerKey
            End Get
        End Property

        Public ReadOnly Property LicenseServerValueColumn() As DataColumn
            Get
                Return Me.columnLicenseServerValue
            End Get
        End Property

        Public ReadOnly Property LicenseServerDateColumn() As DataColumn
            Get
                Return Me.columnLicenseServerDate
            End Get
        End Property

        ''' <summary>
        ''' Each of the four events is raised after the base class has handled the matching row
        ''' notification.
        ''' </summary>
        Public Event xLicenseServerRowChanged As xLicenseServerRowChangeEventHandler

        Public Event xLicenseServerRowChanging As xLicenseServerRowChangeEventHandler

        Public Event xLicenseServerRowDeleted As xLicenseServerRowChangeEventHandler

        Public Event xLicenseServerRowDeleting As xLicenseServerRowChangeEventHandler

        ''' <summary>
        ''' Sets the columns by name and then adds the row. A key longer than 250 characters, for
        ''' example 251, is rejected at assignment because of MaxLength, before Rows.Add runs. A
        ''' second row with a key already present makes Rows.Add throw, and the row is not added.
        ''' </summary>
        Public Function AddxLicenseServerRow(ByVal licenseServerKey As String, ByVal licenseServerValue As String, ByVal licenseServerDate As Date) As xLicenseServerRow
            Dim rowxLicenseServerRow As xLicenseServerRow = CType(Me.NewRow, xLicenseServerRow)
            rowxLicenseServerRow("LicenseServerKey") = licenseServerKey
            rowxLicenseServerRow("LicenseServerValue") = licenseServerValue
            rowxLicenseServerRow("LicenseServerDate") = licenseServerDate
            Me.Rows.Add(rowxLicenseServerRow)
            Return rowxLicenseServerRow
        End Function

        ''' <summary>
        ''' Searches on the primary key and returns Nothing when no row matches. With the default
        ''' CaseSensitive of False, searching for "abc" also finds a row keyed "ABC".
        ''' </summary>
        Public Function FindByLicenseServerKey(ByVal licenseServerKey As String) As xLicenseServerRow
            Return CType(Me.Rows.Find(New Object() {licenseServerKey}), xLicenseServerRow)
        End Function

        ''' <summary>
        ''' Looks columns up by name. A name missing from Columns leaves the matching field Nothing,
        ''' and typed row accessors then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnLicenseServerKey = Me.Columns("LicenseServerKey")
            Me.columnLicenseServerValue = Me.Columns("LicenseServerValue")
            Me.columnLicenseServerDate = Me.Columns("LicenseServerDate")
        End Sub

        ''' <summary>
        ''' Must run once per table, because adding a column with an existing name or repeating an
        ''' extended property key throws. The columns are added before PrimaryKey is set, since the
        ''' key column must already belong to the table.
        ''' </summary>
        Public Sub InitClass()
            ' An empty expression makes this a stored column, not a computed one.
            ' MappingType.Element writes each value as a child element in XML.
            Me.columnLicenseServerKey = New DataColumn("LicenseServerKey", GetType(System.String), "", MappingType.Element)
            Me.columnLicenseServerKey.AllowDBNull = False
            Me.columnLicenseServerKey.Caption = "License Server Key"
            Me.columnLicenseServerKey.MaxLength = 250
            Me.columnLicenseServerKey.Unique = True
            ' DBNull default plus AllowDBNull False means a new row cannot be added until this
            ' column is assigned.
            Me.columnLicenseServerKey.DefaultValue = Convert.DBNull
            Me.columnLicenseServerKey.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLicenseServerKey.ExtendedProperties.Add("IsKey", "true")
            Me.columnLicenseServerKey.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnLicenseServerKey.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Description", "License Server Key")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Length", "250")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Decimals", "0")
            Me.columnLicenseServerKey.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnLicenseServerKey.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLicenseServerKey.ExtendedProperties.Add("Deklarit.InternalName", "LicenseServerKey")
            MyBase.Columns.Add(Me.columnLicenseServerKey)
            Me.columnLicenseServerValue = New DataColumn("LicenseServerValue", GetType(System.String), "", MappingType.Element)
            Me.columnLicenseServerValue.AllowDBNull = False
            Me.columnLicenseServerValue.Caption = "License Server Value"
            Me.columnLicenseServerValue.MaxLength = 250
            Me.columnLicenseServerValue.DefaultValue = Convert.DBNull
            Me.columnLicenseServerValue.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLicenseServerValue.ExtendedProperties.Add("IsKey", "false")
            Me.columnLicenseServerValue.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnLicenseServerValue.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Description", "License Server Value")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Length", "250")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Decimals", "0")
            Me.columnLicenseServerValue.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnLicenseServerValue.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLicenseServerValue.ExtendedProperties.Add("Deklarit.InternalName", "LicenseServerValue")
            MyBase.Columns.Add(Me.columnLicenseServerValue)
            ' No MaxLength here because MaxLength applies only to string columns.
            Me.columnLicenseServerDate = New DataColumn("LicenseServerDate", GetType(System.DateTime), "", MappingType.Element)
            Me.columnLicenseServerDate.AllowDBNull = False
            Me.columnLicenseServerDate.Caption = "License Server Date"
            Me.columnLicenseServerDate.DefaultValue = Convert.DBNull
            Me.columnLicenseServerDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLicenseServerDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnLicenseServerDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnLicenseServerDate.ExtendedProperties.Add("DeklaritType", "date")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Description", "License Server Date")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Length", "8")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Decimals", "0")
            Me.columnLicenseServerDate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnLicenseServerDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLicenseServerDate.ExtendedProperties.Add("Deklarit.InternalName", "LicenseServerDate")
            MyBase.Columns.Add(Me.columnLicenseServerDate)
            ' The key column is also the primary key, which Find relies on and which lets Merge
            ' match incoming rows to existing ones.
            Me.PrimaryKey = New DataColumn() {Me.columnLicenseServerKey}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "xLicenseServer")
            Me.ExtendedProperties.Add("Description", "xLicenseServer")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' Lets the base raise its untyped event first, then raises the typed event with the same
        ''' row, cast to the typed row, and action, for example Add or Change.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent xLicenseServerRowChanged(Me, New xLicenseServerRowChangeEvent(CType(e.Row, xLicenseServerRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent xLicenseServerRowChanging(Me, New xLicenseServerRowChangeEvent(CType(e.Row, xLicenseServerRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent xLicenseServerRowDeleted(Me, New xLicenseServerRowChangeEvent(CType(e.Row, xLicenseServerRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent xLicenseServerRowDeleting(Me, New xLicenseServerRowChangeEvent(CType(e.Row, xLicenseServerRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write through the owning table's cached column fields.
    ''' </summary>
    Public Class xLicenseServerRow
        Inherits DataRow

        Private tablexLicenseServer As xLicenseServerDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table once. Every accessor below depends on that table's column
            ' fields having been bound.
            Me.tablexLicenseServer = CType(Me.Table, xLicenseServerDataTable)
        End Sub

        Public Property LicenseServerKey() As String

            Get
                ' Unlike the other getters, this one does not catch the cast failure. A key still
                ' DBNull on a new row surfaces as InvalidCastException.
                Return CType(Me(Me.tablexLicenseServer.LicenseServerKeyColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.tablexLicenseServer.LicenseServerKeyColumn) = value
            End Set
        End Property

        Public Function IsLicenseServerKeyNull() As Boolean
            Return Me.IsNull(Me.tablexLicenseServer.LicenseServerKeyColumn)
        End Function

        Public Property LicenseServerValue() As String

            Get
                ' Reading DBNull makes the cast throw InvalidCastException. That exception is
                ' rethrown as StrongTypingException, so callers test IsLicenseServerValueNull
                ' first.
                Try
                    Return CType(Me(Me.tablexLicenseServer.LicenseServerValueColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LicenseServerValue because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablexLicenseServer.LicenseServerValueColumn) = value
            End Set
        End Property

        Public Function IsLicenseServerValueNull() As Boolean
            Return Me.IsNull(Me.tablexLicenseServer.LicenseServerValueColumn)
        End Function

        Public Sub SetLicenseServerValueNull()
            Me(Me.tablexLicenseServer.LicenseServerValueColumn) = System.Convert.DBNull
        End Sub

        Public Property LicenseServerDate() As System.DateTime

            Get
                Try
                    ' Same conversion as LicenseServerValue: a DBNull date becomes a
                    ' StrongTypingException instead of an InvalidCastException.
                    Return CType(Me(Me.tablexLicenseServer.LicenseServerDateColumn), System.DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LicenseServerDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As DateTime)
                Me(Me.tablexLicenseServer.LicenseServerDateColumn) = value
            End Set
        End Property

        Public Function IsLicenseServerDateNull() As Boolean
            Return Me.IsNull(Me.tablexLicenseServer.LicenseServerDateColumn)
        End Function

        Public Sub SetLicenseServerDateNull()
            Me(Me.tablexLicenseServer.LicenseServerDateColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event arguments carrying the typed row and the DataRowAction that triggered the event. Both
    ''' are fixed at construction.
    ''' </summary>
    Public Class xLicenseServerRowChangeEvent
        Inherits EventArgs

        Private eventRow As xLicenseServerRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As xLicenseServerRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As xLicenseServerRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Handler signature shared by all four typed row events of the table.
    ''' </summary>
    Public Delegate Sub xLicenseServerRowChangeEventHandler(ByVal sender As Object, ByVal e As xLicenseServerRowChangeEvent)
End Class
