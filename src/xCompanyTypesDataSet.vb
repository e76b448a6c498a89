' Provides a typed ADO.NET DataSet holding one table of company types, each row having an
' auto-numbered Int64 key, a name of up to 50 characters and a Boolean show flag. The outer set
' builds its single table in InitClass, or rebuilds it while reading XML or deserializing, and
' then calls InitVars. InitVars points the cached table field, and the table's cached column
' fields, at the live objects. The typed row properties read through those cached columns, so any
' path that replaces tables must end with InitVars. A handler on the Tables and Relations
' collections re-runs InitVars on removals, and the nested table raises typed row events.
Imports System.Runtime.Serialization
Imports System.Xml


<Serializable()> _
Public Class xCompanyTypesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed reference to the table named "xCompanyTypes". InitVars rebinds it, and it is
    ''' Nothing when the set holds no such table.
    ''' </summary>
    Private tablexCompanyTypes As xCompanyTypesDataTable
    ''' <summary>
    ''' Backing store for SchemaSerializationMode. Clone copies it explicitly, because a new
    ''' instance starts from this IncludeSchema initializer.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets the designer serializer descend into the table's contents instead of
    ''' treating the property as a single value.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xCompanyTypes() As xCompanyTypesDataTable
        Get
            Return Me.tablexCompanyTypes
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs between BeginInit and EndInit, so table and column setup completes as one
    ''' initialization. The handler is attached after the table is added, and it only reacts to
    ''' removals anyway.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        BeginInit()
        InitClass()
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
        EndInit()
    End Sub

    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal Value As SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization. The base collection is
    ''' returned unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Shadowed to attach a designer default of True. Reads and writes go straight to the base
    ''' property.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal Value As Boolean)
            MyBase.EnforceConstraints = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the base schema (name, namespace and typed table). The extended properties
    ''' that InitClass adds are not added here.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClassBase()
        EndInit()
    End Sub

    ''' <summary>
    ''' MyBase.Clone copies the schema into a new instance of this type, whose cached fields do not
    ''' yet point at its own objects. InitVars rebinds them to the clone's table and columns.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim dataSet As xCompanyTypesDataSet = CType(MyBase.Clone(), xCompanyTypesDataSet)
        dataSet.InitVars()
        dataSet.SchemaSerializationMode = Me.SchemaSerializationMode
        Return dataSet
    End Function

    ''' <summary>
    ''' Returning False keeps designer code from serializing the collections. The constructor
    ''' recreates the typed table instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializexCompanyTypes() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With IncludeSchema, the set is reset and the XML is first read into an untyped DataSet. If
    ''' that holds an xCompanyTypes table, an empty typed table with the same name is added, so the
    ''' Merge below fills a typed table and adds its columns through MissingSchemaAction.Add.
    ''' Set-level properties are copied before merging. In the other mode, the XML is read straight
    ''' into this set after its extended properties are cleared. Both branches end with InitVars,
    ''' because the tables may have been replaced.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As New DataSet
            ds.ReadXml(reader)
            If Not (ds.Tables("xCompanyTypes") Is Nothing) Then
                Me.Tables.Add(New xCompanyTypesDataTable(ds.Tables("xCompanyTypes")))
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
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Writes this set's schema into memory and parses it back as an XmlSchema object. Resetting
    ''' Position to 0 is required, because after writing, the stream sits at its end and the reader
    ''' would find nothing.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Rebinds both the table field and the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' The lookup yields Nothing when no table has that name, and column rebinding is then skipped.
    ''' Passing initTable False rebinds only the table field, which the binary deserialization path
    ''' uses because the table's own constructor already bound its columns.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tablexCompanyTypes = CType(Me.Tables("xCompanyTypes"), xCompanyTypesDataTable)
        If initTable = True Then
            If Not (Me.tablexCompanyTypes Is Nothing) Then
                Me.tablexCompanyTypes.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals matter here: InitVars then rebinds, which leaves the table field Nothing if
    ''' the typed table itself was removed.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this set's full schema to the given schema set. It returns a complex type whose only
    ''' content is one wildcard element in the set's namespace, so the body is validated against the
    ''' added schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New xCompanyTypesDataSet
        Dim type As New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Passing False to the base skips its own schema construction, leaving this constructor to
    ''' decide how to rebuild. For binary format the base has already restored tables and data. Only
    ''' the table field needs rebinding, because the table's deserialization constructor binds its
    ''' columns, and the handler is attached before returning.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In XML format the schema travels as a string under "XmlSchema". The IncludeSchema branch
        ' mirrors ReadXmlSerializable: it builds an untyped set from the schema and merges it into
        ' a new typed table. The other branch loads the schema directly into this set.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If Not (ds.Tables("xCompanyTypes") Is Nothing) Then
                Me.Tables.Add(New xCompanyTypesDataTable(ds.Tables("xCompanyTypes")))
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
        ' Rows are restored only after the schema exists, and the handler is attached last, as in
        ' the public constructor.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Stores string metadata in the set's extended properties, which the XML schema writer
    ''' includes with the schema. ExtendedProperties.Add throws on a duplicate key, so these entries
    ''' can be added only once per set.
    ''' </summary>
    Private Sub InitClass()
        InitClassBase()
        ExtendedProperties.Add("DataAdapterName", "xCompanyTypesDataAdapter")
        ExtendedProperties.Add("BigImage", " ")
        ExtendedProperties.Add("SmallImage", " ")
        ExtendedProperties.Add("Image", " ")
        ExtendedProperties.Add("Deklarit.PermissionBaseId", "2008")
        ExtendedProperties.Add("DataSetName", "xCompanyTypesDataSet")
        ExtendedProperties.Add("DataAdapterInterfaceName", "IxCompanyTypesDataAdapter")
        ExtendedProperties.Add("ObjectName", "xCompanyTypes")
        ExtendedProperties.Add("ObjectDescription", "xCompanyTypes")
        ExtendedProperties.Add("ObjectType", "BusinessComponent")
        ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        ExtendedProperties.Add("NameSpace", "WeldaTra")
        ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        ExtendedProperties.Add("CachePriority", "Medium")
        ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Assigns the table field directly as the table is created, so no InitVars call is needed on
    ''' this path.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "xCompanyTypesDataSet"
        Me.Namespace = "http://www.tempuri.org/xCompanyTypes"
        Me.tablexCompanyTypes = New xCompanyTypesDataTable
        Me.Tables.Add(Me.tablexCompanyTypes)
    End Sub

    ''' <summary>
    ''' Typed table whose rows are always xCompanyTypesRow objects, with typed add, find and remove
    ''' helpers and typed events.
    ''' </summary>
    <Serializable()> _
    Public Class xCompanyTypesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references. InitClass creates them, and InitVars rebinds them by name
        ''' after a clone or deserialization. The row properties read every value through them.
        ''' </summary>
        Private columnCompanyTypeID As DataColumn
        Private columnCompanyTypeName As DataColumn
        Private columnCompanyTypeShow As DataColumn

        ''' <summary>
        ''' Sets the table name before InitClass, so the name is in place when columns and the
        ''' primary key are defined.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "xCompanyTypes"
            BeginInit()
            InitClass()
            EndInit()
        End Sub

        ''' <summary>
        ''' Builds an empty typed table with the source table's name and table-level settings but no
        ''' columns; columns arrive later through Merge. CaseSensitive, Locale and Namespace are
        ''' copied only when the source differs from its own DataSet; otherwise these values follow
        ''' the set this table joins. The source table must belong to a DataSet, since table.DataSet
        ''' is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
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
        ''' Hidden from property grids. The value is the plain row count.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Rows(index) throws for an out-of-range index. The cast always succeeds because
        ''' NewRowFromBuilder creates every row as xCompanyTypesRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xCompanyTypesRow
            Get
                Return CType(Me.Rows(index), xCompanyTypesRow)
            End Get
        End Property

        Public Event xCompanyTypesRowChanged As xCompanyTypesRowChangeEventHandler

        Public Event xCompanyTypesRowChanging As xCompanyTypesRowChangeEventHandler

        Public Event xCompanyTypesRowDeleted As xCompanyTypesRowChangeEventHandler

        Public Event xCompanyTypesRowDeleting As xCompanyTypesRowChangeEventHandler

        ''' <summary>
        ''' Enumerates the underlying Rows collection, so the items are the typed rows of this
        ''' table.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The base clone copies the columns, but the clone's cached column fields must be rebound
        ''' by name to its own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xCompanyTypesDataTable = CType(MyBase.Clone(), xCompanyTypesDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row should come from NewxCompanyTypesRow on this table. Rows.Add rejects a row that
        ''' belongs to another table or is already added.
        ''' </summary>
        Public Overloads Sub AddxCompanyTypesRow(ByVal row As xCompanyTypesRow)
            Me.Rows.Add(CType(row, DataRow))
        End Sub

        ''' <summary>
        ''' The ID is left unset, so AutoIncrement assigns it. Starting from an empty table, the
        ''' first call gives -1 and the second gives -2. Both other columns reject DBNull, which is
        ''' why both are set before Rows.Add.
        ''' </summary>
        Public Overloads Function AddxCompanyTypesRow(ByVal companyTypeName As String, ByVal companyTypeShow As Boolean) As xCompanyTypesRow
            Dim rowxCompanyTypesRow As xCompanyTypesRow = CType(Me.NewRow(), xCompanyTypesRow)
            rowxCompanyTypesRow("CompanyTypeName") = companyTypeName
            rowxCompanyTypesRow("CompanyTypeShow") = companyTypeShow
            Me.Rows.Add(rowxCompanyTypesRow)
            Return rowxCompanyTypesRow
        End Function

        ''' <summary>
        ''' Searches the primary key set in InitClass and returns Nothing when no row has that ID.
        ''' </summary>
        Public Function FindByCompanyTypeID(ByVal companyTypeID As Long) As xCompanyTypesRow
            Return CType(Me.Rows.Find(New Object() {companyTypeID}), xCompanyTypesRow)
        End Function

        ''' <summary>
        ''' Returns a detached row with a fresh auto-increment ID and DBNull in the other columns.
        ''' It must be filled before it is added.
        ''' </summary>
        Public Function NewxCompanyTypesRow() As xCompanyTypesRow
            Dim rowxCompanyTypesRow As xCompanyTypesRow = CType(Me.NewRow(), xCompanyTypesRow)
            Return rowxCompanyTypesRow
        End Function

        ''' <summary>
        ''' Every row created by NewRow or by loading passes through here, which makes the casts in
        ''' Item, the events and the typed methods valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xCompanyTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xCompanyTypesRow)
        End Function

        Public Sub RemovexCompanyTypesRow(ByVal row As xCompanyTypesRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Adds the full set schema, then builds a sequence with two wildcards. The first accepts
        ''' zero or more elements in the XSD namespace with lax validation. The second requires
        ''' exactly one element in the diffgram namespace, since MaxOccurs keeps its default of 1.
        ''' Two fixed attributes record the set namespace and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence
            Dim ds As New xCompanyTypesDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "xCompanyTypesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores the columns and rows, and InitVars then binds the cached column fields
        ''' by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

        Public ReadOnly Property CompanyTypeIDColumn() As DataColumn
            Get
                Return Me.columnCompanyTypeID
            End Get
        End Property

        Public ReadOnly Property CompanyTypeNameColumn() As DataColumn
            Get
                Return Me.columnCompanyTypeName
            End Get
        End Property

        Public ReadOnly Property CompanyTypeShowColumn() As DataColumn
            Get
                Return Me.columnCompanyTypeShow
            End Get
        End Property

        ''' <summary>
        ''' A column missing from the table leaves its field Nothing, and the row properties that
        ''' use it then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCompanyTypeID = MyBase.Columns("CompanyTypeID")
            Me.columnCompanyTypeName = MyBase.Columns("CompanyTypeName")
            Me.columnCompanyTypeShow = MyBase.Columns("CompanyTypeShow")
        End Sub

        Public Sub InitClass()
            ' Unique and non-null, this column becomes the primary key below. Seed -1 and step -1
            ' number locally created rows -1, -2, -3 and so on.
            Me.columnCompanyTypeID = New DataColumn("CompanyTypeID", GetType(System.Int64), "", MappingType.Element)
            Me.columnCompanyTypeID.AllowDBNull = False
            Me.columnCompanyTypeID.Caption = "Company Type ID"
            Me.columnCompanyTypeID.Unique = True
            Me.columnCompanyTypeID.AutoIncrement = True
            Me.columnCompanyTypeID.AutoIncrementSeed = -1
            Me.columnCompanyTypeID.AutoIncrementStep = -1
            ' This class never reads these metadata strings. They stay attached to the column and
            ' are written with the schema.
            Me.columnCompanyTypeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCompanyTypeID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnCompanyTypeID.ExtendedProperties.Add("IsKey", "true")
            Me.columnCompanyTypeID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCompanyTypeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Description", "Company Type ID")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Length", "12")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnCompanyTypeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnCompanyTypeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnCompanyTypeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCompanyTypeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCompanyTypeID.ExtendedProperties.Add("Deklarit.InternalName", "CompanyTypeID")
            Me.Columns.Add(Me.columnCompanyTypeID)
            ' MaxLength 50 rejects longer strings when they are assigned. A DBNull default
            ' combined with AllowDBNull False means a new row cannot be added until a name is set.
            Me.columnCompanyTypeName = New DataColumn("CompanyTypeName", GetType(System.String), "", MappingType.Element)
            Me.columnCompanyTypeName.AllowDBNull = False
            Me.columnCompanyTypeName.Caption = "Company Type Name"
            Me.columnCompanyTypeName.MaxLength = 50
            Me.columnCompanyTypeName.DefaultValue = Convert.DBNull
            Me.columnCompanyTypeName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCompanyTypeName.ExtendedProperties.Add("IsKey", "false")
            Me.columnCompanyTypeName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCompanyTypeName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Description", "Company Type Name")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Length", "50")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Decimals", "0")
            Me.columnCompanyTypeName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCompanyTypeName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCompanyTypeName.ExtendedProperties.Add("Deklarit.InternalName", "CompanyTypeName")
            Me.Columns.Add(Me.columnCompanyTypeName)
            ' Same DBNull default as the name column, so the flag must also be set explicitly
            ' before the row is added.
            Me.columnCompanyTypeShow = New DataColumn("CompanyTypeShow", GetType(System.Boolean), "", MappingType.Element)
            Me.columnCompanyTypeShow.AllowDBNull = False
            Me.columnCompanyTypeShow.Caption = "Company Type Show"
            Me.columnCompanyTypeShow.DefaultValue = Convert.DBNull
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("IsKey", "false")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Description", "Company Type Show")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Length", "1")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Decimals", "0")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCompanyTypeShow.ExtendedProperties.Add("Deklarit.InternalName", "CompanyTypeShow")
            Me.Columns.Add(Me.columnCompanyTypeShow)
            ' The key is set after the ID column is added to Columns. This key is what
            ' FindByCompanyTypeID searches.
            Me.PrimaryKey = New DataColumn() {Me.columnCompanyTypeID}
            ' Table-level metadata strings that this class does not read.
            ExtendedProperties.Add("ParentLvl", "")
            ExtendedProperties.Add("LevelName", "xCompanyTypes")
            ExtendedProperties.Add("Description", "xCompanyTypes")
            ExtendedProperties.Add("msprop:AllowInsert", "true")
            ExtendedProperties.Add("msprop:AllowUpdate", "true")
            ExtendedProperties.Add("msprop:AllowDelete", "true")
            ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base runs first, so the untyped RowChanged listeners fire before the typed event.
        ''' The same order holds for the other three overrides.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent xCompanyTypesRowChanged(Me, New xCompanyTypesRowChangeEvent(CType(e.Row, xCompanyTypesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is applied. An exception from a handler here cancels the
        ''' change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent xCompanyTypesRowChanging(Me, New xCompanyTypesRowChangeEvent(CType(e.Row, xCompanyTypesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent xCompanyTypesRowDeleted(Me, New xCompanyTypesRowChangeEvent(CType(e.Row, xCompanyTypesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before deletion, while the row's values can still be read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent xCompanyTypesRowDeleting(Me, New xCompanyTypesRowChangeEvent(CType(e.Row, xCompanyTypesRow), e.Action))
        End Sub

    End Class


    ''' <summary>
    ''' Typed row exposing each column as a property, with null checks and setters for the
    ''' nullable-by-type members.
    ''' </summary>
    Public Class xCompanyTypesRow
        Inherits DataRow

        ''' <summary>
        ''' Owning typed table, cached once so that every property can reach its column objects.
        ''' </summary>
        Private tablexCompanyTypes As xCompanyTypesDataTable

        ''' <summary>
        ''' Friend, so rows are created only through the table's NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexCompanyTypes = CType(Me.Table, xCompanyTypesDataTable)
        End Sub

        ''' <summary>
        ''' Unlike the other getters, this one has no Try, so a DBNull ID surfaces as
        ''' InvalidCastException rather than StrongTypingException.
        ''' </summary>
        Public Property CompanyTypeID() As Long
            Get
                Return CType(Me(Me.tablexCompanyTypes.CompanyTypeIDColumn), Long)
            End Get
            Set(ByVal Value As Long)
                Me(Me.tablexCompanyTypes.CompanyTypeIDColumn) = Value
            End Set
        End Property

        Public Function IsCompanyTypeIDNull() As Boolean
            Return Me.IsNull(Me.tablexCompanyTypes.CompanyTypeIDColumn)
        End Function

        ''' <summary>
        ''' Casting DBNull to String throws InvalidCastException, which is rethrown as
        ''' StrongTypingException with the original as the inner exception. Call
        ''' IsCompanyTypeNameNull first to avoid it.
        ''' </summary>
        Public Property CompanyTypeName() As String
            Get
                Try
                    Return CType(Me(Me.tablexCompanyTypes.CompanyTypeNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyTypeName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexCompanyTypes.CompanyTypeNameColumn) = Value
            End Set
        End Property

        Public Function IsCompanyTypeNameNull() As Boolean
            Return Me.IsNull(Me.tablexCompanyTypes.CompanyTypeNameColumn)
        End Function

        Public Sub SetCompanyTypeNameNull()
            Me(Me.tablexCompanyTypes.CompanyTypeNameColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as CompanyTypeName: a DBNull value is rethrown as StrongTypingException.
        ''' </summary>
        Public Property CompanyTypeShow() As Boolean
            Get
                Try
                    Return CType(Me(Me.tablexCompanyTypes.CompanyTypeShowColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyTypeShow because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tablexCompanyTypes.CompanyTypeShowColumn) = Value
            End Set
        End Property

        Public Function IsCompanyTypeShowNull() As Boolean
            Return Me.IsNull(Me.tablexCompanyTypes.CompanyTypeShowColumn)
        End Function

        Public Sub SetCompanyTypeShowNull()
            Me(Me.tablexCompanyTypes.CompanyTypeShowColumn) = Convert.DBNull
        End Sub

    End Class


    ''' <summary>
    ''' Event data carrying the typed row and the DataRowAction that the table's four typed events
    ''' report.
    ''' </summary>
    Public Class xCompanyTypesRowChangeEvent
        Inherits EventArgs

        Private eventRow As xCompanyTypesRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As xCompanyTypesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As xCompanyTypesRow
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
    ''' Handler signature shared by the RowChanged, RowChanging, RowDeleted and RowDeleting typed
    ''' events.
    ''' </summary>
    Public Delegate Sub xCompanyTypesRowChangeEventHandler(ByVal sender As Object, ByVal e As xCompanyTypesRowChangeEvent)

End Class
