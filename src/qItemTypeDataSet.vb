' Defines a typed DataSet holding one table, qItemType, with a Long auto-increment key ItemTypeID
' and a required string ItemTypeName of at most 50 characters. The constructor builds the schema
' through InitClass and InitClassBase, and the typed table adds both columns and the primary key.
' Cached references to the table and its columns are rebound by the InitVars methods after
' cloning, XML reading, deserialization and table removal. The typed row reads columns through
' those cached references, and the typed table turns the standard row events into typed events
' carrying a qItemTypeRow.
Option Strict Off
Option Explicit On


Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml


<Serializable()>  _
Public Class qItemTypeDataSet
	Inherits DataSet

  ''' <summary>
  ''' Cached typed reference to the table named "qItemType". InitVars refreshes it and sets it to
  ''' Nothing when no such table exists.
  ''' </summary>
  Private tableqItemType As qItemTypeDataTable

  ''' <summary>
  ''' Defaults to IncludeSchema, and Clone copies it to the new instance.
  ''' </summary>
  Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property qItemType() As qItemTypeDataTable
    Get
      Return tableqItemType
    End Get
  End Property

  ''' <summary>
  ''' The schema is built inside BeginInit/EndInit. Handlers are attached afterwards, and
  ''' SchemaChanged reacts only to removals.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    BeginInit()
    InitClass ()
    Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
    AddHandler Tables.CollectionChanged, schemaChangedHandler
    AddHandler Relations.CollectionChanged, schemaChangedHandler
    EndInit()
  End Sub

  Public Overrides Property SchemaSerializationMode As SchemaSerializationMode
    Get
      Return _schemaSerializationMode
    End Get
    Set(ByVal value As SchemaSerializationMode)
      _schemaSerializationMode = Value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
    Get
      Return MyBase.Tables
    End Get
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
    Get
      Return MyBase.Relations
    End Get
  End Property

  <System.ComponentModel.DefaultValue(true)> _
  Public Shadows Property EnforceConstraints() As Boolean
    Get
      Return MyBase.EnforceConstraints
    End Get
    Set(value As Boolean)
      MyBase.EnforceConstraints = value
	End Set
  End Property

  ''' <summary>
  ''' Rebuilds only the base schema through InitClassBase, without the extended properties that
  ''' InitClass adds.
  ''' </summary>
  Protected Overrides Sub InitializeDerivedDataSet()
    BeginInit()
    InitClassBase ()
    EndInit()
  End Sub

  ''' <summary>
  ''' After the base clone, InitVars points the table and column fields at the clone's own table
  ''' rather than leaving them unset.
  ''' </summary>
  Public Overrides Function Clone() As DataSet
    Dim cln As qItemTypeDataSet = CType(MyBase.Clone, qItemTypeDataSet)
    cln.InitVars
    cln.SchemaSerializationMode = Me.SchemaSerializationMode
    Return cln
  End Function

  ''' <summary>
  ''' Returning False here and below keeps the designer from writing tables and relations as code,
  ''' since InitClass already creates them.
  ''' </summary>
  Protected Overrides Function ShouldSerializeTables() As Boolean
    Return False
  End Function

  Protected Overrides Function ShouldSerializeRelations() As Boolean
    Return False
  End Function

  Private Function ShouldSerializeqItemType() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' With an embedded schema, Reset clears the tables, and that removal makes SchemaChanged set the
  ''' table field to Nothing. The XML is then read into a plain DataSet, whose table is wrapped by
  ''' the copy constructor, which copies only table settings. Merge with MissingSchemaAction.Add
  ''' supplies the columns and rows, and InitVars rebinds the fields. Without an embedded schema,
  ''' the XML is read straight into the existing typed schema.
  ''' </summary>
  Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
    If (DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
      Reset
      Dim ds As DataSet = New DataSet()
      ds.ReadXml(reader)
      If Not (ds.Tables("qItemType") Is Nothing) Then
        Tables.Add(New qItemTypeDataTable(ds.Tables("qItemType")))
      End If
      DataSetName = ds.DataSetName
      Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Locale = ds.Locale
      CaseSensitive = ds.CaseSensitive
      EnforceConstraints = ds.EnforceConstraints
      Merge(ds, False, System.Data.MissingSchemaAction.Add)
      InitVars
    Else
      ExtendedProperties.Clear()
      ReadXml(reader)
      InitVars
    End If
  End Sub

  ''' <summary>
  ''' The stream must be rewound to position 0 after writing, or XmlSchema.Read would start at the
  ''' end and find nothing.
  ''' </summary>
  Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
    Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
    WriteXmlSchema(New XmlTextWriter(stream, Nothing))
    stream.Position = 0
    Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
  End Function

  Friend Sub InitVars
    InitVars(True)
  End Sub

  ''' <summary>
  ''' Tables("qItemType") returns Nothing when the table is missing. A table with that name that is
  ''' not a qItemTypeDataTable makes CType throw InvalidCastException. Pass False to skip rebinding
  ''' the column fields.
  ''' </summary>
  Friend Sub InitVars(ByVal initTable As Boolean )
    tableqItemType = CType(Tables("qItemType"), qItemTypeDataTable)
    If InitTable Then
      If Not (tableqItemType Is Nothing) Then
        tableqItemType.InitVars()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Adding a table does not rebind the fields; only a removal does, which leaves the table field
  ''' Nothing if the removed table was qItemType.
  ''' </summary>
  Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
    If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
      InitVars
    End If
  End Sub

  ''' <summary>
  ''' Adds this DataSet's full schema to the set and returns a complex type whose only content is an
  ''' xs:any element in the DataSet's namespace.
  ''' </summary>
  Public Shared Function GetTypedDataSetSchema(ByVal xs As Schema.XmlSchemaSet) As Schema.XmlSchemaComplexType
    Dim ds As qItemTypeDataSet = New qItemTypeDataSet()
    Dim type As System.Xml.Schema.XmlSchemaComplexType = New Schema.XmlSchemaComplexType()
    Dim sequence As Schema.XmlSchemaSequence = New Schema.XmlSchemaSequence()
    xs.Add(ds.GetSchemaSerializable)
    Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
    any1.Namespace = ds.Namespace
    sequence.Items.Add(any1)
    type.Particle = sequence
    Return type
  End Function

  ''' <summary>
  ''' The base call passes False so the base does not construct the schema itself. In binary form
  ''' the tables are already restored, so only the table field is bound. InitVars(False) skips the
  ''' columns because the typed table's own deserialization constructor binds them.
  ''' </summary>
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context, False)
    If (Me.IsBinarySerialized(info, context) = True) Then
      InitVars(False)
      Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
      AddHandler Tables.CollectionChanged, schemaChangedHandler1
      AddHandler Relations.CollectionChanged, schemaChangedHandler1
      Return
    End If
    ' The schema travels as a string under the key "XmlSchema", and the two branches below mirror
    ' ReadXmlSerializable but read only the schema.
    Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
    If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
      Dim ds As DataSet = New DataSet()
      ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
      If Not (ds.Tables("qItemType") Is Nothing) Then
        Tables.Add(New qItemTypeDataTable(ds.Tables("qItemType")))
      End If
      DataSetName = ds.DataSetName
      Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Locale = ds.Locale
      CaseSensitive = ds.CaseSensitive
      EnforceConstraints = ds.EnforceConstraints
      Merge(ds, False, System.Data.MissingSchemaAction.Add)
      InitVars
    Else
      ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
    End If
    ' Loads the serialized rows into the schema just built, and the handlers are attached only
    ' after that.
    Me.GetSerializationData(info, context)
    Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
    AddHandler Tables.CollectionChanged, schemaChangedHandler
    AddHandler Relations.CollectionChanged, schemaChangedHandler
  End Sub

  ''' <summary>
  ''' Runs once from the public constructor. ExtendedProperties.Add throws on a duplicate key, so
  ''' calling it again on the same instance would fail.
  ''' </summary>
  Private Sub InitClass ()
    InitClassBase
    ExtendedProperties.Add("DataAdapterName", "qItemTypeDataAdapter")
    ExtendedProperties.Add("BigImage", " ")
    ExtendedProperties.Add("SmallImage", " ")
    ExtendedProperties.Add("Image", " ")
    ExtendedProperties.Add("Deklarit.PermissionBaseId", "2114")
    ExtendedProperties.Add("DataSetName", "qItemTypeDataSet")
    ExtendedProperties.Add("DataAdapterInterfaceName", "IqItemTypeDataAdapter")
    ExtendedProperties.Add("ObjectName", "qItemType")
    ExtendedProperties.Add("ObjectDescription", "qItemType")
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
  ''' Sets the name and namespace and registers a new typed table. The field is assigned before
  ''' Tables.Add, so it is valid as soon as the table exists.
  ''' </summary>
  Private Sub InitClassBase ()
    DataSetName = "qItemTypeDataSet"
    Me.Namespace = "http://www.tempuri.org/qItemType"

    tableqItemType = New qItemTypeDataTable()
    Tables.Add(tableqItemType)
  End Sub

  ''' <summary>
  ''' DataTable for qItemType rows. NewRowFromBuilder makes every row it creates a qItemTypeRow,
  ''' which the casts in Item, NewqItemTypeRow and the event overrides rely on.
  ''' </summary>
  <Serializable()> _
  Public Class qItemTypeDataTable
    Inherits DataTable
    Implements System.Collections.IEnumerable

    Private columnItemTypeID As DataColumn
    Private columnItemTypeName As DataColumn
    Public Sub New()
      MyBase.New()
      TableName = "qItemType"
      BeginInit()
      InitClass()
      EndInit()
    End Sub

    ''' <summary>
    ''' Copies CaseSensitive, Locale and Namespace only when they differ from the source's DataSet,
    ''' so otherwise they follow the containing DataSet. The source must belong to a DataSet,
    ''' because table.DataSet is dereferenced. Columns are not copied; Merge adds them later.
    ''' </summary>
    Friend Sub New(ByVal table As DataTable)
      MyBase.New(table.TableName)
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Prefix = table.Prefix
      MinimumCapacity = table.MinimumCapacity
      DisplayExpression = table.DisplayExpression
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' The cast holds because NewRowFromBuilder makes every row typed. An index outside 0 to
    ''' Count-1 throws from Rows.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal index As Integer) As qItemTypeRow
      Get
        Return CType(Rows(index),qItemTypeRow)
      End Get
    End Property

    Public Event qItemTypeRowChanged As qItemTypeRowChangeEventHandler


    Public Event qItemTypeRowChanging As qItemTypeRowChangeEventHandler


    Public Event qItemTypeRowDeleted As qItemTypeRowChangeEventHandler


    Public Event qItemTypeRowDeleting As qItemTypeRowChangeEventHandler


    ''' <summary>
    ''' Enumerates the rows as DataRow objects, so each item needs a cast to qItemTypeRow.
    ''' </summary>
    Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return Rows.GetEnumerator
    End Function

    ''' <summary>
    ''' Without InitVars, the clone's column fields would not refer to the clone's own columns.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
      Dim cln As qItemTypeDataTable = CType(MyBase.Clone, qItemTypeDataTable)
      cln.InitVars()
      Return cln
    End Function
	

    Public Overloads Sub AddqItemTypeRow(ByVal row As qItemTypeRow)
      Rows.Add(row)
    End Sub

    Public Function NewqItemTypeRow() As qItemTypeRow
      Dim rowqItemTypeRow As qItemTypeRow = CType(NewRow,qItemTypeRow)
      Return rowqItemTypeRow
    End Function

    ''' <summary>
    ''' This override is what makes NewRow return qItemTypeRow objects.
    ''' </summary>
    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return New qItemTypeRow(builder)
    End Function

    Protected Overrides Function GetRowType() As System.Type
      Return GetType(qItemTypeRow)
    End Function
	
    Public Sub RemoveqItemTypeRow(ByVal row As qItemTypeRow )
      Rows.Remove(row)
    End Sub

    ''' <summary>
    ''' Decimal.MaxValue stands for an unbounded maxOccurs. The XSD-namespace any is optional, while
    ''' the diffgram any must appear at least once. The two fixed attributes record the DataSet
    ''' namespace and the table type name.
    ''' </summary>
    Public Shared Function GetTypedTableSchema(ByVal xs As Schema.XmlSchemaSet) As Schema.XmlSchemaComplexType
      Dim type As System.Xml.Schema.XmlSchemaComplexType = New Schema.XmlSchemaComplexType()
      Dim sequence As Schema.XmlSchemaSequence = New Schema.XmlSchemaSequence()
      Dim ds As qItemTypeDataSet = New qItemTypeDataSet()
      xs.Add(ds.GetSchemaSerializable)
      Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "qItemTypeDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Return type
    End Function

    ''' <summary>
    ''' Column fields are rebound by name once the base has restored the columns.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
        InitVars()
    End Sub

    Public ReadOnly Property ItemTypeIDColumn() As DataColumn
      Get
        Return columnItemTypeID
      End Get
    End Property

    Public ReadOnly Property ItemTypeNameColumn() As DataColumn
      Get
        Return columnItemTypeName
      End Get
    End Property

    ''' <summary>
    ''' The key is left unset, so AutoIncrement supplies it: in an empty table the first two rows
    ''' added get -1 and then -2. A name longer than MaxLength 50 makes the assignment throw.
    ''' </summary>
    Public Overloads Function AddqItemTypeRow(ByVal itemTypeName As String ) As qItemTypeRow
        Dim rowqItemTypeRow As qItemTypeRow = CType(NewRow,qItemTypeRow)
        rowqItemTypeRow("ItemTypeName") = itemTypeName
        Rows.Add(rowqItemTypeRow)
        Return rowqItemTypeRow 
    End Function


    ''' <summary>
    ''' Looks the row up through the primary key set in InitClass, and returns Nothing when no row
    ''' has that ID.
    ''' </summary>
    Public Function FindByItemTypeID(ByVal itemTypeID As Long) As qItemTypeRow
        Return CType(Rows.Find(New Object () {itemTypeID}),qItemTypeRow)
    End Function
	
    ''' <summary>
    ''' Columns(name) returns Nothing for a missing column, which leaves that field Nothing.
    ''' </summary>
    Friend Sub InitVars()
        columnItemTypeID = Columns("ItemTypeID")
        columnItemTypeName = Columns("ItemTypeName")

    End Sub

    ''' <summary>
    ''' ItemTypeID is non-null, unique and the primary key. With seed -1 and step -1, locally
    ''' generated IDs run -1, -2, -3 and so on.
    ''' </summary>
    Public Sub InitClass()
        columnItemTypeID = New DataColumn("ItemTypeID", GetType(Long), "", System.Data.MappingType.Element )
        columnItemTypeID.AllowDBNull = false
        columnItemTypeID.Caption = "Item Type ID"
        columnItemTypeID.Unique = true
        columnItemTypeID.AutoIncrement = true
        columnItemTypeID.AutoIncrementSeed = -1
        columnItemTypeID.AutoIncrementStep = -1
        columnItemTypeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
        columnItemTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
        columnItemTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
        columnItemTypeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
        columnItemTypeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
        columnItemTypeID.ExtendedProperties.Add("AutoNumber", "true")
        columnItemTypeID.ExtendedProperties.Add("IsKey", "true")
        columnItemTypeID.ExtendedProperties.Add("ReadOnly", "false")
        columnItemTypeID.ExtendedProperties.Add("DeklaritType", "int")
        columnItemTypeID.ExtendedProperties.Add("Description", "Item Type ID")
        columnItemTypeID.ExtendedProperties.Add("Length", "12")
        columnItemTypeID.ExtendedProperties.Add("Decimals", "0")
        columnItemTypeID.ExtendedProperties.Add("IsDomainAttribute", "true")
        columnItemTypeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
        columnItemTypeID.ExtendedProperties.Add("AllowDBNulls", "false")
        columnItemTypeID.ExtendedProperties.Add("IsInReader", "true")
        columnItemTypeID.ExtendedProperties.Add("Deklarit.Casing", "default")
        columnItemTypeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
        columnItemTypeID.ExtendedProperties.Add("Deklarit.InternalName", "ItemTypeID")
        Columns.Add(columnItemTypeID)
        columnItemTypeName = New DataColumn("ItemTypeName", GetType(String), "", System.Data.MappingType.Element )
        columnItemTypeName.AllowDBNull = false
        columnItemTypeName.Caption = "Item Type Name"
        columnItemTypeName.MaxLength = 50
        ' With a DBNull default and AllowDBNull false, a new row must be given a name before
        ' Rows.Add, or the add throws NoNullAllowedException.
        columnItemTypeName.DefaultValue = System.Convert.DBNull
        columnItemTypeName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
        columnItemTypeName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
        columnItemTypeName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
        columnItemTypeName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
        columnItemTypeName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
        columnItemTypeName.ExtendedProperties.Add("IsKey", "false")
        columnItemTypeName.ExtendedProperties.Add("ReadOnly", "false")
        columnItemTypeName.ExtendedProperties.Add("DeklaritType", "svchar")
        columnItemTypeName.ExtendedProperties.Add("Description", "Item Type Name")
        columnItemTypeName.ExtendedProperties.Add("Length", "50")
        columnItemTypeName.ExtendedProperties.Add("Decimals", "0")
        columnItemTypeName.ExtendedProperties.Add("AllowDBNulls", "false")
        columnItemTypeName.ExtendedProperties.Add("IsInReader", "true")
        columnItemTypeName.ExtendedProperties.Add("Deklarit.Casing", "default")
        columnItemTypeName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
        columnItemTypeName.ExtendedProperties.Add("Deklarit.InternalName", "ItemTypeName")
        Columns.Add(columnItemTypeName)
        ' Setting the primary key is what lets FindByItemTypeID use Rows.Find.
        Me.PrimaryKey = New DataColumn() {columnItemTypeID}
        ExtendedProperties.Add("ParentLvl", "")
        ExtendedProperties.Add("LevelName", "qItemType")
        ExtendedProperties.Add("Description", "qItemType")
        ExtendedProperties.Add("msprop:AllowInsert", "true")
        ExtendedProperties.Add("msprop:AllowUpdate", "true")
        ExtendedProperties.Add("msprop:AllowDelete", "true")
        ExtendedProperties.Add("Deklarit.DefaultSortString", "")
        ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
    End Sub

    ''' <summary>
    ''' The base handler runs first, then the typed event. The same order holds in the three
    ''' overrides below.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
        MyBase.OnRowChanged(e)
        RaiseEvent qItemTypeRowChanged(Me, New qItemTypeRowChangeEvent(CType(e.Row,qItemTypeRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
        MyBase.OnRowChanging(e)
        RaiseEvent qItemTypeRowChanging(Me, New qItemTypeRowChangeEvent(CType(e.Row,qItemTypeRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
        MyBase.OnRowDeleted(e)
        RaiseEvent qItemTypeRowDeleted(Me, New qItemTypeRowChangeEvent(CType(e.Row,qItemTypeRow), e.Action))
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
        MyBase.OnRowDeleting(e)
        RaiseEvent qItemTypeRowDeleting(Me, New qItemTypeRowChangeEvent(CType(e.Row,qItemTypeRow), e.Action))
    End Sub

  End Class

  ''' <summary>
  ''' Typed row whose properties read and write through the column references cached on its owning
  ''' table.
  ''' </summary>
  Public Class qItemTypeRow
    Inherits DataRow

    Private tableqItemType As qItemTypeDataTable

    ''' <summary>
    ''' Caches the owning table once, so each property goes through that table's column fields.
    ''' </summary>
    Friend Sub New(ByVal rb As DataRowBuilder)
        MyBase.New(rb)
        tableqItemType = CType(Table,qItemTypeDataTable)
    End Sub

    Public Property ItemTypeID() As Long
        Get
            ' A DBNull value makes this cast throw InvalidCastException directly, with no
            ' StrongTypingException wrapper.
            Return CType(Me(tableqItemType.ItemTypeIDColumn),Long)
        End Get
        Set (ByVal Value As Long)
            Me(tableqItemType.ItemTypeIDColumn) = Value
        End Set
    End Property

    Public Function IsItemTypeIDNull() As Boolean
        Return IsNull(tableqItemType.ItemTypeIDColumn)
    End Function

    Public Property ItemTypeName() As String
        Get
            ' A failed cast, for example from DBNull, is rethrown as StrongTypingException with
            ' the original exception kept as the inner one.
            Try
                Return CType(Me(tableqItemType.ItemTypeNameColumn),String)
            Catch e As InvalidCastException
                Throw New StrongTypingException("Cannot get value ItemTypeName because it is DBNull.", e)
            End Try
        End Get
        Set (ByVal Value As String)
            Me(tableqItemType.ItemTypeNameColumn) = Value
        End Set
    End Property

    Public Function IsItemTypeNameNull() As Boolean
        Return IsNull(tableqItemType.ItemTypeNameColumn)
    End Function

    Public Sub SetItemTypeNameNull()
        Me(tableqItemType.ItemTypeNameColumn) = System.Convert.DBNull
    End Sub

  End Class

  ''' <summary>
  ''' Event arguments pairing the affected typed row with the DataRowAction from the standard row
  ''' event.
  ''' </summary>
  Public Class qItemTypeRowChangeEvent
    Inherits EventArgs

    Private eventRow As qItemTypeRow
    Private eventAction As DataRowAction

    Public Sub New(ByVal row As qItemTypeRow, ByVal action As DataRowAction)
        MyBase.New()
        eventRow = row
        eventAction = action
    End Sub

    Public ReadOnly Property Row() As qItemTypeRow
        Get
            Return eventRow
        End Get
    End Property

    Public ReadOnly Property Action() As DataRowAction
        Get
            Return eventAction
        End Get
    End Property
  End Class

  Public Delegate Sub qItemTypeRowChangeEventHandler (ByVal sender As Object, ByVal e As qItemTypeRowChangeEvent)

End Class
