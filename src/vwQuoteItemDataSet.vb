' Holds quote line items in a typed DataSet with one table, and nests that table's typed table
' class, typed row class, row-change event arguments and event delegate. The constructor builds
' the schema through InitClass and InitClassBase, and the table's own InitClass adds its eleven
' columns. Cached fields point at the table and at its columns. InitVars re-binds them by name
' after a clone, an XML read, deserialization or a table or relation removal. Every typed row
' property reads through those column fields, so they must be re-bound before rows are used. XML
' and binary serialization rebuild the table from the schema first, then fill it with data.
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Serializable so that binary formatting can rebuild the dataset through the protected (info,
''' context) constructor further down.
''' </summary>
<Serializable()> _
Public Class vwQuoteItemDataSet
   Inherits DataSet


   ' For each table in the dataset we define 
   ' a typedtable variable

   Private tableqQuoteItem As qQuoteItemDataTable
   ''' <summary>
   ''' Defaults to IncludeSchema. ReadXmlSerializable and the deserialization constructor both
   ''' branch on this mode, and Clone copies it because the base Clone cannot see this private
   ''' field.
   ''' </summary>
   Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
#Region "Tables Properties"

   ''' <summary>
   ''' Returns the cached field rather than looking the table up. After the table is removed and
   ''' SchemaChanged runs InitVars, this returns Nothing, because Tables("qQuoteItem") no longer
   ''' finds it.
   ''' </summary>
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
   Public ReadOnly Property [qQuoteItem]() As qQuoteItemDataTable
      Get
         Return tableqQuoteItem
      End Get
   End Property

#End Region
#Region "Constructors and Inits"
   ''' <summary>
   ''' The order is BeginInit, then building the schema, then wiring the handlers, then EndInit. The
   ''' handlers are attached only after the table exists, and SchemaChanged reacts only to removals
   ''' anyway.
   ''' </summary>
   Public Sub New()

      MyBase.New()

      ' Start Initiliazation
      Me.BeginInit()
      ' Initialize Dataset
      InitClass()

      ' using a temporary variable avoid call property just every OnChanged event
      Dim delegateCollectionChangedEventHandle As System.ComponentModel.CollectionChangeEventHandler

      ' every time a table or relation is added/removed register to the collection
      ' changing events to reinitialize the table variables
      delegateCollectionChangedEventHandle = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
      ' A single delegate instance serves both collections, so removing a relation also re-binds
      ' the typed table and column fields.
      AddHandler MyBase.Tables.CollectionChanged, delegateCollectionChangedEventHandle

      AddHandler MyBase.Relations.CollectionChanged, delegateCollectionChangedEventHandle
      ' Startup class initialization done
      Me.EndInit()
   End Sub

   ''' <summary>
   ''' Stored in a private field instead of relying on the base default, so the value survives Clone
   ''' and is what the serialization paths see.
   ''' </summary>
   Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
      Get
         Return Me._schemaSerializationMode
      End Get
      Set(ByVal Value As SchemaSerializationMode)
         Me._schemaSerializationMode = Value
      End Set
   End Property

   ''' <summary>
   ''' Shadowed only to carry the Hidden designer attribute. It hands back the base collection
   ''' unchanged.
   ''' </summary>
   <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public Shadows ReadOnly Property Tables() As DataTableCollection
      Get
         Return MyBase.Tables
      End Get
   End Property

   ''' <summary>
   ''' Same pattern as Tables: hidden from designer serialization, with the base collection passed
   ''' through.
   ''' </summary>
   <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public Shadows ReadOnly Property Relations() As DataRelationCollection
      Get
         Return MyBase.Relations
      End Get
   End Property

   ''' <summary>
   ''' Shadowed only to attach DefaultValue(True). Reads and writes go straight to the base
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
   ''' Rebuilds only the dataset name, namespace and table through InitClassBase. The dataset-level
   ''' extended properties that InitClass adds are skipped here.
   ''' </summary>
   Protected Overrides Sub InitializeDerivedDataSet()
      Me.BeginInit()
      Me.InitClassBase()
      Me.EndInit()
   End Sub

   ''' <summary>
   ''' The base Clone copies the schema into a new instance. InitVars then re-reads the table from
   ''' the clone's own Tables collection, so the clone's typed and column fields point at the
   ''' clone's objects and not at this instance's.
   ''' </summary>
   Public Overrides Function Clone() As DataSet
      ' here we only update the reference to dataset custom type object
      Dim cln As vwQuoteItemDataSet = CType(MyBase.Clone(), vwQuoteItemDataSet)
      cln.InitVars()
      cln.SchemaSerializationMode = Me.SchemaSerializationMode
      Return cln
   End Function

   ''' <summary>
   ''' Returning False keeps designers from writing out the Tables collection; the constructor
   ''' recreates the schema instead.
   ''' </summary>
   Protected Overrides Function ShouldSerializeTables() As Boolean
      Return False
   End Function

   ''' <summary>
   ''' Same as ShouldSerializeTables, for the Relations collection.
   ''' </summary>
   Protected Overrides Function ShouldSerializeRelations() As Boolean
      Return False
   End Function

   ''' <summary>
   ''' Designer hook matched by name to the qQuoteItem property. Returning False keeps the table's
   ''' contents out of designer code.
   ''' </summary>
   Private Function ShouldSerializeqQuoteItem() As Boolean
      Return False
   End Function

   ''' <summary>
   ''' There are two routes. When the incoming XML carries its schema, the dataset is wiped, the XML
   ''' is read into a plain DataSet, and the result is rebuilt as a typed table plus merged data.
   ''' Otherwise the data is read straight into the schema that already exists. Both routes end with
   ''' InitVars, so the cached fields match the tables actually present.
   ''' </summary>
   Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)

      If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
         ' Reset drops every table and relation. The cached table field is stale from here until
         ' InitVars runs at the end of this branch.
         Me.Reset()
         Dim ds As New DataSet()
         ds.ReadXml(reader)
         If Not (ds.Tables("qQuoteItem") Is Nothing) Then
            ' The copy constructor takes only the name and table-level settings, not columns. The
            ' columns arrive through the Merge below, because MissingSchemaAction.Add creates any
            ' column the target lacks. If the XML has no qQuoteItem table, none is added and
            ' InitVars later leaves the typed field Nothing.
            Me.Tables.Add(CType(New qQuoteItemDataTable(ds.Tables("qQuoteItem")), DataTable))
         End If
         ' Dataset-level settings are copied from the temporary DataSet one by one, because Merge
         ' moves tables and rows but not these properties.
         Me.DataSetName = ds.DataSetName
         Me.Prefix = ds.Prefix
         Me.Namespace = ds.Namespace
         Me.Locale = ds.Locale
         Me.CaseSensitive = ds.CaseSensitive
         Me.EnforceConstraints = ds.EnforceConstraints
         ' preserveChanges False lets the incoming rows overwrite matching rows.
         ' MissingSchemaAction.Add brings in the columns that the freshly built typed table does
         ' not yet have.
         Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
         Me.InitVars()

      Else
         ' Clears the dataset-level properties that InitClass set, then reads the data into the
         ' tables that already exist.
         Me.ExtendedProperties.Clear()
         Me.ReadXml(reader)
         Me.InitVars()
      End If


   End Sub

   ''' <summary>
   ''' Serializes the dataset's schema into memory, then parses it back as an XmlSchema object for
   ''' the schema-export helpers below.
   ''' </summary>
   Protected Overrides Function GetSchemaSerializable() As XmlSchema

      Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
      Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
      ' Rewinds the stream. Without this the reader would start at the end of the written schema
      ' and find nothing to parse.
      stream.Position = 0
      Return XmlSchema.Read(New XmlTextReader(stream), Nothing)

   End Function

   ''' <summary>
   ''' Convenience overload that re-binds both the table field and that table's column fields.
   ''' </summary>
   Friend Sub InitVars()
      InitVars(True)
   End Sub

   ''' <summary>
   ''' Looks the table up by name, so the field becomes Nothing when the table is absent. With
   ''' initTable False, only the dataset's field is updated and the table's column fields are left
   ''' as they are.
   ''' </summary>
   Friend Sub InitVars(ByVal initTable As Boolean)
      Me.tableqQuoteItem = CType(Me.Tables("qQuoteItem"), qQuoteItemDataTable)
      If initTable Then
         If Not (Me.tableqQuoteItem Is Nothing) Then
            Me.tableqQuoteItem.InitVars()
         End If
      End If
   End Sub

   ''' <summary>
   ''' Only removals trigger re-binding. An added table is not picked up here, so the paths that add
   ''' tables call InitVars themselves.
   ''' </summary>
   Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
      If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
         Me.InitVars()
      End If
   End Sub

   ''' <summary>
   ''' Builds a throwaway instance to obtain the full schema and adds that schema to the caller's
   ''' set. It returns a complex type whose sequence holds a single wildcard element in the
   ''' dataset's namespace, so any element from that schema matches.
   ''' </summary>
   Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType

      Dim ds As vwQuoteItemDataSet = New vwQuoteItemDataSet()
      Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
      Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
      xs.Add(ds.GetSchemaSerializable)
      Dim any1 As XmlSchemaAny = New XmlSchemaAny()
      any1.Namespace = ds.Namespace
      sequence.Items.Add(any1)
      type.Particle = sequence
      Return type
   End Function

   ' raised when the dataset is deserialized.

   Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      ' Passing False tells the base constructor not to build the schema from info itself, because
      ' the code below does that.
      MyBase.New(info, context, False)
      ' Binary format restores tables and rows through the base. InitVars(False) binds only the
      ' dataset's table field, while the table's own (info, context) constructor runs InitVars for
      ' its columns. The handlers are wired here because this branch returns early.
      If Me.IsBinarySerialized(info, context) = True Then
         Me.InitVars(False)
         Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
         AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
         AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
         Return
      End If
      ' The XML-format path stores the schema as a string under the key "XmlSchema". This branch
      ' rebuilds only the schema; the rows come later from GetSerializationData.
      Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
      ' Mirrors ReadXmlSerializable but reads only the schema. The copy-construct, copy-settings
      ' and Merge sequence gives this dataset a typed table with the serialized columns and no
      ' rows yet.
      If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
         Dim ds As DataSet = New DataSet()
         ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
         If Not (ds.Tables("qQuoteItem") Is Nothing) Then
            Me.Tables.Add(CType(New qQuoteItemDataTable(ds.Tables("qQuoteItem")), DataTable))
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
         ' Reads the schema text directly into this dataset, with no typed table built and no
         ' InitVars call.
         Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
      End If
      ' Must come after the schema is in place, because it loads row data into the tables the
      ' schema created.
      Me.GetSerializationData(info, context)
      ' Handlers are attached last, as in the public constructor, so later table or relation
      ' removals keep the cached fields current.
      Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
      ' when the schema changes, the CollectionChangedHandler reset the Table Variables
      AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
      AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
   End Sub

   ''' <summary>
   ''' Builds the base schema, then records metadata about the data provider as dataset-level
   ''' extended properties. ExtendedProperties.Add throws on a duplicate key, so this must run only
   ''' once per instance, which the public constructor guarantees.
   ''' </summary>
   Private Sub InitClass()
      ' call InitClassBase()
      ' then set ExtendedProperties for the current dataset.
      InitClassBase()
      ' Every value is a string, including flags written as "false", "True" and "False" with mixed
      ' casing. Any code reading these as flags must compare them case-insensitively.
      MyBase.ExtendedProperties.Add("DataAdapterName", "vwQuoteItemDataAdapter")
      MyBase.ExtendedProperties.Add("BigImage", " ")
      MyBase.ExtendedProperties.Add("SmallImage", " ")
      MyBase.ExtendedProperties.Add("Image", " ")
      MyBase.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2067")
      MyBase.ExtendedProperties.Add("DataSetName", "vwQuoteItemDataSet")
      MyBase.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwQuoteItemDataAdapter")
      MyBase.ExtendedProperties.Add("ObjectName", "vwQuoteItem")
      MyBase.ExtendedProperties.Add("ObjectDescription", "vwQuoteItem")
      MyBase.ExtendedProperties.Add("ObjectType", "DataProvider")
      MyBase.ExtendedProperties.Add("ObjectPath", "\DataProviders")
      MyBase.ExtendedProperties.Add("NameSpace", "WeldaTra")
      MyBase.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
      MyBase.ExtendedProperties.Add("CachePriority", "Medium")
      ' Names the table this dataset carries, matching TableName in qQuoteItemDataTable's
      ' constructor and the key used in InitVars.
      MyBase.ExtendedProperties.Add("DefaultBusinessComponent", "qQuoteItem")
      MyBase.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
      MyBase.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
      MyBase.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
      MyBase.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
      MyBase.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
      MyBase.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
      MyBase.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
      MyBase.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
   End Sub

   ''' <summary>
   ''' Shared by the public constructor and InitializeDerivedDataSet. The table builds all its
   ''' columns in its own constructor, so it is complete before being added to Tables.
   ''' </summary>
   Private Sub InitClassBase()
      ' define the default values for dataset propertiers
      MyBase.DataSetName = "vwQuoteItemDataSet"        ' NAME OF THE DATASET
      ' This namespace is written into the XML and schema output. GetTypedDataSetSchema and
      ' GetTypedTableSchema read it back through ds.Namespace.
      MyBase.Namespace = "http://www.tempuri.org/vwQuoteItem"

      ' init the dataset tables 
      Me.tableqQuoteItem = New qQuoteItemDataTable()

      ' adding the tables to the tables collection
      Me.Tables.Add(Me.tableqQuoteItem)

   End Sub

#End Region

#Region "qQuoteItemDataTable Inner Class"

   ''' <summary>
   ''' Typed table for the quote items. It adds eleven typed columns, caches them in fields, and
   ''' relays the standard row events as typed events. IEnumerable lets For Each walk its Rows
   ''' directly.
   ''' </summary>
   <Serializable()> _
   Public Class qQuoteItemDataTable
         Inherits DataTable
         Implements System.Collections.IEnumerable

      ''' <summary>
      ''' Each column field is set when InitClass creates the column and re-bound by name in
      ''' InitVars. The typed row properties read every value through these fields.
      ''' </summary>
      Private columnQuoteItemID As DataColumn
      Private columnItemCode As DataColumn
      Private columnQuoteItemDescription As DataColumn
      Private columnQuoteItemQty As DataColumn
      Private columnQuoteItemPrice As DataColumn
      Private columnQuoteItemTotalPrice As DataColumn
      Private columnWarrantyDescription As DataColumn
      Private columnItemID As DataColumn
      Private columnQuoteID As DataColumn
      Private columnQuoteSectionID As DataColumn
      Private columnLeadTimeID As DataColumn

      ''' <summary>
      ''' TableName is set before InitClass so the table already has its final name when the columns
      ''' are added. BeginInit and EndInit bracket the column setup.
      ''' </summary>
      Public Sub New()
         MyBase.New()
         MyBase.TableName = "qQuoteItem"
         Me.BeginInit()
         Me.InitClass()
         Me.EndInit()
      End Sub

      ''' <summary>
      ''' Used when rebuilding from a plain table, and adds no columns. CaseSensitive, Locale and
      ''' Namespace are copied only when they differ from the source's dataset, so otherwise the
      ''' table keeps following its own dataset. For example, an en-US table in an en-US dataset
      ''' leaves Locale untouched. The source table must belong to a DataSet, since table.DataSet is
      ''' read directly.
      ''' </summary>
      Friend Sub New(ByVal table As DataTable)

         MyBase.New(table.TableName)
         If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
            MyBase.CaseSensitive = table.CaseSensitive
         End If
         If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
            MyBase.Locale = table.Locale
         End If
         If (table.Namespace <> table.DataSet.Namespace) Then
            MyBase.Namespace = table.Namespace
         End If
         MyBase.Prefix = table.Prefix
         MyBase.MinimumCapacity = table.MinimumCapacity
         MyBase.DisplayExpression = table.DisplayExpression

      End Sub

      ''' <summary>
      ''' Hidden from property grids. It equals Rows.Count, which also counts rows marked Deleted
      ''' until changes are accepted.
      ''' </summary>
      <System.ComponentModel.Browsable(False)> _
      Public ReadOnly Property Count() As Integer
         Get
            Return Me.Rows.Count
         End Get
      End Property

      ''' <summary>
      ''' Casts the row at the given position. An index outside 0 to Count - 1 fails inside Rows.
      ''' </summary>
      Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteItemRow
         Get
            Return CType(Me.Rows(index), qQuoteItemRow)
         End Get
      End Property

      ''' <summary>
      ''' The four typed events are raised from the On* overrides at the end of this class, each
      ''' right after the matching standard event.
      ''' </summary>
      Public Event qQuoteItemRowChanged As qQuoteItemRowChangeEventHandler

      Public Event qQuoteItemRowChanging As qQuoteItemRowChangeEventHandler

      Public Event qQuoteItemRowDeleted As qQuoteItemRowChangeEventHandler

      Public Event qQuoteItemRowDeleting As qQuoteItemRowChangeEventHandler

      ''' <summary>
      ''' Enumerates Rows, so For Each over the table yields qQuoteItemRow objects, including rows
      ''' in the Deleted state.
      ''' </summary>
      Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
         Return Me.Rows.GetEnumerator()
      End Function

      ''' <summary>
      ''' The base copies the columns into a new table. InitVars then points the clone's column
      ''' fields at the clone's own columns instead of this table's.
      ''' </summary>
      Public Overrides Function Clone() As DataTable
         Dim cln As qQuoteItemDataTable = CType(MyBase.Clone(), qQuoteItemDataTable)
         cln.InitVars()
         return cln
      End Function


      ''' <summary>
      ''' The row must come from this table's NewqQuoteItemRow or NewRow. A row that belongs to
      ''' another table is rejected by Rows.Add.
      ''' </summary>
      Public Sub AddqQuoteItemRow(ByVal row As qQuoteItemRow)
         Me.Rows.Add(CType(row, DataRow))
      End Sub

      ''' <summary>
      ''' NewRow goes through NewRowFromBuilder, which is why the cast to qQuoteItemRow holds. The
      ''' row stays detached until it is added.
      ''' </summary>
      Public Function NewqQuoteItemRow() As qQuoteItemRow
         Dim dr As qQuoteItemRow = CType(Me.NewRow, qQuoteItemRow)
         Return dr
      End Function

      ''' <summary>
      ''' The single place typed rows are created. The row constructor relies on being called with a
      ''' builder from this table.
      ''' </summary>
      Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
         Return New qQuoteItemRow(builder)
      End Function

      ''' <summary>
      ''' Tells DataTable which row type to use when it creates row arrays.
      ''' </summary>
      Protected Overrides Function GetRowType() As System.Type
         Return GetType(qQuoteItemRow)
      End Function

      ''' <summary>
      ''' Removes the row from the collection outright, unlike Delete, which keeps it in the Deleted
      ''' state for a later update.
      ''' </summary>
      Public Sub RemoveqQuoteItemRow(ByVal row As qQuoteItemRow)
         Me.Rows.Remove(row)
      End Sub

      ''' <summary>
      ''' Adds the dataset schema to the caller's set. It returns a complex type for a single table
      ''' instance: zero or more lax elements in the XML Schema namespace, followed by one lax
      ''' diffgram element. Two fixed attributes pin the dataset namespace and the table type name.
      ''' </summary>
      Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
         Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
         Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
         Dim ds As vwQuoteItemDataSet = New vwQuoteItemDataSet
         xs.Add(ds.GetSchemaSerializable)
         Dim any1 As XmlSchemaAny = New XmlSchemaAny
         any1.Namespace = "http://www.w3.org/2001/XMLSchema"
         ' MinOccurs 0 and MaxOccurs Decimal.MaxValue allow the inline schema part to be absent or
         ' to repeat any number of times.
         any1.MinOccurs = New Decimal(0)
         any1.MaxOccurs = Decimal.MaxValue
         any1.ProcessContents = XmlSchemaContentProcessing.Lax
         sequence.Items.Add(any1)
         Dim any2 As XmlSchemaAny = New XmlSchemaAny
         any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
         ' MinOccurs 1 with the default MaxOccurs of 1 requires exactly one diffgram element.
         any2.MinOccurs = New Decimal(1)
         any2.ProcessContents = XmlSchemaContentProcessing.Lax
         sequence.Items.Add(any2)
         Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute
         attribute1.Name = "namespace"
         attribute1.FixedValue = ds.Namespace
         type.Attributes.Add(attribute1)
         Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute
         attribute2.Name = "tableTypeName"
         attribute2.FixedValue = "qQuoteItemDataTable"
         type.Attributes.Add(attribute2)
         type.Particle = sequence
         Return type
      End Function

      'raised when the table is deserialize from a binary serialization.
      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         ' The base restores columns and rows; InitVars then binds the column fields by name,
         ' since InitClass does not run on this path.
         MyBase.New(info, context)
         ' init table references
         Me.InitVars()
      End Sub


#Region "Table Properties"
      ''' <summary>
      ''' Each column property returns its cached field. It is Nothing until InitClass or InitVars
      ''' has run, or when InitVars found no column by that name.
      ''' </summary>
      Public ReadOnly Property QuoteItemIDColumn() As DataColumn
         Get
            Return Me.columnQuoteItemID
         End Get
      End Property
      Public ReadOnly Property ItemCodeColumn() As DataColumn
         Get
            Return Me.columnItemCode
         End Get
      End Property
      Public ReadOnly Property QuoteItemDescriptionColumn() As DataColumn
         Get
            Return Me.columnQuoteItemDescription
         End Get
      End Property
      Public ReadOnly Property QuoteItemQtyColumn() As DataColumn
         Get
            Return Me.columnQuoteItemQty
         End Get
      End Property
      Public ReadOnly Property QuoteItemPriceColumn() As DataColumn
         Get
            Return Me.columnQuoteItemPrice
         End Get
      End Property
      Public ReadOnly Property QuoteItemTotalPriceColumn() As DataColumn
         Get
            Return Me.columnQuoteItemTotalPrice
         End Get
      End Property
      Public ReadOnly Property WarrantyDescriptionColumn() As DataColumn
         Get
            Return Me.columnWarrantyDescription
         End Get
      End Property
      Public ReadOnly Property ItemIDColumn() As DataColumn
         Get
            Return Me.columnItemID
         End Get
      End Property
      Public ReadOnly Property QuoteIDColumn() As DataColumn
         Get
            Return Me.columnQuoteID
         End Get
      End Property
      Public ReadOnly Property QuoteSectionIDColumn() As DataColumn
         Get
            Return Me.columnQuoteSectionID
         End Get
      End Property
      Public ReadOnly Property LeadTimeIDColumn() As DataColumn
         Get
            Return Me.columnLeadTimeID
         End Get
      End Property
#End Region

#Region "Update Custom Code in the vwQuoteItemDataSet.vb"
      ''' <summary>
      ''' Use this function to add a record to the Quote Item table
      ''' </summary>
      Public Function AddqQuoteItemRow(ByVal [quoteItemID] As Long, ByVal [itemCode] As String, ByVal [quoteItemDescription] As String, ByVal [quoteItemQty] As Integer, ByVal [quoteItemPrice] As Decimal, ByVal [quoteItemTotalPrice] As Decimal, ByVal [warrantyDescription] As String, ByVal [itemID] As Long, ByVal [quoteID] As Long, ByVal [quoteSectionID] As Long, ByVal [leadTimeID] As Long) As qQuoteItemRow
         ' NewRow creates the typed row through NewRowFromBuilder, so the cast is valid.
         Dim rowqQuoteItemRow As qQuoteItemRow = CType(Me.NewRow, qQuoteItemRow)

         ' Values are assigned by position, so this array must follow the order in which InitClass
         ' adds the columns. The key column has no AutoIncrement, so quoteItemID is stored exactly
         ' as passed. A Nothing string counts as not specified and leaves that column at its
         ' DBNull default.
         rowqQuoteItemRow.ItemArray = New Object() {quoteItemID, itemCode, quoteItemDescription, quoteItemQty, quoteItemPrice, quoteItemTotalPrice, warrantyDescription, itemID, quoteID, quoteSectionID, leadTimeID}

         ' Adding fires RowChanging and RowChanged with the Add action, which reach the typed
         ' events through the overrides below.
         Me.Rows.Add(rowqQuoteItemRow)

         Return rowqQuoteItemRow
      End Function

#End Region

      ''' <summary>
      ''' Looks every column up by name. Columns(name) gives Nothing for a name the schema lacks, so
      ''' that field stays Nothing and the matching typed row property then fails.
      ''' </summary>
      Friend Sub InitVars()
         Me.columnQuoteItemID = MyBase.Columns("QuoteItemID")
         Me.columnItemCode = MyBase.Columns("ItemCode")
         Me.columnQuoteItemDescription = MyBase.Columns("QuoteItemDescription")
         Me.columnQuoteItemQty = MyBase.Columns("QuoteItemQty")
         Me.columnQuoteItemPrice = MyBase.Columns("QuoteItemPrice")
         Me.columnQuoteItemTotalPrice = MyBase.Columns("QuoteItemTotalPrice")
         Me.columnWarrantyDescription = MyBase.Columns("WarrantyDescription")
         Me.columnItemID = MyBase.Columns("ItemID")
         Me.columnQuoteID = MyBase.Columns("QuoteID")
         Me.columnQuoteSectionID = MyBase.Columns("QuoteSectionID")
         Me.columnLeadTimeID = MyBase.Columns("LeadTimeID")
      End Sub

      ''' <summary>
      ''' Creates each column with a DBNull default and string metadata, then adds them in a fixed
      ''' order that AddqQuoteItemRow's ItemArray depends on. The metadata keys, such as ReadOnly,
      ''' AllowDBNulls and Length, do not set the DataColumn's own ReadOnly, AllowDBNull or
      ''' MaxLength, except where MaxLength is set explicitly. Running this twice on the same table
      ''' fails on the duplicate column names.
      ''' </summary>
      Public Sub InitClass()

         ' An empty expression makes this a stored column, not a computed one. MappingType.Element
         ' writes it as a child element in XML.
         Me.columnQuoteItemID = New DataColumn("QuoteItemID", GetType(Long), "", System.Data.MappingType.Element)
         Me.columnQuoteItemID.Caption = "Quote Item ID"
         Me.columnQuoteItemID.DefaultValue = System.Convert.DBNull
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnQuoteItemID.ExtendedProperties.Add("AutoNumber", "true")
         Me.columnQuoteItemID.ExtendedProperties.Add("IsKey", "true")
         Me.columnQuoteItemID.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnQuoteItemID.ExtendedProperties.Add("DeklaritType", "int")
         Me.columnQuoteItemID.ExtendedProperties.Add("Description", "Quote Item ID")
         Me.columnQuoteItemID.ExtendedProperties.Add("Length", "12")
         Me.columnQuoteItemID.ExtendedProperties.Add("Decimals", "0")
         Me.columnQuoteItemID.ExtendedProperties.Add("IsDomainAttribute", "true")
         Me.columnQuoteItemID.ExtendedProperties.Add("DomainType", "AutoNumberType")
         Me.columnQuoteItemID.ExtendedProperties.Add("AllowDBNulls", "false")
         Me.columnQuoteItemID.ExtendedProperties.Add("IsInReader", "true")
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnQuoteItemID.ExtendedProperties.Add("Deklarit.InternalName", "QuoteItemID")
         MyBase.Columns.Add(Me.columnQuoteItemID)

         Me.columnItemCode = New DataColumn("ItemCode", GetType(String), "", System.Data.MappingType.Element)
         Me.columnItemCode.Caption = "Item Code"
         Me.columnItemCode.DefaultValue = System.Convert.DBNull
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnItemCode.ExtendedProperties.Add("IsKey", "false")
         Me.columnItemCode.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnItemCode.ExtendedProperties.Add("DeklaritType", "svchar")
         Me.columnItemCode.ExtendedProperties.Add("Description", "Item Code")
         Me.columnItemCode.ExtendedProperties.Add("Length", "500")
         Me.columnItemCode.ExtendedProperties.Add("Decimals", "0")
         Me.columnItemCode.ExtendedProperties.Add("AllowDBNulls", "true")
         Me.columnItemCode.ExtendedProperties.Add("IsInReader", "true")
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnItemCode.ExtendedProperties.Add("Deklarit.InternalName", "ItemCode")
         MyBase.Columns.Add(Me.columnItemCode)

         Me.columnQuoteItemDescription = New DataColumn("QuoteItemDescription", GetType(String), "", System.Data.MappingType.Element)
         Me.columnQuoteItemDescription.Caption = "Quote Item Description"
         Me.columnQuoteItemDescription.DefaultValue = System.Convert.DBNull
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("IsKey", "false")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("DeklaritType", "svchar")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Description", "Quote Item Description")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Length", "500")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Decimals", "0")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("AllowDBNulls", "false")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("IsInReader", "true")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnQuoteItemDescription.ExtendedProperties.Add("Deklarit.InternalName", "QuoteItemDescription")
         MyBase.Columns.Add(Me.columnQuoteItemDescription)

         ' Typed as Integer, while the ID columns use Long.
         Me.columnQuoteItemQty = New DataColumn("QuoteItemQty", GetType(Integer), "", System.Data.MappingType.Element)
         Me.columnQuoteItemQty.Caption = "Quote Item Qty"
         Me.columnQuoteItemQty.DefaultValue = System.Convert.DBNull
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnQuoteItemQty.ExtendedProperties.Add("IsKey", "false")
         Me.columnQuoteItemQty.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnQuoteItemQty.ExtendedProperties.Add("DeklaritType", "int")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Description", "QTY")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Length", "5")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Decimals", "0")
         Me.columnQuoteItemQty.ExtendedProperties.Add("AllowDBNulls", "false")
         Me.columnQuoteItemQty.ExtendedProperties.Add("IsInReader", "true")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnQuoteItemQty.ExtendedProperties.Add("Deklarit.InternalName", "QuoteItemQty")
         MyBase.Columns.Add(Me.columnQuoteItemQty)

         ' The DataColumn type is Decimal, and that type alone governs what the row accepts and
         ' returns; the metadata strings do not.
         Me.columnQuoteItemPrice = New DataColumn("QuoteItemPrice", GetType(Decimal), "", System.Data.MappingType.Element)
         Me.columnQuoteItemPrice.Caption = "Quote Item Price"
         Me.columnQuoteItemPrice.DefaultValue = System.Convert.DBNull
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("IsKey", "false")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("DeklaritType", "int")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Description", "Quote Item Price")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Length", "8")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Decimals", "2")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("AllowDBNulls", "false")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("IsInReader", "true")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnQuoteItemPrice.ExtendedProperties.Add("Deklarit.InternalName", "QuoteItemPrice")
         MyBase.Columns.Add(Me.columnQuoteItemPrice)

         ' This is the only column whose metadata carries the formula flag and omits the reader
         ' flag. Its DataColumn expression is empty, so the total is stored as given and not
         ' computed from quantity and price.
         Me.columnQuoteItemTotalPrice = New DataColumn("QuoteItemTotalPrice", GetType(Decimal), "", System.Data.MappingType.Element)
         Me.columnQuoteItemTotalPrice.Caption = "Quote Item Total Price"
         Me.columnQuoteItemTotalPrice.DefaultValue = System.Convert.DBNull
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("IsKey", "false")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("DeklaritType", "int")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Description", "Quote Item Total Price")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Length", "8")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Decimals", "2")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("AllowDBNulls", "true")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.InternalName", "QuoteItemTotalPrice")
         Me.columnQuoteItemTotalPrice.ExtendedProperties.Add("Deklarit.IsFormula", "true")
         MyBase.Columns.Add(Me.columnQuoteItemTotalPrice)

         Me.columnWarrantyDescription = New DataColumn("WarrantyDescription", GetType(String), "", System.Data.MappingType.Element)
         Me.columnWarrantyDescription.Caption = "Warranty Description"
         ' This is the only column with an actual MaxLength. Assigning a 51-character string is
         ' rejected, while the other string columns' Length metadata places no limit on the data.
         Me.columnWarrantyDescription.MaxLength = 50
         Me.columnWarrantyDescription.DefaultValue = System.Convert.DBNull
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnWarrantyDescription.ExtendedProperties.Add("IsKey", "false")
         Me.columnWarrantyDescription.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnWarrantyDescription.ExtendedProperties.Add("DeklaritType", "svchar")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Description", "Warranty Description")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Length", "50")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Decimals", "0")
         Me.columnWarrantyDescription.ExtendedProperties.Add("AllowDBNulls", "true")
         Me.columnWarrantyDescription.ExtendedProperties.Add("IsInReader", "true")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.InternalName", "WarrantyDescription")
         MyBase.Columns.Add(Me.columnWarrantyDescription)

         Me.columnItemID = New DataColumn("ItemID", GetType(Long), "", System.Data.MappingType.Element)
         Me.columnItemID.Caption = "Item"
         Me.columnItemID.DefaultValue = System.Convert.DBNull
         Me.columnItemID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnItemID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnItemID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnItemID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnItemID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnItemID.ExtendedProperties.Add("IsKey", "false")
         Me.columnItemID.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnItemID.ExtendedProperties.Add("DeklaritType", "int")
         Me.columnItemID.ExtendedProperties.Add("Description", "Item")
         Me.columnItemID.ExtendedProperties.Add("Length", "12")
         Me.columnItemID.ExtendedProperties.Add("Decimals", "0")
         Me.columnItemID.ExtendedProperties.Add("IsDomainAttribute", "true")
         Me.columnItemID.ExtendedProperties.Add("DomainType", "AutoNumberType")
         Me.columnItemID.ExtendedProperties.Add("AllowDBNulls", "false")
         Me.columnItemID.ExtendedProperties.Add("IsInReader", "true")
         Me.columnItemID.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnItemID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnItemID.ExtendedProperties.Add("Deklarit.InternalName", "ItemID")
         MyBase.Columns.Add(Me.columnItemID)

         Me.columnQuoteID = New DataColumn("QuoteID", GetType(Long), "", System.Data.MappingType.Element)
         Me.columnQuoteID.Caption = "Quote ID"
         Me.columnQuoteID.DefaultValue = System.Convert.DBNull
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnQuoteID.ExtendedProperties.Add("IsKey", "false")
         Me.columnQuoteID.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnQuoteID.ExtendedProperties.Add("DeklaritType", "int")
         Me.columnQuoteID.ExtendedProperties.Add("Description", "Quote ID")
         Me.columnQuoteID.ExtendedProperties.Add("Length", "12")
         Me.columnQuoteID.ExtendedProperties.Add("Decimals", "0")
         Me.columnQuoteID.ExtendedProperties.Add("IsDomainAttribute", "true")
         Me.columnQuoteID.ExtendedProperties.Add("DomainType", "AutoNumberType")
         Me.columnQuoteID.ExtendedProperties.Add("AllowDBNulls", "false")
         Me.columnQuoteID.ExtendedProperties.Add("IsInReader", "true")
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnQuoteID.ExtendedProperties.Add("Deklarit.InternalName", "QuoteID")
         MyBase.Columns.Add(Me.columnQuoteID)

         Me.columnQuoteSectionID = New DataColumn("QuoteSectionID", GetType(Long), "", System.Data.MappingType.Element)
         Me.columnQuoteSectionID.Caption = "Quote Section ID"
         Me.columnQuoteSectionID.DefaultValue = System.Convert.DBNull
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnQuoteSectionID.ExtendedProperties.Add("IsKey", "false")
         Me.columnQuoteSectionID.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnQuoteSectionID.ExtendedProperties.Add("DeklaritType", "int")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Description", "Quote Section ID")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Length", "12")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Decimals", "0")
         Me.columnQuoteSectionID.ExtendedProperties.Add("IsDomainAttribute", "true")
         Me.columnQuoteSectionID.ExtendedProperties.Add("DomainType", "AutoNumberType")
         ' QuoteSectionID and LeadTimeID are the ID columns whose metadata allows nulls. Callers
         ' should check IsQuoteSectionIDNull or IsLeadTimeIDNull before reading them.
         Me.columnQuoteSectionID.ExtendedProperties.Add("AllowDBNulls", "true")
         Me.columnQuoteSectionID.ExtendedProperties.Add("IsInReader", "true")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnQuoteSectionID.ExtendedProperties.Add("Deklarit.InternalName", "QuoteSectionID")
         MyBase.Columns.Add(Me.columnQuoteSectionID)

         Me.columnLeadTimeID = New DataColumn("LeadTimeID", GetType(Long), "", System.Data.MappingType.Element)
         Me.columnLeadTimeID.Caption = "Lead Time ID"
         Me.columnLeadTimeID.DefaultValue = System.Convert.DBNull
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
         Me.columnLeadTimeID.ExtendedProperties.Add("IsKey", "false")
         Me.columnLeadTimeID.ExtendedProperties.Add("ReadOnly", "true")
         Me.columnLeadTimeID.ExtendedProperties.Add("DeklaritType", "int")
         Me.columnLeadTimeID.ExtendedProperties.Add("Description", "Lead Time ID")
         Me.columnLeadTimeID.ExtendedProperties.Add("Length", "12")
         Me.columnLeadTimeID.ExtendedProperties.Add("Decimals", "0")
         Me.columnLeadTimeID.ExtendedProperties.Add("IsDomainAttribute", "true")
         Me.columnLeadTimeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
         Me.columnLeadTimeID.ExtendedProperties.Add("AllowDBNulls", "true")
         Me.columnLeadTimeID.ExtendedProperties.Add("IsInReader", "true")
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.Casing", "default")
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
         Me.columnLeadTimeID.ExtendedProperties.Add("Deklarit.InternalName", "LeadTimeID")
         MyBase.Columns.Add(Me.columnLeadTimeID)

         ' Table-level metadata strings. OrderAttributes names the key column, QuoteItemID.
         MyBase.ExtendedProperties.Add("ParentLvl", "")
         MyBase.ExtendedProperties.Add("LevelName", "vwQuoteItem")
         MyBase.ExtendedProperties.Add("Description", "qQuoteItem")
         MyBase.ExtendedProperties.Add("HasOrder", "true")
         MyBase.ExtendedProperties.Add("OrderAttributes", "QuoteItemID")

         MyBase.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")

      End Sub

      ''' <summary>
      ''' The base call comes first, so the standard RowChanged event fires before the typed one.
      ''' Both carry the same row and action.
      ''' </summary>
      Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
         MyBase.OnRowChanged(e)
         RaiseEvent qQuoteItemRowChanged(Me, New qQuoteItemRowChangeEvent(CType(e.Row, qQuoteItemRow), e.Action))
      End Sub

      ''' <summary>
      ''' Raised inside the same call as the standard RowChanging, so an exception thrown by a typed
      ''' handler aborts the change just as a standard handler would.
      ''' </summary>
      Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
         MyBase.OnRowChanging(e)
         RaiseEvent qQuoteItemRowChanging(Me, New qQuoteItemRowChangeEvent(CType(e.Row, qQuoteItemRow), e.Action))
      End Sub

      ''' <summary>
      ''' Same relay pattern for the Deleted notification. The row is already in the Deleted state
      ''' here.
      ''' </summary>
      Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
         MyBase.OnRowDeleted(e)
         RaiseEvent qQuoteItemRowDeleted(Me, New qQuoteItemRowChangeEvent(CType(e.Row, qQuoteItemRow), e.Action))
      End Sub

      ''' <summary>
      ''' Same relay for Deleting, which fires before the row is marked Deleted.
      ''' </summary>
      Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
         MyBase.OnRowDeleting(e)
         RaiseEvent qQuoteItemRowDeleting(Me, New qQuoteItemRowChangeEvent(CType(e.Row, qQuoteItemRow), e.Action))
      End Sub

   End Class
#End Region

#Region "qQuoteItemRow Inner Class"

   ''' <summary>
   ''' Typed row. Each property reads and writes through the owning table's cached column fields, so
   ''' those fields must be bound before any property is used.
   ''' </summary>
   Public Class qQuoteItemRow
         Inherits DataRow
      Private tableqQuoteItem As qQuoteItemDataTable

      ''' <summary>
      ''' Friend and reached only through the table's NewRowFromBuilder, which is why the owning
      ''' table can be cast to the typed table here.
      ''' </summary>
      Friend Sub New(ByVal rb As DataRowBuilder)
         MyBase.New(rb)
         ' keep a typed reference to the owning table
         Me.tableqQuoteItem = CType(Me.Table, qQuoteItemDataTable)
      End Sub

#Region "Tables Data"
      ''' <summary>
      ''' Every value getter follows this pattern. A DBNull value makes the cast throw
      ''' InvalidCastException, which is rethrown as StrongTypingException. For example, reading
      ''' QuoteItemID on a fresh row from NewqQuoteItemRow throws, because the column defaults to
      ''' DBNull.
      ''' </summary>
      Public Property QuoteItemID() As Long
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.QuoteItemIDColumn), Long)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value QuoteItemID because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Long)
            Me(Me.tableqQuoteItem.QuoteItemIDColumn) = value
         End Set
      End Property
      ''' <summary>
      ''' Use this before reading QuoteItemID to avoid the StrongTypingException that a null value
      ''' causes.
      ''' </summary>
      Public Function IsQuoteItemIDNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.QuoteItemIDColumn)
      End Function
      ''' <summary>
      ''' Stores DBNull, after which the getter throws until a value is set again.
      ''' </summary>
      Public Sub SetQuoteItemIDNull()
         Me(Me.tableqQuoteItem.QuoteItemIDColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' The String getters also throw on DBNull instead of returning Nothing, so check
      ''' IsItemCodeNull first.
      ''' </summary>
      Public Property ItemCode() As String
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.ItemCodeColumn), String)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value ItemCode because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As String)
            Me(Me.tableqQuoteItem.ItemCodeColumn) = value
         End Set
      End Property
      Public Function IsItemCodeNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.ItemCodeColumn)
      End Function
      Public Sub SetItemCodeNull()
         Me(Me.tableqQuoteItem.ItemCodeColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' Null checks are needed here too, even though the description's metadata marks it as not
      ''' nullable, because the column itself accepts DBNull.
      ''' </summary>
      Public Property QuoteItemDescription() As String
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn), String)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value QuoteItemDescription because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As String)
            Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn) = value
         End Set
      End Property
      Public Function IsQuoteItemDescriptionNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.QuoteItemDescriptionColumn)
      End Function
      Public Sub SetQuoteItemDescriptionNull()
         Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' Reads as Integer; the setter stores the Integer unchanged into the Integer column.
      ''' </summary>
      Public Property QuoteItemQty() As Integer
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.QuoteItemQtyColumn), Integer)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value QuoteItemQty because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Integer)
            Me(Me.tableqQuoteItem.QuoteItemQtyColumn) = value
         End Set
      End Property
      Public Function IsQuoteItemQtyNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.QuoteItemQtyColumn)
      End Function
      Public Sub SetQuoteItemQtyNull()
         Me(Me.tableqQuoteItem.QuoteItemQtyColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' A DBNull price throws on read like the other columns. IsQuoteItemPriceNull guards it.
      ''' </summary>
      Public Property QuoteItemPrice() As Decimal
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.QuoteItemPriceColumn), Decimal)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value QuoteItemPrice because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Decimal)
            Me(Me.tableqQuoteItem.QuoteItemPriceColumn) = value
         End Set
      End Property
      Public Function IsQuoteItemPriceNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.QuoteItemPriceColumn)
      End Function
      Public Sub SetQuoteItemPriceNull()
         Me(Me.tableqQuoteItem.QuoteItemPriceColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' Nothing in this class fills in the total, so the value read here is whatever was last
      ''' stored.
      ''' </summary>
      Public Property QuoteItemTotalPrice() As Decimal
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.QuoteItemTotalPriceColumn), Decimal)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value QuoteItemTotalPrice because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Decimal)
            Me(Me.tableqQuoteItem.QuoteItemTotalPriceColumn) = value
         End Set
      End Property
      Public Function IsQuoteItemTotalPriceNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.QuoteItemTotalPriceColumn)
      End Function
      Public Sub SetQuoteItemTotalPriceNull()
         Me(Me.tableqQuoteItem.QuoteItemTotalPriceColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' Values longer than 50 characters are rejected by the column's MaxLength when assigned.
      ''' </summary>
      Public Property WarrantyDescription() As String
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.WarrantyDescriptionColumn), String)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value WarrantyDescription because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As String)
            Me(Me.tableqQuoteItem.WarrantyDescriptionColumn) = value
         End Set
      End Property
      Public Function IsWarrantyDescriptionNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.WarrantyDescriptionColumn)
      End Function
      Public Sub SetWarrantyDescriptionNull()
         Me(Me.tableqQuoteItem.WarrantyDescriptionColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' Same getter pattern; the stored Long is returned as is.
      ''' </summary>
      Public Property ItemID() As Long
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.ItemIDColumn), Long)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Long)
            Me(Me.tableqQuoteItem.ItemIDColumn) = value
         End Set
      End Property
      Public Function IsItemIDNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.ItemIDColumn)
      End Function
      Public Sub SetItemIDNull()
         Me(Me.tableqQuoteItem.ItemIDColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' Same getter pattern and DBNull handling as ItemID.
      ''' </summary>
      Public Property QuoteID() As Long
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.QuoteIDColumn), Long)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value QuoteID because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Long)
            Me(Me.tableqQuoteItem.QuoteIDColumn) = value
         End Set
      End Property
      Public Function IsQuoteIDNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.QuoteIDColumn)
      End Function
      Public Sub SetQuoteIDNull()
         Me(Me.tableqQuoteItem.QuoteIDColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' This ID may legitimately be DBNull, so reading it without IsQuoteSectionIDNull can throw.
      ''' </summary>
      Public Property QuoteSectionID() As Long
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.QuoteSectionIDColumn), Long)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value QuoteSectionID because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Long)
            Me(Me.tableqQuoteItem.QuoteSectionIDColumn) = value
         End Set
      End Property
      Public Function IsQuoteSectionIDNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.QuoteSectionIDColumn)
      End Function
      Public Sub SetQuoteSectionIDNull()
         Me(Me.tableqQuoteItem.QuoteSectionIDColumn) = System.Convert.DBNull
      End Sub

      ''' <summary>
      ''' Same as QuoteSectionID: nullable, so check IsLeadTimeIDNull before reading.
      ''' </summary>
      Public Property LeadTimeID() As Long
         Get
            Try
               Return CType(Me(Me.tableqQuoteItem.LeadTimeIDColumn), Long)
            Catch e As InvalidCastException
               Throw New StrongTypingException("Cannot get value LeadTimeID because it is DBNull.", e)
            End Try
         End Get
         Set(ByVal value As Long)
            Me(Me.tableqQuoteItem.LeadTimeIDColumn) = value
         End Set
      End Property
      Public Function IsLeadTimeIDNull() As Boolean
         Return Me.IsNull(Me.tableqQuoteItem.LeadTimeIDColumn)
      End Function
      Public Sub SetLeadTimeIDNull()
         Me(Me.tableqQuoteItem.LeadTimeIDColumn) = System.Convert.DBNull
      End Sub

#End Region

   End Class

#End Region

#Region "qQuoteItemRowChangeEvent"
   ''' <summary>
   ''' Event arguments for the four typed row events. Row and action are set once in the constructor
   ''' and only exposed for reading afterward.
   ''' </summary>
   Public Class qQuoteItemRowChangeEvent
         Inherits EventArgs
      Private eventRow As qQuoteItemRow
      Private eventAction As DataRowAction

      ''' <summary>
      ''' Receives the row already cast by the table's overrides, together with the action from the
      ''' standard event arguments.
      ''' </summary>
      Public Sub New(ByVal row As qQuoteItemRow, ByVal action As DataRowAction)
         MyBase.New()
         Me.eventRow = row
         Me.eventAction = action
      End Sub

      Public ReadOnly Property Row() As qQuoteItemRow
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
#End Region

   ''' <summary>
   ''' Signature shared by all four typed row events in qQuoteItemDataTable. The sender is the table
   ''' raising the event.
   ''' </summary>
   Public Delegate Sub qQuoteItemRowChangeEventHandler(ByVal sender As Object, ByVal e As qQuoteItemRowChangeEvent)

End Class
