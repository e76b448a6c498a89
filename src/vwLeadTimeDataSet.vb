' Implements a strongly typed ADO.NET DataSet holding one table, qLeadTime, with a Long LeadTimeID
' column and a String LeadTimeDescription column capped at 50 characters. The outer class builds
' the schema in its constructor and rebuilds it when read from XML or a serialization stream. It
' keeps its cached table field in step with the Tables collection through InitVars. The nested
' table class creates the columns, produces typed rows through NewRowFromBuilder, and re-raises
' the base row events as typed events carrying a qLeadTimeRowChangeEvent. Each typed row reads and
' writes its two columns through the column references the table caches, so those references must
' be set before any row value is accessed.
Imports System
Imports System.Data
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml

<Serializable()> _
Public Class vwLeadTimeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the qLeadTime table. InitClassBase sets it on construction, and InitVars
    ''' re-fetches it after cloning, deserialization, XML reads or table removal. It ends as Nothing
    ''' when no table of that name is present.
    ''' </summary>
    Private tableqLeadTime As qLeadTimeDataTable

    ''' <summary>
    ''' Backing field for SchemaSerializationMode. It starts as IncludeSchema unless a caller
    ''' changes it, and Clone copies it to the copy by hand because it is not part of the base
    ''' state.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets designers serialize the table's contents. The getter returns the
    ''' cached field rather than looking the table up, so it is only as current as the last InitVars
    ''' call.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property qLeadTime() As qLeadTimeDataTable
        Get
            Return Me.tableqLeadTime
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema inside BeginInit/EndInit, then attaches SchemaChanged to both Tables and
    ''' Relations. The initial table is added by InitClass before the handlers exist.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub

    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(True) marks true as the designer default, so only a false value gets persisted.
    ''' The getter and setter pass straight through to the base property.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the name, namespace and table through InitClassBase; the extended properties
    ''' that InitClass adds are not restored here.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClassBase
        Me.EndInit
    End Sub

    ''' <summary>
    ''' InitVars points the copy's cached table and column fields at the copy's own Tables
    ''' collection, so they do not refer to objects of the original.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwLeadTimeDataSet = CType(MyBase.Clone, vwLeadTimeDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designer code serialization from writing Tables, Relations and the
    ''' qLeadTime property, since construction recreates them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeqLeadTime() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With IncludeSchema, Reset drops the current contents and the XML is read into a plain
    ''' DataSet. A typed table is then built from its qLeadTime table, the dataset-level settings
    ''' are copied over, and Merge brings in rows and any other tables. Otherwise the XML is read
    ''' directly into this instance against its existing schema. Both paths end with InitVars so the
    ''' cached references match the new tables.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' If the XML carries no qLeadTime table, none is added, and the cached field ends as
            ' Nothing after InitVars.
            If (Not (ds.Tables("qLeadTime")) Is Nothing) Then
                ' The copy constructor takes only table-level settings, not columns or rows; those
                ' arrive through the Merge below.
                Me.Tables.Add(New qLeadTimeDataTable(ds.Tables("qLeadTime")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge runs after the typed table is added, so incoming qLeadTime rows land in the
            ' typed table. preserveChanges False lets incoming values overwrite existing ones, and
            ' MissingSchemaAction.Add creates any columns or tables not yet present.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ExtendedProperties.Clear
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub

    ''' <summary>
    ''' Writes the schema into a memory stream and rewinds it to position zero before parsing it
    ''' back as an XmlSchema. Without the rewind, the reader would start at the end of the stream.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Refreshes the table reference and also the table's own column references.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' With initTable False, only the dataset's table reference is refreshed; the
    ''' binary-deserialization constructor passes False.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' CType yields Nothing when no table with this name exists. It throws InvalidCastException
        ' if a table with this name is a plain DataTable rather than the typed class.
        Me.tableqLeadTime = CType(MyBase.Tables("qLeadTime"), qLeadTimeDataTable)
        If (initTable = True) Then
            If (Not (Me.tableqLeadTime) Is Nothing) Then
                Me.tableqLeadTime.InitVars
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals trigger a resync, because after a table or relation is removed the cached
    ''' field could point at a table no longer in the collection. Additions are ignored.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub

    ''' <summary>
    ''' Gives schema importers a complex type for this dataset. It adds the full dataset schema to
    ''' xs and returns a type whose single xs:any particle is limited to this dataset's namespace,
    ''' using a throwaway instance to obtain both.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwLeadTimeDataSet = New vwLeadTimeDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    Public Delegate Sub qLeadTimeRowChangeEventHandler(ByVal sender As Object, ByVal e As qLeadTimeRowChangeEvent)

    ''' <summary>
    ''' Handles both serialization formats. On the binary path, the base constructor is called with
    ''' constructSchema False, so only the cached reference is refreshed and the handlers attached.
    ''' On the XML path, the schema text stored in the stream is rebuilt, and GetSerializationData
    ''' then loads the rows.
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
        ' The schema travels as a string under the "XmlSchema" entry of the serialization info.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' Mirrors ReadXmlSerializable but reads only the schema; rows are filled later by
        ' GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("qLeadTime")) Is Nothing) Then
                Me.Tables.Add(New qLeadTimeDataTable(ds.Tables("qLeadTime")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized data into the tables built above, so it must follow the schema
        ' steps.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Runs InitClassBase, then attaches descriptive string metadata as dataset extended
    ''' properties. Nothing in this class reads these values back.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase
        Me.ExtendedProperties.Add("DataAdapterName", "vwLeadTimeDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2072")
        Me.ExtendedProperties.Add("DataSetName", "vwLeadTimeDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwLeadTimeDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwLeadTime")
        Me.ExtendedProperties.Add("ObjectDescription", "vwLeadTime")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "qLeadTime")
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
    ''' The field is assigned before Tables.Add, so the cached reference is valid without calling
    ''' InitVars.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwLeadTimeDataSet"
        Me.Namespace = "http://www.tempuri.org/vwLeadTime"
        Me.tableqLeadTime = New qLeadTimeDataTable()
        Me.Tables.Add(Me.tableqLeadTime)
    End Sub

    <System.Serializable()> _
    Public Class qLeadTimeDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references set by InitClass or InitVars. Every typed row accessor goes through
        ''' them.
        ''' </summary>
        Private columnLeadTimeID As DataColumn

        Private columnLeadTimeDescription As DataColumn

        ''' <summary>
        ''' The table name is set before InitClass so that every InitVars lookup by "qLeadTime"
        ''' finds this table.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "qLeadTime"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Copies case sensitivity, locale and namespace only when they differ from the source's
        ''' dataset, so equal values stay inherited from whichever dataset this table joins. Prefix,
        ''' MinimumCapacity and DisplayExpression are always copied. No columns are created here.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (Not (table.CaseSensitive) = table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture names, so two different CultureInfo objects
            ' both named "en-US" count as equal.
            If (Not (table.Locale.ToString = table.DataSet.Locale.ToString)) Then
                Me.Locale = table.Locale
            End If
            If (Not (table.Namespace = table.DataSet.Namespace)) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Hidden from property grids; gives the same number as Rows.Count.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row a qLeadTimeRow. An index
        ''' outside 0 to Count-1 throws from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qLeadTimeRow
            Get
                Return CType(Me.Rows(index), qLeadTimeRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each walk the table; rows come out typed as Object and need a cast to
        ''' qLeadTimeRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' As with the dataset clone, InitVars re-fetches the column references from the copy's own
        ''' Columns collection.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qLeadTimeDataTable = CType(MyBase.Clone, qLeadTimeDataTable)
            cln.InitVars
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add throws if the row already belongs to another table, so the row should come from
        ''' NewqLeadTimeRow on this table.
        ''' </summary>
        Public Overloads Sub AddqLeadTimeRow(ByVal row As qLeadTimeRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached, with both columns DBNull, until it is added.
        ''' </summary>
        Public Function NewqLeadTimeRow() As qLeadTimeRow
            Dim rowqLeadTimeRow As qLeadTimeRow = CType(Me.NewRow, qLeadTimeRow)
            Return rowqLeadTimeRow
        End Function

        ''' <summary>
        ''' Makes NewRow and data loading produce qLeadTimeRow objects instead of plain DataRows.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qLeadTimeRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base class the row type, so row arrays it builds are typed as qLeadTimeRow.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qLeadTimeRow)
        End Function

        Public Sub RemoveqLeadTimeRow(ByVal row As qLeadTimeRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for schema importers. The first particle allows any number of inline
        ''' schema elements, and the second requires one DiffGram element for the data. The fixed
        ''' namespace and tableTypeName attributes let an importer map the element back to this
        ''' class.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As vwLeadTimeDataSet = New vwLeadTimeDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "qLeadTimeDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores columns and rows; InitVars then reconnects the column
        ''' fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub

        Public ReadOnly Property LeadTimeIDColumn() As DataColumn
            Get
                Return Me.columnLeadTimeID
            End Get
        End Property

        Public ReadOnly Property LeadTimeDescriptionColumn() As DataColumn
            Get
                Return Me.columnLeadTimeDescription
            End Get
        End Property

        ''' <summary>
        ''' Raised by the OnRowChanged override after base processing, with the typed row and its
        ''' action.
        ''' </summary>
        Public Event qLeadTimeRowChanged As qLeadTimeRowChangeEventHandler

        Public Event qLeadTimeRowChanging As qLeadTimeRowChangeEventHandler

        Public Event qLeadTimeRowDeleted As qLeadTimeRowChangeEventHandler

        Public Event qLeadTimeRowDeleting As qLeadTimeRowChangeEventHandler

        ''' <summary>
        ''' Values are assigned by position, so the array order must match the column order in
        ''' InitClass. For example, AddqLeadTimeRow(5, "Two weeks") yields LeadTimeID 5 and
        ''' LeadTimeDescription "Two weeks".
        ''' </summary>
        Public Overloads Function AddqLeadTimeRow(ByVal leadTimeID As Long, ByVal leadTimeDescription As String) As qLeadTimeRow
            Dim rowqLeadTimeRow As qLeadTimeRow = CType(Me.NewRow, qLeadTimeRow)
            Dim columnValuesArray() As Object = New Object() {leadTimeID, leadTimeDescription}
            rowqLeadTimeRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowqLeadTimeRow)
            Return rowqLeadTimeRow
        End Function

        ''' <summary>
        ''' Lookup by name yields Nothing for a missing column, as happens on a table built by the
        ''' copy constructor before Merge adds its columns.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnLeadTimeID = MyBase.Columns("LeadTimeID")
            Me.columnLeadTimeDescription = MyBase.Columns("LeadTimeDescription")
        End Sub

        Public Sub InitClass()
            ' A DefaultValue of DBNull makes new rows start null. The ReadOnly and AllowDBNulls
            ' entries below are metadata only; the DataColumn's own ReadOnly and AllowDBNull stay
            ' at their defaults.
            Me.columnLeadTimeID = New DataColumn("LeadTimeID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnLeadTimeID.Caption = "Lead Time ID"
            Me.columnLeadTimeID.DefaultValue = Global.System.Convert.DBNull
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnLeadTimeID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnLeadTimeID.ExtendedProperties.Add("IsKey", "false")
            Me.columnLeadTimeID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnLeadTimeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnLeadTimeID.ExtendedProperties.Add("Description", "Lead Time ID")
            Me.columnLeadTimeID.ExtendedProperties.Add("Length", "12")
            Me.columnLeadTimeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnLeadTimeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnLeadTimeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnLeadTimeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnLeadTimeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.InternalName", "LeadTimeID")
            MyBase.Columns.Add(Me.columnLeadTimeID)
            Me.columnLeadTimeDescription = New DataColumn("LeadTimeDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnLeadTimeDescription.Caption = "Lead Time Description"
            ' The DataColumn enforces MaxLength, so assigning a string longer than 50 characters
            ' throws an ArgumentException.
            Me.columnLeadTimeDescription.MaxLength = 50
            Me.columnLeadTimeDescription.DefaultValue = Global.System.Convert.DBNull
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Description", "Lead Time Description")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Length", "50")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnLeadTimeDescription.ExtendedProperties.Add("Deklarit.InternalName", "LeadTimeDescription")
            MyBase.Columns.Add(Me.columnLeadTimeDescription)
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwLeadTime")
            Me.ExtendedProperties.Add("Description", "qLeadTime")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base handler runs first, then the typed event; the cast on e.Row holds because every
        ''' row in the table is typed.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent qLeadTimeRowChanged(Me, New qLeadTimeRowChangeEvent(CType(e.Row, qLeadTimeRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent qLeadTimeRowChanging(Me, New qLeadTimeRowChangeEvent(CType(e.Row, qLeadTimeRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent qLeadTimeRowDeleted(Me, New qLeadTimeRowChangeEvent(CType(e.Row, qLeadTimeRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent qLeadTimeRowDeleting(Me, New qLeadTimeRowChangeEvent(CType(e.Row, qLeadTimeRow), e.Action))
        End Sub

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class qLeadTimeRow
        Inherits DataRow

        Private tableqLeadTime As qLeadTimeDataTable

        ''' <summary>
        ''' Caches the owning typed table once, so each accessor can reach its column without
        ''' re-casting Me.Table.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqLeadTime = CType(Me.Table, qLeadTimeDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value cannot be converted to Long, so reading a null LeadTimeID turns the
        ''' InvalidCastException into a StrongTypingException. Check IsLeadTimeIDNull first, because
        ''' new rows start as DBNull.
        ''' </summary>
        Public Property LeadTimeID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqLeadTime.LeadTimeIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value LeadTimeID because it is DBNull.", e)
                End Try
            End Get
            Set(value As Long)
                Me(Me.tableqLeadTime.LeadTimeIDColumn) = value
            End Set
        End Property

        Public Function IsLeadTimeIDNull() As Boolean
            Return Me.IsNull(Me.tableqLeadTime.LeadTimeIDColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull, the same value new rows start with.
        ''' </summary>
        Public Sub SetLeadTimeIDNull()
            Me(Me.tableqLeadTime.LeadTimeIDColumn) = Global.System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' CType of DBNull to String throws InvalidCastException, which is rethrown as
        ''' StrongTypingException. Check IsLeadTimeDescriptionNull before reading.
        ''' </summary>
        Public Property LeadTimeDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqLeadTime.LeadTimeDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value LeadTimeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tableqLeadTime.LeadTimeDescriptionColumn) = value
            End Set
        End Property

        Public Function IsLeadTimeDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqLeadTime.LeadTimeDescriptionColumn)
        End Function

        Public Sub SetLeadTimeDescriptionNull()
            Me(Me.tableqLeadTime.LeadTimeDescriptionColumn) = Global.System.Convert.DBNull
        End Sub

    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class qLeadTimeRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' Set only by the constructor and exposed read-only, so the row cannot be swapped after
        ''' the event is raised.
        ''' </summary>
        Private eventRow As qLeadTimeRow

        Private eventAction As DataRowAction

        ''' <summary>
        ''' Created by each OnRow* override of the table, pairing the affected row with the base
        ''' event's action.
        ''' </summary>
        Public Sub New(ByVal row As qLeadTimeRow, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As qLeadTimeRow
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

End Class
