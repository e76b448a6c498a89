' Defines a typed DataSet with one table of postcode rows, each holding a 64-bit ID and a string
' number, plus typed row, event-argument and delegate types. The public constructor builds the
' schema through InitClass and InitClassBase, which create the table and add it to Tables. Later
' rebuilds of the schema by cloning, XML reading, deserialization or table removal go through
' InitVars, which looks the table and its columns up again by name and refreshes the cached
' fields. Typed rows read and write through the owning table's cached column fields, so those
' fields must be bound before any row property is used. Row change notifications from the base
' DataTable are raised again as typed events that carry the typed row and the action.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' The Serializable attribute lets the runtime use the protected (SerializationInfo,
''' StreamingContext) constructor below, which takes either a binary path or an XML-schema path.
''' </summary>
<Serializable()> _
Public Class vwPostcodesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the single typed table. InitClassBase sets it on construction and
    ''' InitVars looks it up again by the name "xPostcodes", so it becomes Nothing when no table of
    ''' that name is present.
    ''' </summary>
    Private tablexPostcodes As xPostcodesDataTable

    ''' <summary>
    ''' Content visibility makes designers serialize the table through this property, while the
    ''' shadowed Tables and Relations are hidden.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xPostcodes() As xPostcodesDataTable
        Get
            Return Me.tablexPostcodes
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket the schema setup. The handlers are attached only after
    ''' InitClass, so adding the table during setup never reaches SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Backed by _schemaSerializationMode, which defaults to IncludeSchema. Clone copies it
    ''' explicitly because the base class does not know the private field.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property
    ''' <summary>
    ''' Shadowed only to hide it from designer serialization; the base collection is returned
    ''' unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    ''' <summary>
    ''' DefaultValue(True) lets designers skip writing the property while constraints are enforced;
    ''' reads and writes pass straight to the base.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property
    ''' <summary>
    ''' Base-class hook for rebuilding a derived instance. It sets the name, namespace and table
    ''' through InitClassBase but does not add the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type. InitVars then binds the
    ''' cached table and column fields to the copy's own objects, so the typed accessors do not
    ''' reach into another instance.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim newVWPOSTCODESDataSet As vwPostcodesDataSet = CType(MyBase.Clone, vwPostcodesDataSet)
        newVWPOSTCODESDataSet.InitVars()
        newVWPOSTCODESDataSet.SchemaSerializationMode = Me.SchemaSerializationMode
        Return newVWPOSTCODESDataSet
    End Function

    ''' <summary>
    ''' Returning False keeps Tables out of designer serialization; the table is reached through the
    ''' xPostcodes property instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializexPostcodes() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an embedded schema, the instance is reset and the XML is first loaded into a plain
    ''' DataSet. A table named "xPostcodes" is wrapped in a typed table, which copies only its
    ''' settings and no columns. The dataset-level settings are copied next. Merge with
    ''' MissingSchemaAction.Add then brings in the columns, the rows and any other tables. Without
    ''' an embedded schema, the XML is read directly into the existing schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("xPostcodes")) Is Nothing) Then
                Me.Tables.Add(New xPostcodesDataTable(ds.Tables("xPostcodes")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' EnforceConstraints is copied before Merge, so the merged rows are checked under the
            ' source's setting.
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Merge may have replaced the table or added its columns, so the cached fields are
            ' looked up again.
            Me.InitVars()
        Else
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The schema is written to memory and read back as an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream; otherwise the reader would start at the end and find no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' The default overload also binds the table's column fields again.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks the table up by name. When the table is absent the field becomes Nothing and the
    ''' column step is skipped. A table of that name that is not an xPostcodesDataTable makes the
    ''' CType throw InvalidCastException. Passing False skips the column lookup, which the binary
    ''' deserialization path uses.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablexPostcodes = CType(Me.Tables("xPostcodes"), xPostcodesDataTable)
        If (initTable = True) Then
            If (Not (Me.tablexPostcodes) Is Nothing) Then
                Me.tablexPostcodes.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to removals, so a removed table no longer stays cached in tablexPostcodes; added
    ''' tables do not trigger a new lookup.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds a fresh instance's schema to xs. It returns a complex type whose content is a single
    ''' xs:any element in the dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New vwPostcodesDataSet()
        Dim type As New XmlSchemaComplexType()
        Dim sequence As New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
#Region "AccesorsAndMutators"
    ''' <summary>
    ''' With the default IncludeSchema, the serialized form carries the full schema unless a caller
    ''' changes the mode.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
#End Region

    ''' <summary>
    ''' The base is called with False, so the base constructor does not build the schema. On the
    ''' binary path the base has already restored the tables, so only the table field is bound
    ''' again; the table's own deserialization constructor binds its columns. The XML path rebuilds
    ''' the schema from the "XmlSchema" entry and then loads the data. In both branches the handlers
    ''' are attached last.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' SerializationInfo.GetValue throws SerializationException when the "XmlSchema" entry is
        ' missing.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ' Only the schema is read here; the rows are loaded afterwards by
            ' GetSerializationData.
            ds.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
            If (Not (ds.Tables("xPostcodes")) Is Nothing) Then
                Me.Tables.Add(New xPostcodesDataTable(ds.Tables("xPostcodes")))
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
            Me.ReadXmlSchema(New XmlTextReader(New IO.StringReader(strSchema)))
        End If
        ' Loads the row data into the schema that either branch has just built.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
#Region "Add extended properties to DataSet and tables "
    ''' <summary>
    ''' Adds string key/value metadata to ExtendedProperties. PropertyCollection is a Hashtable, so
    ''' Add throws on a duplicate key, and InitClass must therefore run only once per instance; only
    ''' the public constructor calls it.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "vwPostcodesDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2028")
        Me.ExtendedProperties.Add("DataSetName", "vwPostcodesDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwPostcodesDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwPostcodes")
        Me.ExtendedProperties.Add("ObjectDescription", "vwPostcodes")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "xPostcodes")
        Me.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        Me.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        Me.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        Me.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        Me.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Creates the typed table and registers it. The namespace set here is the one that
    ''' GetTypedDataSetSchema places on its xs:any.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwPostcodesDataSet"
        Me.Namespace = "http://www.tempuri.org/vwPostcodes"
        Me.tablexPostcodes = New xPostcodesDataTable()
        Me.Tables.Add(Me.tablexPostcodes)
    End Sub

#End Region

#Region "Type-safe Datatables "
    ''' <summary>
    ''' The IEnumerable implementation hands out the Rows enumerator, so For Each yields the rows
    ''' typed as Object.
    ''' </summary>
    <Serializable()> _
    Public Class xPostcodesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The column fields are set by InitClass when the table is built new and by InitVars after
        ''' cloning or deserialization. The row properties read through them.
        ''' </summary>
        Private columnPostcodeID As DataColumn

        Private columnPostcodeNumber As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "xPostcodes"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Wraps an existing table's settings but copies no columns or rows. CaseSensitive, Locale
        ''' and Namespace are copied only where they differ from the source's DataSet, so equal
        ''' values keep being inherited from the containing dataset. The source must belong to a
        ''' DataSet, because table.DataSet is dereferenced. Locales are compared by their names
        ''' through ToString.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub
        ''' <summary>
        ''' Equal to Rows.Count, which includes rows marked Deleted but not yet accepted.
        ''' Browsable(False) hides it from property grids.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the index. An index outside 0 to Count - 1 throws from the Rows
        ''' collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xPostcodesRow
            Get
                Return CType(Me.Rows(index), xPostcodesRow)
            End Get
        End Property

        Public Event xPostcodesRowChanged As xPostcodesRowChangeEventHandler

        Public Event xPostcodesRowChanging As xPostcodesRowChangeEventHandler

        Public Event xPostcodesRowDeleted As xPostcodesRowChangeEventHandler

        Public Event xPostcodesRowDeleting As xPostcodesRowChangeEventHandler

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The base Clone copies the columns; InitVars binds the clone's column fields to its own
        ''' columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xPostcodesDataTable = CType(MyBase.Clone, xPostcodesDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row should come from NewxPostcodesRow on this table; DataRowCollection.Add throws
        ''' for a row that already belongs to a table.
        ''' </summary>
        Public Overloads Sub AddxPostcodesRow(ByVal row As xPostcodesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through the NewRowFromBuilder override, so the cast to xPostcodesRow
        ''' succeeds.
        ''' </summary>
        Public Function NewxPostcodesRow() As xPostcodesRow
            Return CType(Me.NewRow, xPostcodesRow)
        End Function

        ''' <summary>
        ''' Makes every row this table creates an xPostcodesRow, which is what the typed casts
        ''' elsewhere rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xPostcodesRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base the row type it uses when it builds row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(vwPostcodesDataSet.xPostcodesRow)
        End Function

        Public Sub RemovexPostcodesRow(ByVal row As xPostcodesRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Adds the dataset schema to xs. It describes the table as any number of elements from the
        ''' XML Schema namespace followed by one diffgram element. Fixed attributes carry the
        ''' dataset namespace and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As New XmlSchemaComplexType()
            Dim sequence As New XmlSchemaSequence()
            Dim ds As New vwPostcodesDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue stands for an unbounded number of occurrences.
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' MinOccurs of 1 requires the diffgram element to be present.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "xPostcodesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns and rows; InitVars then binds the cached
        ''' column fields to them.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property PostcodeIDColumn() As DataColumn
            Get
                Return Me.columnPostcodeID
            End Get
        End Property

        Public ReadOnly Property PostcodeNumberColumn() As DataColumn
            Get
                Return Me.columnPostcodeNumber
            End Get
        End Property


        ''' <summary>
        ''' The values are assigned by position through ItemArray, so their order must match the
        ''' order in which InitClass adds the columns: ID first, then number. For example,
        ''' AddxPostcodesRow(5, "2000") gives PostcodeID 5 and PostcodeNumber "2000".
        ''' </summary>
        Public Overloads Function AddxPostcodesRow(ByVal postcodeID As Long, ByVal postcodeNumber As String) As xPostcodesRow
            Dim rowxPostcodesRow As xPostcodesRow = CType(Me.NewRow, xPostcodesRow)
            rowxPostcodesRow.ItemArray = New Object() {postcodeID, postcodeNumber}
            Me.Rows.Add(rowxPostcodesRow)
            Return rowxPostcodesRow
        End Function

        ''' <summary>
        ''' Looks the columns up by name. A missing column leaves its field Nothing, and later row
        ''' access through that field then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPostcodeID = MyBase.Columns("PostcodeID")
            Me.columnPostcodeNumber = MyBase.Columns("PostcodeNumber")
        End Sub

        ''' <summary>
        ''' Builds both columns with DBNull defaults and string-pair metadata, then adds the
        ''' table-level metadata. The table's OrderAttributes entry names PostcodeNumber.
        ''' </summary>
        Public Sub InitClass()
            Me.columnPostcodeID = New DataColumn("PostcodeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPostcodeID.Caption = "Postcode ID"
            ' With a DBNull default, a new row's PostcodeID getter throws StrongTypingException
            ' until a value is assigned.
            Me.columnPostcodeID.DefaultValue = Convert.DBNull
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPostcodeID.ExtendedProperties.Add("Description", "Postcode ID")
            Me.columnPostcodeID.ExtendedProperties.Add("Length", "12")
            Me.columnPostcodeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPostcodeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPostcodeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.InternalName", "PostcodeID")
            Me.Columns.Add(Me.columnPostcodeID)
            Me.columnPostcodeNumber = New DataColumn("PostcodeNumber", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPostcodeNumber.Caption = "Postcode Number"
            ' DataColumn rejects string values longer than 50 characters when they are assigned.
            Me.columnPostcodeNumber.MaxLength = 50
            Me.columnPostcodeNumber.DefaultValue = Convert.DBNull
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPostcodeNumber.ExtendedProperties.Add("IsKey", "true")
            Me.columnPostcodeNumber.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPostcodeNumber.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Description", "Postcode Number")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Length", "50")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Decimals", "0")
            Me.columnPostcodeNumber.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPostcodeNumber.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.InternalName", "PostcodeNumber")
            Me.Columns.Add(Me.columnPostcodeNumber)
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwPostcodes")
            Me.ExtendedProperties.Add("Description", "xPostcodes")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "PostcodeNumber")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base notification runs first. The typed event is raised only when its backing
        ''' delegate has subscribers, which avoids building event arguments nobody reads.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.xPostcodesRowChangedEvent) Is Nothing) Then
                RaiseEvent xPostcodesRowChanged(Me, New xPostcodesRowChangeEvent(CType(e.Row, xPostcodesRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the change is committed, so a handler that throws can stop the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.xPostcodesRowChangingEvent) Is Nothing) Then
                RaiseEvent xPostcodesRowChanging(Me, New xPostcodesRowChangeEvent(CType(e.Row, xPostcodesRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.xPostcodesRowDeletedEvent) Is Nothing) Then
                RaiseEvent xPostcodesRowDeleted(Me, New xPostcodesRowChangeEvent(CType(e.Row, xPostcodesRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the deletion is applied, so e.Row still holds the values being deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.xPostcodesRowDeletingEvent) Is Nothing) Then
                RaiseEvent xPostcodesRowDeleting(Me, New xPostcodesRowChangeEvent(CType(e.Row, xPostcodesRow), e.Action))
            End If
        End Sub


    End Class

#End Region

#Region "Type-safe DataRows "
    ''' <summary>
    ''' Typed row whose properties go through the cached columns of the owning table.
    ''' </summary>
    Public Class xPostcodesRow
        Inherits DataRow

        ''' <summary>
        ''' Captured once at construction from the table that built the row, which must be an
        ''' xPostcodesDataTable.
        ''' </summary>
        Private tablexPostcodes As xPostcodesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexPostcodes = CType(Me.Table, xPostcodesDataTable)
        End Sub


        ''' <summary>
        ''' Unboxing DBNull to Long throws InvalidCastException, which is rethrown as
        ''' StrongTypingException with the original as its inner exception. For example, reading
        ''' PostcodeID on a fresh row from NewxPostcodesRow throws, so callers check
        ''' IsPostcodeIDNull first.
        ''' </summary>
        Public Property PostcodeID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexPostcodes.PostcodeIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PostcodeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexPostcodes.PostcodeIDColumn) = value
            End Set
        End Property


        Public Function IsPostcodeIDNull() As Boolean
            Return Me.IsNull(Me.tablexPostcodes.PostcodeIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull directly, which is the only way to clear the value because the typed
        ''' setter takes a non-nullable Long.
        ''' </summary>
        Public Sub SetPostcodeIDNull()
            Me(Me.tablexPostcodes.PostcodeIDColumn) = Convert.DBNull
        End Sub

        Public Property PostcodeNumber() As String
            Get
                Try
                    ' Converting DBNull to String throws InvalidCastException under these
                    ' conversion rules, so a null number surfaces as StrongTypingException; check
                    ' IsPostcodeNumberNull first.
                    Return CType(Me(Me.tablexPostcodes.PostcodeNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PostcodeNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablexPostcodes.PostcodeNumberColumn) = value
            End Set
        End Property

        Public Function IsPostcodeNumberNull() As Boolean
            Return Me.IsNull(Me.tablexPostcodes.PostcodeNumberColumn)
        End Function

        Public Sub SetPostcodeNumberNull()
            Me(Me.tablexPostcodes.PostcodeNumberColumn) = Convert.DBNull
        End Sub

    End Class

#End Region

#Region "Type-safe rowEvents "
    ''' <summary>
    ''' Event arguments that pair the typed row with the DataRowAction reported by the base
    ''' notification.
    ''' </summary>
    Public Class xPostcodesRowChangeEvent
        Inherits EventArgs
        Private eventRow As xPostcodesRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As xPostcodesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As xPostcodesRow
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
    ''' Handler signature shared by all four typed row events of xPostcodesDataTable.
    ''' </summary>
    Public Delegate Sub xPostcodesRowChangeEventHandler(ByVal sender As Object, ByVal e As xPostcodesRowChangeEvent)

#End Region

End Class
