' A strongly typed ADO.NET DataSet that holds one table of department rows, each with a Long ID
' and two string columns. The outer set builds its table in the constructor through InitClass and
' caches a typed reference to it in tablexDepartment. InitVars re-resolves that reference by name
' after cloning, after deserialization, after XML reads, and whenever a table or relation is
' removed. The nested table creates and caches its three columns, makes every row an
' xDepartmentRow, and re-raises the base row notifications as typed events that carry an
' xDepartmentRowChangeEvent.
Option Explicit On 

Imports System
Imports System.Data
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml


''' <summary>
''' Marked serializable so the protected constructor taking SerializationInfo can rebuild an
''' instance in either binary or XML form.
''' </summary>
<Serializable()>  _
Public Class vwDepartmentDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached typed handle to the table named "xDepartment". InitVars sets it to Nothing when no
    ''' table of that name is present, for example after the table is removed.
    ''' </summary>
    Private tablexDepartment As xDepartmentDataTable

    ''' <summary>
    ''' Defaults to IncludeSchema. The overridden property reads and writes this field, and Clone
    ''' copies it explicitly onto the copy.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property xDepartment() As xDepartmentDataTable
        Get
            ' Returns the cached field rather than looking the table up, so the value is only
            ' current once InitVars has run after any change to Tables.
            Return Me.tablexDepartment
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build so the table and its columns are set up as
    ''' one batch.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        ' One delegate serves both collections. It is attached after InitClass, and it reacts only
        ' to removals, so the initial table add does not reach it.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub

    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Tables is hidden from designer serialization, and ShouldSerializeTables returns False, so
    ''' the collection is not written out on its own.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Overloads ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Overloads ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base property and only adds the designer default of true.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(true)>  _
    Public Overloads Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the base schema: name, namespace and an empty typed table. It skips the
    ''' extended properties that InitClass would add.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClassBase
        Me.EndInit
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type. InitVars then points the
    ''' copy's cached table and column fields at the copy's own objects instead of leaving them
    ''' unset.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwDepartmentDataSet = CType(MyBase.Clone,vwDepartmentDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False for Tables, Relations and the typed table keeps designers from serializing
    ''' these collections separately from the DataSet itself.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializexDepartment() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an inline schema, the XML is first read into a plain DataSet. Its "xDepartment" table
    ''' is wrapped by the copy constructor, which carries only table-level settings, and Merge then
    ''' brings the columns and rows in. Without an inline schema, the XML is read directly into this
    ''' instance. Both branches end with InitVars so the cached fields match whatever tables now
    ''' exist.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties this instance so the incoming schema and rows replace the current ones
            ' rather than being added to them.
            Me.Reset
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            ' When the XML has no table of that name, no typed table is added, and InitVars later
            ' leaves the cached field Nothing.
            If (Not (ds.Tables("xDepartment")) Is Nothing) Then
                MyBase.Tables.Add(New xDepartmentDataTable(ds.Tables("xDepartment")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' DataSet-level settings are copied before the merge, so the merged content is loaded
            ' under the incoming constraint and locale settings.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges is False, and MissingSchemaAction.Add lets the merge create the
            ' columns the freshly wrapped table does not yet have.
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Extended properties are emptied before the read so that this instance's current ones
            ' do not remain mixed with the incoming ones.
            Me.ExtendedProperties.Clear
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub

    ''' <summary>
    ''' Writes this instance's schema into memory and parses it back as an XmlSchema. The stream
    ''' must be rewound to position 0 first, or the reader would start at the end and find nothing
    ''' to read.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As MemoryStream = New MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that rebinds both the table reference and the table's column references.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Looks the table up by name and casts it to the typed class. When initTable is True and the
    ''' table exists, the table's own InitVars also rebinds its column fields. Binary
    ''' deserialization passes False because the table's own deserialization constructor has already
    ''' done that step.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tablexDepartment = CType(MyBase.Tables("xDepartment"),xDepartmentDataTable)
        If (initTable = true) Then
            If (Not (Me.tablexDepartment) Is Nothing) Then
                Me.tablexDepartment.InitVars
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only Remove actions trigger a rebind. For example, calling Tables.Remove on the department
    ''' table runs InitVars, which leaves tablexDepartment as Nothing.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub

    ''' <summary>
    ''' Builds a throwaway instance, adds its full schema to the supplied set, and returns a complex
    ''' type whose sequence holds a single wildcard element restricted to this DataSet's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwDepartmentDataSet = New vwDepartmentDataSet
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
    ''' The base call passes False so the base constructor does not build the schema itself. The
    ''' binary branch only needs to rebind the table reference and reattach the handlers, then
    ''' returns early.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML form, the schema travels as a string under the "XmlSchema" key, and the rows
        ' follow separately.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' This mirrors ReadXmlSerializable: with an included schema, it builds through a plain
        ' DataSet, the copy constructor and Merge; otherwise it reads the schema straight into
        ' this instance.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            Dim schemaReader As XmlTextReader = New XmlTextReader(New StringReader(strSchema))
            ' With DTD processing prohibited, a schema string containing a DOCTYPE makes the
            ' reader throw instead of processing it.
            schemaReader.DtdProcessing = DtdProcessing.Prohibit
            ds.ReadXmlSchema(schemaReader)
            If (Not (ds.Tables("xDepartment")) Is Nothing) Then
                MyBase.Tables.Add(New xDepartmentDataTable(ds.Tables("xDepartment")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Dim schemaReader As XmlTextReader = New XmlTextReader(New StringReader(strSchema))
            schemaReader.DtdProcessing = DtdProcessing.Prohibit
            Me.ReadXmlSchema(schemaReader)
        End If
        ' Row data is loaded only after the schema is in place, because the rows need the columns
        ' to exist first.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        ' Handlers are attached last, matching the public constructor, so nothing done during
        ' deserialization triggers a rebind.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Adds descriptive extended properties after the base schema. These are plain string pairs
    ''' that the DataSet itself does not act on. Because PropertyCollection.Add throws on a
    ''' duplicate key, this must run only once per instance, and the constructor is its only caller.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase
        Me.ExtendedProperties.Add("DataAdapterName", "vwDepartmentDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2046")
        Me.ExtendedProperties.Add("DataSetName", "vwDepartmentDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwDepartmentDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwDepartment")
        Me.ExtendedProperties.Add("ObjectDescription", "vwDepartment")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "xDepartment")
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
    ''' Shared by the constructor path and InitializeDerivedDataSet. It creates a fresh typed table,
    ''' so the cached field and the Tables entry are the same object.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwDepartmentDataSet"
        Me.Namespace = "http://www.tempuri.org/vwDepartment"
        Me.tablexDepartment = New xDepartmentDataTable
        MyBase.Tables.Add(Me.tablexDepartment)
    End Sub

    ''' <summary>
    ''' Signature shared by the four typed row events that xDepartmentDataTable raises.
    ''' </summary>
    Public Delegate Sub xDepartmentRowChangeEventHandler(ByVal sender As Object, ByVal e As xDepartmentRowChangeEvent)

    '''<summary>
    ''' Represents the strongly named DataTable class.
    '''</summary>
    <Serializable()>  _
    Public Class xDepartmentDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column handles, set by InitClass on a new table or looked up by name in InitVars.
        ''' Every typed accessor on xDepartmentRow reads through these fields.
        ''' </summary>
        Private columnDepartmentID As DataColumn

        Private columnDepartmentCode As DataColumn

        Private columnDepartmentName As DataColumn

        ''' <summary>
        ''' The table name is set before InitClass so the table can be found by the "xDepartment"
        ''' lookups in InitVars and in the XML paths.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "xDepartment"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub

        ''' <summary>
        ''' Copies table-level settings only, with no columns and no rows. CaseSensitive, Locale and
        ''' Namespace are copied only when they differ from the source DataSet's, so otherwise the
        ''' new table takes them from the set it joins. Locales are compared by name, so "en-US"
        ''' against "en-US" counts as equal. The source table must belong to a DataSet, and both
        ''' callers pass one taken from ds.Tables.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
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
        ''' Equals Rows.Count, which still includes rows in the Deleted state until changes are
        ''' accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at that position. The cast holds because NewRowFromBuilder creates every
        ''' row, and an out-of-range index fails in the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xDepartmentRow
            Get
                Return CType(Me.Rows(index),xDepartmentRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the underlying Rows, so items come back as Object and callers cast them to
        ''' xDepartmentRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Like the DataSet Clone, this rebinds the copy's column fields to the copy's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xDepartmentDataTable = CType(MyBase.Clone,xDepartmentDataTable)
            cln.InitVars
            Return cln
        End Function

        ''' <summary>
        ''' The row must come from NewxDepartmentRow on this table; adding a row created by another
        ''' table is rejected by the Rows collection.
        ''' </summary>
        Public Overloads Sub AddxDepartmentRow(ByVal row As xDepartmentRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast always succeeds. The row stays
        ''' detached until it is added.
        ''' </summary>
        Public Function NewxDepartmentRow() As xDepartmentRow
            Dim r As xDepartmentRow = CType(Me.NewRow,xDepartmentRow)
            Return r
        End Function

        ''' <summary>
        ''' This factory and GetRowType make every row the table creates an xDepartmentRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xDepartmentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xDepartmentRow)
        End Function

        Public Sub RemovexDepartmentRow(ByVal row As xDepartmentRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Returns a type whose sequence holds any number of lax wildcards in the XML Schema
        ''' namespace for an inline schema, followed by one required element in the diffgram
        ''' namespace. Two fixed attributes record the DataSet namespace and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As vwDepartmentDataSet = New vwDepartmentDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how XmlSchemaAny expresses an unbounded MaxOccurs.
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
            attribute2.FixedValue = "xDepartmentDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores columns and rows, and InitVars then rebinds the cached column fields
        ''' by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub

        ''' <summary>
        ''' These column properties return Nothing until InitClass or InitVars has run.
        ''' </summary>
        Public ReadOnly Property DepartmentIDColumn() As DataColumn
            Get
                Return Me.columnDepartmentID
            End Get
        End Property

        Public ReadOnly Property DepartmentCodeColumn() As DataColumn
            Get
                Return Me.columnDepartmentCode
            End Get
        End Property

        Public ReadOnly Property DepartmentNameColumn() As DataColumn
            Get
                Return Me.columnDepartmentName
            End Get
        End Property

        ''' <summary>
        ''' The four typed events are raised only from the OnRow overrides below, each after the
        ''' base notification.
        ''' </summary>
        Public Event xDepartmentRowChanged As xDepartmentRowChangeEventHandler

        Public Event xDepartmentRowChanging As xDepartmentRowChangeEventHandler

        Public Event xDepartmentRowDeleted As xDepartmentRowChangeEventHandler

        Public Event xDepartmentRowDeleting As xDepartmentRowChangeEventHandler

        ''' <summary>
        ''' Values go into ItemArray in column order: ID, code, then name, as added in InitClass.
        ''' For example, AddxDepartmentRow(7, "HR", "Human Resources") stores {7, "HR", "Human
        ''' Resources"}. A string longer than 50 characters is rejected by MaxLength.
        ''' </summary>
        Public Overloads Function AddxDepartmentRow(ByVal departmentID As Long, ByVal departmentCode As String, ByVal departmentName As String) As xDepartmentRow
            Dim rowxDepartmentRow As xDepartmentRow = CType(Me.NewRow,xDepartmentRow)
            Dim columnValuesArray() As Object = New Object() {departmentID, departmentCode, departmentName}
            rowxDepartmentRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowxDepartmentRow)
            Return rowxDepartmentRow
        End Function

        ''' <summary>
        ''' Looks the columns up by name. Any column that is missing leaves its field Nothing, and
        ''' the matching row accessors then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnDepartmentID = MyBase.Columns("DepartmentID")
            Me.columnDepartmentCode = MyBase.Columns("DepartmentCode")
            Me.columnDepartmentName = MyBase.Columns("DepartmentName")
        End Sub

        ''' <summary>
        ''' Builds the three columns in the order that AddxDepartmentRow relies on. The extended
        ''' properties are descriptive strings only: for example, "AutoNumber" does not set
        ''' AutoIncrement, so the table does not generate IDs itself. Calling this on a table that
        ''' already has these columns throws on the duplicate names.
        ''' </summary>
        Public Sub InitClass()
            Me.columnDepartmentID = New DataColumn("DepartmentID", GetType(Long), Nothing, System.Data.MappingType.Element)
            Me.columnDepartmentID.Caption = "Department ID"
            ' A DBNull default means a new row starts with every column null, so the typed getters
            ' throw until the values are set.
            Me.columnDepartmentID.DefaultValue = System.Convert.DBNull
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnDepartmentID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnDepartmentID.ExtendedProperties.Add("IsKey", "false")
            Me.columnDepartmentID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnDepartmentID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnDepartmentID.ExtendedProperties.Add("Description", "Department ID")
            Me.columnDepartmentID.ExtendedProperties.Add("Length", "12")
            Me.columnDepartmentID.ExtendedProperties.Add("Decimals", "0")
            Me.columnDepartmentID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnDepartmentID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnDepartmentID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnDepartmentID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnDepartmentID.ExtendedProperties.Add("Deklarit.InternalName", "DepartmentID")
            MyBase.Columns.Add(Me.columnDepartmentID)
            Me.columnDepartmentCode = New DataColumn("DepartmentCode", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.columnDepartmentCode.Caption = "Department Code"
            ' Setting a DepartmentCode value longer than 50 characters is rejected by the column.
            Me.columnDepartmentCode.MaxLength = 50
            Me.columnDepartmentCode.DefaultValue = System.Convert.DBNull
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnDepartmentCode.ExtendedProperties.Add("IsKey", "false")
            Me.columnDepartmentCode.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnDepartmentCode.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnDepartmentCode.ExtendedProperties.Add("Description", "Department Code")
            Me.columnDepartmentCode.ExtendedProperties.Add("Length", "50")
            Me.columnDepartmentCode.ExtendedProperties.Add("Decimals", "0")
            Me.columnDepartmentCode.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnDepartmentCode.ExtendedProperties.Add("IsInReader", "true")
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnDepartmentCode.ExtendedProperties.Add("Deklarit.InternalName", "DepartmentCode")
            MyBase.Columns.Add(Me.columnDepartmentCode)
            Me.columnDepartmentName = New DataColumn("DepartmentName", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.columnDepartmentName.Caption = "Department Name"
            Me.columnDepartmentName.MaxLength = 50
            Me.columnDepartmentName.DefaultValue = System.Convert.DBNull
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnDepartmentName.ExtendedProperties.Add("IsKey", "false")
            Me.columnDepartmentName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnDepartmentName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnDepartmentName.ExtendedProperties.Add("Description", "Department Name")
            Me.columnDepartmentName.ExtendedProperties.Add("Length", "50")
            Me.columnDepartmentName.ExtendedProperties.Add("Decimals", "0")
            Me.columnDepartmentName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnDepartmentName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnDepartmentName.ExtendedProperties.Add("Deklarit.InternalName", "DepartmentName")
            MyBase.Columns.Add(Me.columnDepartmentName)
            ' Table-level descriptive strings, stored alongside the column metadata.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwDepartment")
            Me.ExtendedProperties.Add("Description", "xDepartment")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base runs first so ordinary RowChanged handlers see the change before the typed
        ''' event. The check on the hidden event field skips building the arguments when no one is
        ''' subscribed.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.xDepartmentRowChangedEvent) Is Nothing) Then
                RaiseEvent xDepartmentRowChanged(Me, New xDepartmentRowChangeEvent(CType(e.Row,xDepartmentRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Same pattern as OnRowChanged: base first, then the typed Changing event, raised only
        ''' when there are subscribers.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.xDepartmentRowChangingEvent) Is Nothing) Then
                RaiseEvent xDepartmentRowChanging(Me, New xDepartmentRowChangeEvent(CType(e.Row,xDepartmentRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after the base Deleted notification. By then the row is in the Deleted state, so
        ''' its typed getters can no longer read the current values.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.xDepartmentRowDeletedEvent) Is Nothing) Then
                RaiseEvent xDepartmentRowDeleted(Me, New xDepartmentRowChangeEvent(CType(e.Row,xDepartmentRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the deletion completes, while the row's values are still readable through
        ''' the typed properties.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.xDepartmentRowDeletingEvent) Is Nothing) Then
                RaiseEvent xDepartmentRowDeleting(Me, New xDepartmentRowChangeEvent(CType(e.Row,xDepartmentRow), e.Action))
            End If
        End Sub

    End Class

    ''' <summary>
    ''' A typed row whose properties read and write through the owning table's cached column
    ''' handles.
    ''' </summary>
    Public Class xDepartmentRow
        Inherits DataRow

        ''' <summary>
        ''' Captured once from the builder's table, so the accessors depend on that table's column
        ''' fields being bound.
        ''' </summary>
        Private tablexDepartment As xDepartmentDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexDepartment = CType(Me.Table,xDepartmentDataTable)
        End Sub

        ''' <summary>
        ''' Casting DBNull to Long raises InvalidCastException, which is rethrown as
        ''' StrongTypingException. Callers should check IsDepartmentIDNull first. The setter writes
        ''' through the row indexer, so the usual column-change events and checks apply.
        ''' </summary>
        Public Property DepartmentID() As Long
            Get
                Try 
                    Return CType(Me(Me.tablexDepartment.DepartmentIDColumn),Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value DepartmentID because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablexDepartment.DepartmentIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' This method and SetDepartmentIDNull are the null-safe way to test and clear the column
        ''' without triggering the typed getter's exception.
        ''' </summary>
        Public Function IsDepartmentIDNull() As Boolean
            Return Me.IsNull(Me.tablexDepartment.DepartmentIDColumn)
        End Function

        Public Sub SetDepartmentIDNull()
            Me(Me.tablexDepartment.DepartmentIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A DBNull value cannot be cast to String, so a null code surfaces as
        ''' StrongTypingException rather than as Nothing.
        ''' </summary>
        Public Property DepartmentCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablexDepartment.DepartmentCodeColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value DepartmentCode because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablexDepartment.DepartmentCodeColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Use this check before reading DepartmentCode on rows that may still hold the DBNull
        ''' default.
        ''' </summary>
        Public Function IsDepartmentCodeNull() As Boolean
            Return Me.IsNull(Me.tablexDepartment.DepartmentCodeColumn)
        End Function

        Public Sub SetDepartmentCodeNull()
            Me(Me.tablexDepartment.DepartmentCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as DepartmentCode: a null value makes the getter throw instead of returning
        ''' Nothing.
        ''' </summary>
        Public Property DepartmentName() As String
            Get
                Try 
                    Return CType(Me(Me.tablexDepartment.DepartmentNameColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value DepartmentName because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablexDepartment.DepartmentNameColumn) = value
            End Set
        End Property

        Public Function IsDepartmentNameNull() As Boolean
            Return Me.IsNull(Me.tablexDepartment.DepartmentNameColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull through the indexer, which raises the same change events as a normal
        ''' assignment.
        ''' </summary>
        Public Sub SetDepartmentNameNull()
            Me(Me.tablexDepartment.DepartmentNameColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event arguments pairing the typed row with the DataRowAction reported by the base event.
    ''' </summary>
    Public Class xDepartmentRowChangeEvent
        Inherits EventArgs

        Private eventRow As xDepartmentRow

        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores the row and the action as given, and exposes them unchanged through read-only
        ''' properties.
        ''' </summary>
        Public Sub New(ByVal row As xDepartmentRow, ByVal action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As xDepartmentRow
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
