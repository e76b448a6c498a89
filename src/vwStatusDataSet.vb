' A strongly typed ADO.NET DataSet that holds one table, "xStatus", with a 64-bit status ID and a
' status name of up to 50 characters, along with typed row and event-argument classes. The public
' constructor builds the schema through InitClass and InitClassBase. The serialization constructor
' and ReadXmlSerializable rebuild the schema from an XML schema string or stream, then call
' InitVars to re-bind the cached table and column fields by name. Those cached fields are the
' shared state: every typed row reads its values through the table's StatusIDColumn and
' StatusNameColumn, so any path that replaces tables must end with InitVars. A CollectionChanged
' handler on Tables and Relations re-runs InitVars when something is removed.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml


''' <summary>
''' Serializable so the protected SerializationInfo constructor below can restore an instance; it
''' handles both binary payloads and payloads that carry an XML schema string.
''' </summary>
<Serializable()> _
Public Class vwStatusDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the "xStatus" table. InitClassBase sets it at construction, and InitVars
    ''' refreshes it after a clone, deserialization or table removal. It is Nothing when a loaded
    ''' schema contains no table of that name.
    ''' </summary>
    Private tablexStatus As xStatusDataTable

    Public Sub New()
        MyBase.New()
        ' Schema building runs between BeginInit and EndInit, and the handlers are attached only
        ' after InitClass has added the table, so building the schema never reaches SchemaChanged.
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Content visibility tells the designer to serialize the table's contents rather than assign
    ''' the property, which is read-only.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xStatus() As xStatusDataTable
        Get
            Return Me.tablexStatus
        End Get
    End Property

    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal Value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to IncludeSchema, so unless a caller changes it, serialized output carries the
    ''' schema and the deserialization paths below take their IncludeSchema branch.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; it still returns the base
    ''' collection unchanged.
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
    ''' Shadowed only to add the DefaultValue(True) attribute; get and set go straight to the base
    ''' property.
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
    ''' Rebuilds only the base schema (name, namespace and the table), without the extended
    ''' properties that InitClass attaches.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' InitVars re-binds the copy's cached table and column fields from its own Tables collection.
    ''' The serialization mode is not part of the schema, so it is copied across by hand.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwStatusDataSet = CType(MyBase.Clone, vwStatusDataSet)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False here and in the two functions below keeps the designer from emitting code
    ''' for tables, relations and the xStatus table, which InitClass recreates anyway.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializexStatus() As Boolean
        Return False
    End Function

    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        ' With an embedded schema, the XML is first read into a plain DataSet. A typed table is
        ' created from that data's table properties and the dataset-level settings are copied.
        ' Merge then brings in the columns, rows and any other tables. Without a schema, the XML
        ' is read straight into this instance.
        If Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema Then
            ' Reset empties this instance first, so the typed table added next does not collide
            ' with the one built by the constructor.
            Me.Reset()
            Dim ds As New DataSet
            ds.ReadXml(reader)
            ' When the payload has no xStatus table, none is added here, and InitVars later leaves
            ' tablexStatus as Nothing.
            If ds.Tables("xStatus") IsNot Nothing Then
                Me.Tables.Add(New xStatusDataTable(ds.Tables("xStatus")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False lets the incoming rows overwrite existing ones.
            ' MissingSchemaAction.Add creates the columns on the empty typed table, because its
            ' Friend constructor adds none.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        ' The schema is written to memory and parsed back as an XmlSchema object.
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required; otherwise the reader would start at the end of the stream and
        ' parse nothing.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' initTable False is used on the binary deserialization path, where the table's own
    ''' serialization constructor has already bound its columns. The CType throws
    ''' InvalidCastException if a table named "xStatus" exists but is not an xStatusDataTable.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tablexStatus = CType(MyBase.Tables("xStatus"), xStatusDataTable)
        If initTable Then
            If Not Me.tablexStatus Is Nothing Then
                Me.tablexStatus.InitVars()
            End If
        End If
    End Sub

    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' Only removals re-bind the cache. An addition does not, so a table added later under the
        ' same name is picked up only when InitVars is next called.
        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds the full schema of a fresh instance to the set so consumers can resolve it, and returns
    ''' a complex type that holds a single xs:any element restricted to the dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New vwStatusDataSet()
        Dim type As New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any As New System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The third argument, False, stops the base constructor from building the schema itself;
        ' the branches below do that.
        MyBase.New(info, context, False)
        ' For binary payloads the base constructor has already restored the tables and rows, so
        ' only the cache and the handlers remain to be set up.
        If Me.IsBinarySerialized(info, context) = True Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema string is read before branching because both branches build the schema from
        ' it. No row data is read until GetSerializationData.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        ' Mirrors ReadXmlSerializable, but loads only the schema: the typed table is created from
        ' the schema-only table and then Merge adds its columns.
        If Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If ds.Tables("xStatus") IsNot Nothing Then
                Me.Tables.Add(New xStatusDataTable(ds.Tables("xStatus")))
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
        ' Rows are loaded only after the schema exists, so the data lands in the typed table's
        ' columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the base schema and then attaches descriptive extended properties. In the shown code
    ''' these are string metadata only and do not change how columns or constraints behave.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "vwStatusDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")

        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2022")

        Me.ExtendedProperties.Add("DataSetName", "vwStatusDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwStatusDataAdapter")

        Me.ExtendedProperties.Add("ObjectName", "vwStatus")
        Me.ExtendedProperties.Add("ObjectDescription", "vwStatus")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "xStatus")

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
    ''' The table is created under the name "xStatus", which must match the name lookups in InitVars
    ''' and in the deserialization paths.
    ''' </summary>
    Private Sub InitClassBase()
        MyBase.DataSetName = "vwStatusDataSet"
        MyBase.Namespace = "http://www.tempuri.org/vwStatus"

        Me.tablexStatus = New xStatusDataTable
        MyBase.Tables.Add(Me.tablexStatus)
    End Sub

    ''' <summary>
    ''' Typed table. Rows it creates are xStatusRow instances, and it raises typed versions of the
    ''' four row-change events.
    ''' </summary>
    <Serializable()> _
    Public Class xStatusDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The column fields are set by InitClass when the table is built, or by InitVars by name
        ''' after a clone or deserialization.
        ''' </summary>
        Private columnStatusID As DataColumn
        Private columnStatusName As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "xStatus"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from a schema-only source table. Case sensitivity, locale
        ''' (compared by culture name) and namespace are copied only when they differ from the
        ''' source's own DataSet, so that otherwise they follow the dataset this table joins.
        ''' Columns are not created here.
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
        ''' Browsable(False) hides this row count from property grids; it is simply Rows.Count.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside 0 to Count-1 fails inside Rows, not here.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As xStatusRow
            Get
                Return CType(Me.Rows(index), xStatusRow)
            End Get
        End Property

        Public Event xStatusRowChanged As xStatusRowChangeEventHandler

        Public Event xStatusRowChanging As xStatusRowChangeEventHandler

        Public Event xStatusRowDeleted As xStatusRowChangeEventHandler

        Public Event xStatusRowDeleting As xStatusRowChangeEventHandler

        ''' <summary>
        ''' For Each over the table yields xStatusRow objects because NewRowFromBuilder creates
        ''' every row.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As xStatusDataTable = CType(MyBase.Clone, xStatusDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Overloads Sub AddxStatusRow(ByVal row As xStatusRow)
            MyBase.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The ItemArray order must match the column order from InitClass, StatusID then
        ''' StatusName. For example, AddxStatusRow(5, "Open") gives StatusID 5 and StatusName
        ''' "Open". A name longer than 50 characters is rejected with an exception because of
        ''' MaxLength.
        ''' </summary>
        Public Overloads Function AddxStatusRow(ByVal statusID As Long, _
                    ByVal statusName As String) As xStatusRow
            Dim rowxStatusRow As xStatusRow = CType(Me.NewRow, xStatusRow)
            rowxStatusRow.ItemArray() = New Object() {statusID, statusName}
            MyBase.Rows.Add(rowxStatusRow)
            Return (rowxStatusRow)
        End Function

        ''' <summary>
        ''' Returns a detached row with both fields DBNull. The caller must fill it and pass it to
        ''' AddxStatusRow to make it part of the table.
        ''' </summary>
        Public Function NewxStatusRow() As xStatusRow
            Dim row As xStatusRow = CType(Me.NewRow, xStatusRow)
            Return (row)
        End Function

        ''' <summary>
        ''' DataTable calls this for every new row, which is what lets the casts to xStatusRow
        ''' throughout this class succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return (New xStatusRow(builder))
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatusRow)
        End Function

        Public Sub RemovexStatusRow(ByVal row As xStatusRow)
            MyBase.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Table schema for XML web service consumers: zero or more XML Schema elements for an
        ''' inline schema, then exactly one diffgram element carrying the data. The fixed attributes
        ''' record the dataset namespace and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence
            Dim ds As New vwStatusDataSet()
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
            attribute2.FixedValue = "xStatusDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The base constructor restores the columns, but InitClass does not run, so the column
            ' fields must be re-bound by name.
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property StatusIDColumn() As DataColumn
            Get
                Return Me.columnStatusID
            End Get
        End Property

        Public ReadOnly Property StatusNameColumn() As DataColumn
            Get
                Return Me.columnStatusName
            End Get
        End Property

        ''' <summary>
        ''' Looks the columns up by name. A missing column leaves its field Nothing, and the typed
        ''' row accessors would then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnStatusID = MyBase.Columns("StatusID")
            Me.columnStatusName = MyBase.Columns("StatusName")
        End Sub

        ''' <summary>
        ''' Must run only once per table: a second call would add duplicate column names and
        ''' duplicate extended-property keys, and both collections throw on that.
        ''' </summary>
        Public Sub InitClass()
            ' The AutoNumber and ReadOnly entries below are plain strings. The column's own
            ' AutoIncrement and ReadOnly stay at their defaults, so values can be written to it. A
            ' DBNull default makes new rows start out null.
            Me.columnStatusID = New DataColumn("StatusID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnStatusID.Caption = "Status ID"
            Me.columnStatusID.DefaultValue = System.Convert.DBNull
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnStatusID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnStatusID.ExtendedProperties.Add("IsKey", "false")
            Me.columnStatusID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnStatusID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnStatusID.ExtendedProperties.Add("Description", "Status ID")
            Me.columnStatusID.ExtendedProperties.Add("Length", "12")
            Me.columnStatusID.ExtendedProperties.Add("Decimals", "0")
            Me.columnStatusID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnStatusID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnStatusID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnStatusID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.InternalName", "StatusID")
            MyBase.Columns.Add(Me.columnStatusID)
            Me.columnStatusName = New DataColumn("StatusName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnStatusName.Caption = "Status Name"
            ' Enforced by DataTable: assigning a longer string throws.
            Me.columnStatusName.MaxLength = 50
            Me.columnStatusName.DefaultValue = System.Convert.DBNull
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnStatusName.ExtendedProperties.Add("IsKey", "true")
            Me.columnStatusName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnStatusName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnStatusName.ExtendedProperties.Add("Description", "Status Name")
            Me.columnStatusName.ExtendedProperties.Add("Length", "50")
            Me.columnStatusName.ExtendedProperties.Add("Decimals", "0")
            Me.columnStatusName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnStatusName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.InternalName", "StatusName")
            MyBase.Columns.Add(Me.columnStatusName)


            'ExtendedProperties
            Me.ExtendedProperties.Add("ParentLvl", "")
            ' Table-level metadata. The ordering by StatusName is recorded here only as a
            ' property; nothing in the shown code sorts the rows.
            Me.ExtendedProperties.Add("LevelName", "vwStatus")
            Me.ExtendedProperties.Add("Description", "xStatus")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "StatusName")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")

        End Sub

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            ' The base handler runs first, so ordinary RowChanged subscribers see the change
            ' before typed subscribers do. The typed event is raised only when something is
            ' subscribed, which avoids creating event arguments for nothing.
            MyBase.OnRowChanged(e)
            If Not (Me.xStatusRowChangedEvent) Is Nothing Then
                RaiseEvent xStatusRowChanged(Me, New xStatusRowChangeEvent(CType(e.Row, xStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            ' Runs before the change is committed, so an exception thrown by a typed subscriber
            ' propagates out of the change that triggered it.
            MyBase.OnRowChanging(e)
            If Not (Me.xStatusRowChangingEvent) Is Nothing Then
                RaiseEvent xStatusRowChanging(Me, New xStatusRowChangeEvent(CType(e.Row, xStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            ' Raised after deletion, while the row is still in the Deleted state.
            MyBase.OnRowDeleted(e)
            If Not (Me.xStatusRowDeletedEvent) Is Nothing Then
                RaiseEvent xStatusRowDeleted(Me, New xStatusRowChangeEvent(CType(e.Row, xStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            ' Raised before deletion, with the same ordering as the other three handlers.
            MyBase.OnRowDeleting(e)
            If Not (Me.xStatusRowDeletingEvent) Is Nothing Then
                RaiseEvent xStatusRowDeleting(Me, New xStatusRowChangeEvent(CType(e.Row, xStatusRow), e.Action))
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Typed row whose properties convert between the untyped column values and Long or String.
    ''' </summary>
    Public Class xStatusRow
        Inherits DataRow

        Private tablexStatus As xStatusDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder has already attached the row to its table, so the owning table is cached
            ' once for all the accessors below.
            Me.tablexStatus = CType(Me.Table, xStatusDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value fails the conversion to Int64 with InvalidCastException, which is
        ''' rethrown as StrongTypingException. Callers should check IsStatusIDNull first, especially
        ''' on new rows, which start out DBNull.
        ''' </summary>
        Public Property StatusID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexStatus.StatusIDColumn), System.Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StatusID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tablexStatus.StatusIDColumn) = Value
            End Set
        End Property

        Public Function IsStatusIDNull() As Boolean
            Return Me.IsNull(Me.tablexStatus.StatusIDColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull directly; the column itself does not disallow nulls, so this succeeds.
        ''' </summary>
        Public Sub SetStatusIDNull()
            Me(Me.tablexStatus.StatusIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' CType of DBNull to String also throws InvalidCastException, so a null name surfaces as
        ''' StrongTypingException rather than Nothing.
        ''' </summary>
        Public Property StatusName() As String
            Get
                Try
                    Return CType(Me(Me.tablexStatus.StatusNameColumn), System.String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StatusName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexStatus.StatusNameColumn) = Value
            End Set
        End Property

        Public Function IsStatusNameNull() As Boolean
            Return Me.IsNull(Me.tablexStatus.StatusNameColumn)
        End Function

        Public Sub SetStatusNameNull()
            Me(Me.tablexStatus.StatusNameColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Event arguments pairing the typed row with the DataRowAction that the base DataTable event
    ''' reported.
    ''' </summary>
    Public Class xStatusRowChangeEvent
        Inherits EventArgs

        Private eventRow As xStatusRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As xStatusRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As xStatusRow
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
    ''' Delegate shared by all four typed row events; sender is the xStatusDataTable that raised the
    ''' event.
    ''' </summary>
    Public Delegate Sub xStatusRowChangeEventHandler(ByVal sender As Object, ByVal e As xStatusRowChangeEvent)

End Class
