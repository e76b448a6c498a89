''' <summary>
''' Defines a typed ADO.NET DataSet with one table, qQuote, which holds a Long quote ID and a
''' Boolean active flag. It also defines the typed row, event-args and delegate types that go with
''' that table. A normal construction builds the table through InitClassBase and then attaches
''' string metadata in InitClass. The XML path (ReadXmlSerializable) and the SerializationInfo path
''' (the protected constructor) rebuild the table either by importing a plain DataSet or by reading
''' directly into this instance. Both paths end by re-pointing the cached table and column fields
''' through InitVars. Typed row access goes through those cached column fields, so they must be
''' refreshed whenever the table set changes, which is why SchemaChanged is hooked to the Tables and
''' Relations collections.
''' </summary>
<System.Serializable()> _
Public Class qvwGetQuoteIDDataSet
	Inherits System.Data.DataSet

       ' Fields
       Private tableqQuote As qQuoteDataTable
       ''' <summary>
       ''' Kept in a plain field so the override below returns exactly what was last assigned, and
       ''' Clone copies it by hand; it starts at IncludeSchema.
       ''' </summary>
       Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema

       ' Properties
       <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
       Public ReadOnly Property qQuote() As qQuoteDataTable
           Get
               ' Returns the cached reference, not a lookup, so it is Nothing when InitVars last
               ' ran while no qQuote table was present, for example after the table was removed.
               Return Me.tableqQuote
           End Get
       End Property

       ' Methods
       <System.Diagnostics.DebuggerNonUserCode()> _
       Public Sub New()
           MyBase.New()
           ' BeginInit and EndInit bracket schema construction so the base class treats the table
           ' and column additions as one initialisation.
           Me.BeginInit()
           Me.InitClass()
           ' The handlers are attached only after InitClass, and SchemaChanged reacts only to
           ' removals, so adding the table during construction does not trigger a refresh.
           Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
           AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
           AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
           Me.EndInit()
       End Sub

       ' Properties
       <System.Diagnostics.DebuggerNonUserCode()> _
       Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
           Get
               Return Me._schemaSerializationMode
           End Get
           Set(ByVal value As System.Data.SchemaSerializationMode)
               Me._schemaSerializationMode = value
           End Set
       End Property

       ''' <summary>
       ''' Shadowed only to hide the collection from designer serialization; it is the same
       ''' collection the base class holds.
       ''' </summary>
       <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
       Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
           Get
               Return MyBase.Tables
           End Get
       End Property

       <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
       Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
           Get
               Return MyBase.Relations
           End Get
       End Property

       ''' <summary>
       ''' Shadowed to attach a designer default of True; the value is still stored by the base
       ''' class.
       ''' </summary>
       <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.DefaultValue(True)> _
       Public Shadows Property EnforceConstraints() As Boolean
           Get
               Return MyBase.EnforceConstraints
           End Get
           Set(ByVal value As Boolean)
               MyBase.EnforceConstraints = value
           End Set
       End Property

       ' Methods
       <System.Diagnostics.DebuggerNonUserCode()> _
       Protected Overrides Sub InitializeDerivedDataSet()
           ' Builds only the table and dataset name and namespace; the dataset-level
           ' ExtendedProperties added by InitClass are not added on this path.
           Me.BeginInit()
           Me.InitClassBase()
           Me.EndInit()
       End Sub

       <System.Diagnostics.DebuggerNonUserCode()> _
       Public Overrides Function Clone() As System.Data.DataSet
           ' The base clone returns an instance of this derived type carrying the copied schema,
           ' so InitVars must re-read the qQuote table from the clone's own Tables collection
           ' rather than keep whatever its fields pointed at.
           Dim cln As qvwGetQuoteIDDataSet = CType(MyBase.Clone, qvwGetQuoteIDDataSet)
           cln.InitVars()
           ' The mode lives in a private field that the base clone does not know about, so it is
           ' copied explicitly.
           cln.SchemaSerializationMode = Me.SchemaSerializationMode
           Return cln
       End Function

       <System.Diagnostics.DebuggerNonUserCode()> _
       Protected Overrides Function ShouldSerializeTables() As Boolean
           ' Returning False keeps the designer from emitting code for these collections, because
           ' the schema is rebuilt in code at construction.
           Return False
       End Function

       <System.Diagnostics.DebuggerNonUserCode()> _
       Protected Overrides Function ShouldSerializeRelations() As Boolean
           Return False
       End Function

       <System.Diagnostics.DebuggerNonUserCode()> _
       Private Function ShouldSerializeqQuote() As Boolean
           Return False
       End Function

       <System.Diagnostics.DebuggerNonUserCode()> _
       Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
           ' The mode is read from the incoming XML itself. With an embedded schema, this dataset
           ' is emptied, the XML is loaded into a plain DataSet, and a typed qQuote table is
           ' created from the plain table's table-level settings. Merge with
           ' MissingSchemaAction.Add then supplies the columns and rows, since the Friend table
           ' constructor copies no columns. Example: XML whose qQuote holds two rows yields an
           ' empty typed table, and the merge adds QuoteID and QuoteIsActive plus the two rows.
           If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
               Me.Reset()
               Dim ds As New System.Data.DataSet
               ds.ReadXml(reader)
               ' When the XML carries no qQuote table, none is added and InitVars leaves the
               ' cached table field Nothing.
               If (Not ds.Tables("qQuote") Is Nothing) Then
                   Me.Tables.Add(New qQuoteDataTable(ds.Tables("qQuote")))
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
               ' Without an embedded schema, the data is read into the schema this instance
               ' already built, after its dataset-level extended properties are cleared.
               Me.ExtendedProperties.Clear()
               Me.ReadXml(reader)
               Me.InitVars()
           End If
       End Sub

       <System.Diagnostics.DebuggerNonUserCode()> _
       Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
           ' The schema is written to memory and parsed back as an XmlSchema object. Rewinding to
           ' position 0 is required, or the reader would start at the end of the stream and find
           ' nothing.
           Dim stream As New System.IO.MemoryStream
           Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
           stream.Position = 0
           Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
       End Function

       <System.Diagnostics.DebuggerNonUserCode()> _
       Friend Overloads Sub InitVars()
           ' The default form refreshes both the cached table and that table's cached columns.
           Me.InitVars(True)
       End Sub

       <System.Diagnostics.DebuggerNonUserCode()> _
       Friend Overloads Sub InitVars(ByVal initTable As Boolean)
           ' CType yields Nothing when no table named qQuote exists; a table of that name that is
           ' not a qQuoteDataTable would make the cast throw.
           Me.tableqQuote = CType(Me.Tables("qQuote"), qQuoteDataTable)
           ' initTable is False only on the binary-deserialization path, where the table's own
           ' deserialization constructor has already run its InitVars.
           If (initTable = True) AndAlso (Not Me.tableqQuote Is Nothing) Then
               Me.tableqQuote.InitVars()
           End If
       End Sub

       <System.Diagnostics.DebuggerNonUserCode()> _
       Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
           ' Only removals refresh the cache. Example: after Tables.Remove on qQuote, InitVars
           ' finds no table and the qQuote property returns Nothing. A table added later is not
           ' picked up until InitVars runs for some other reason.
           If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
               Me.InitVars()
           End If
       End Sub

       <System.Diagnostics.DebuggerNonUserCode()> _
       Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
           ' A throwaway instance supplies the full dataset schema, which is added to xs. The
           ' returned complex type holds a single wildcard element in the dataset namespace, so a
           ' service description can refer to the dataset by that schema.
           Dim ds As New qvwGetQuoteIDDataSet
           Dim type As New System.Xml.Schema.XmlSchemaComplexType
           Dim sequence As New System.Xml.Schema.XmlSchemaSequence
           xs.Add(ds.GetSchemaSerializable)
           Dim any As New System.Xml.Schema.XmlSchemaAny
           any.Namespace = ds.Namespace
           sequence.Items.Add(any)
           type.Particle = sequence
           Return type
       End Function

       <System.Diagnostics.DebuggerNonUserCode()> _
       Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
           ' The base constructor is told not to construct the schema, so this constructor builds
           ' it. In binary form the base has already restored tables and columns, and
           ' InitVars(False) only re-points the dataset's cached table field.
           MyBase.New(info, context, False)
           If Me.IsBinarySerialized(info, context) Then
               Me.InitVars(False)
               Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
               AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
               AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
               Return
           End If
           ' Both branches parse this schema text with XmlResolver set to Nothing, so references
           ' inside the schema are not resolved.
           Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
           ' This is the same import-and-merge rebuild as ReadXmlSerializable, but from schema
           ' only, so the merge adds columns and no rows.
           If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
               Dim ds As New System.Data.DataSet
               Dim dsSchemaReader As New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema))
               dsSchemaReader.XmlResolver = Nothing
               ds.ReadXmlSchema(dsSchemaReader)
               If (Not ds.Tables("qQuote") Is Nothing) Then
                   Me.Tables.Add(New qQuoteDataTable(ds.Tables("qQuote")))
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
               Dim schemaReader As New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema))
               schemaReader.XmlResolver = Nothing
               Me.ReadXmlSchema(schemaReader)
           End If
           ' Row data is loaded only after the schema exists, because the rows need their columns
           ' in place.
           Me.GetSerializationData(info, context)
           Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
           AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
           AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
       End Sub

       <System.Diagnostics.DebuggerNonUserCode()> _
       Private Sub InitClass()
           ' InitClassBase runs first so the table exists before the metadata is attached.
           ' ExtendedProperties rejects a duplicate key, so this method can run only once per
           ' instance.
           Me.InitClassBase()
           Me.ExtendedProperties.Add("DataAdapterName", "qvwGetQuoteIDDataAdapter")
           Me.ExtendedProperties.Add("BigImage", " ")
           Me.ExtendedProperties.Add("SmallImage", " ")
           Me.ExtendedProperties.Add("Image", " ")
           Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2070")
           Me.ExtendedProperties.Add("DataSetName", "qvwGetQuoteIDDataSet")
           Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IqvwGetQuoteIDDataAdapter")
           Me.ExtendedProperties.Add("ObjectName", "qvwGetQuoteID")
           Me.ExtendedProperties.Add("ObjectDescription", "qvwGetQuoteID")
           Me.ExtendedProperties.Add("ObjectType", "DataProvider")
           Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
           Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
           Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
           Me.ExtendedProperties.Add("CachePriority", "Medium")
           Me.ExtendedProperties.Add("DefaultBusinessComponent", "qQuote")
           Me.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
           Me.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
           Me.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
           Me.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
           Me.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
           Me.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
           Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
           Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
       End Sub

       <System.Diagnostics.DebuggerNonUserCode()> _
       Private Sub InitClassBase()
           ' The dataset name and XML namespace set here are what GetTypedDataSetSchema and
           ' serialization emit.
           Me.DataSetName = "qvwGetQuoteIDDataSet"
           Me.Namespace = "http://www.tempuri.org/qvwGetQuoteID"
           ' The new table builds its columns in its own constructor, and the reference is cached
           ' before the table joins the collection.
           Me.tableqQuote = New qQuoteDataTable
           Me.Tables.Add(Me.tableqQuote)
       End Sub

       ''' <summary>
       ''' Typed table that caches its two DataColumn objects in fields for the row accessors. It
       ''' creates qQuoteRow instances for every new row and re-raises the base row events as typed
       ''' events.
       ''' </summary>
       <System.Serializable()> _
       Public Class qQuoteDataTable
           Inherits System.Data.DataTable
           Implements System.Collections.IEnumerable

           ' Fields
           Private columnQuoteID As System.Data.DataColumn
           Private columnQuoteIsActive As System.Data.DataColumn

           ''' <summary>
           ''' These fire after the base class's own row events and only when a handler is attached.
           ''' </summary>
           Public Event qQuoteRowChanged As qQuoteRowChangeEventHandler
           Public Event qQuoteRowChanging As qQuoteRowChangeEventHandler
           Public Event qQuoteRowDeleted As qQuoteRowChangeEventHandler
           Public Event qQuoteRowDeleting As qQuoteRowChangeEventHandler


           ' Methods
           Public Sub New()
               MyBase.New()
               ' TableName is set before InitClass so the table is named before its columns are
               ' built.
               Me.TableName = "qQuote"
               Me.BeginInit()
               Me.InitClass()
               Me.EndInit()
           End Sub

           <System.Diagnostics.DebuggerNonUserCode()> _
           Friend Sub New(ByVal table As System.Data.DataTable)
               ' Copies table-level settings from a schema-only table but no columns, and the
               ' source table must belong to a DataSet. CaseSensitive, Locale and Namespace are
               ' set only when they differ from that DataSet's values, so otherwise this table
               ' inherits from whichever DataSet it joins. Example: a case-sensitive source inside
               ' a case-insensitive DataSet sets CaseSensitive to True here.
               MyBase.New(table.TableName)
               If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                   Me.CaseSensitive = table.CaseSensitive
               End If
               ' Locales are compared by culture name, so two CultureInfo objects for the same
               ' name count as equal.
               If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                   Me.Locale = table.Locale
               End If
               If table.Namespace <> table.DataSet.Namespace Then
                   Me.Namespace = table.Namespace
               End If
               ' These three settings are copied unconditionally.
               Me.Prefix = table.Prefix
               Me.MinimumCapacity = table.MinimumCapacity
               Me.DisplayExpression = table.DisplayExpression
           End Sub

           <System.Diagnostics.DebuggerNonUserCode(), System.ComponentModel.Browsable(False)> _
           Public ReadOnly Property Count() As Integer
               Get
                   ' Counts every entry in Rows, including rows marked Deleted that have not yet
                   ' been accepted.
                   Return Me.Rows.Count
               End Get
           End Property

           Default Public ReadOnly Property Item(ByVal index As Integer) As qQuoteRow
               Get
                   ' The cast holds because NewRowFromBuilder makes every row a qQuoteRow; an
                   ' out-of-range index throws from the row collection.
                   Return CType(Me.Rows(index), qQuoteRow)
               End Get
           End Property

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
               ' Yields the base row objects, which For Each can treat as qQuoteRow for the same
               ' reason.
               Return Me.Rows.GetEnumerator
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Overrides Function Clone() As System.Data.DataTable
               ' The clone gets its own column objects, so its cached fields are re-pointed at
               ' them.
               Dim dataTable1 As qQuoteDataTable = CType(MyBase.Clone, qQuoteDataTable)
               dataTable1.InitVars()
               Return dataTable1
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Sub AddqQuoteRow(ByVal row As qQuoteRow)
               ' The row should come from NewqQuoteRow on this table; a row already in another
               ' table is rejected by the row collection.
               Me.Rows.Add(row)
           End Sub

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Function NewqQuoteRow() As qQuoteRow
               Return CType(Me.NewRow, qQuoteRow)
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
               ' Overriding this makes every row created by NewRow, loading or merging a
               ' qQuoteRow.
               Return New qQuoteRow(builder)
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Protected Overrides Function GetRowType() As System.Type
               ' Tells the base class which row type to use when it builds typed row arrays.
               Return GetType(qQuoteRow)
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Sub RemoveqQuoteRow(ByVal row As qQuoteRow)
               ' Removes the row immediately rather than marking it Deleted, so no pending delete
               ' is left for an update.
               Me.Rows.Remove(row)
           End Sub

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
               ' Builds a standalone schema for this table. It contains an optional, unbounded,
               ' lax wildcard for the XML Schema namespace, followed by a required lax diffgram
               ' wildcard. It also carries fixed attributes naming the dataset namespace and the
               ' table type, and the whole dataset schema is added to xs.
               Dim type As New System.Xml.Schema.XmlSchemaComplexType
               Dim sequence As New System.Xml.Schema.XmlSchemaSequence
               Dim ds As New qvwGetQuoteIDDataSet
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
               attribute2.FixedValue = "qQuoteDataTable"
               type.Attributes.Add(attribute2)

               type.Particle = sequence
               Return type
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               ' The base class restores the columns, and InitVars then re-points the cached
               ' fields at them by name.
               MyBase.New(info, context)
               Me.InitVars()
           End Sub


           ' Properties
           <System.Diagnostics.DebuggerNonUserCode()> _
           Public ReadOnly Property QuoteIDColumn() As System.Data.DataColumn
               Get
                   Return Me.columnQuoteID
               End Get
           End Property

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public ReadOnly Property QuoteIsActiveColumn() As System.Data.DataColumn
               Get
                   Return Me.columnQuoteIsActive
               End Get
           End Property


           ' Methods
           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Function AddqQuoteRow(ByVal quoteID As Long, ByVal quoteIsActive As Boolean) As qQuoteRow
               Dim row1 As qQuoteRow = CType(Me.NewRow, qQuoteRow)
               ' The array order must match the column order, QuoteID then QuoteIsActive. Example:
               ' AddqQuoteRow(42, True) gives a row whose QuoteID is 42 and whose QuoteIsActive is
               ' True.
               Dim objArray1() As Object = {quoteID, quoteIsActive}
               row1.ItemArray = objArray1
               ' Adding the row raises the row-changing and row-changed events, including the
               ' typed ones.
               Me.Rows.Add(row1)
               Return row1
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Friend Sub InitVars()
               ' A name lookup returns Nothing for a missing column, which would make the typed
               ' row accessors fail.
               Me.columnQuoteID = MyBase.Columns("QuoteID")
               Me.columnQuoteIsActive = MyBase.Columns("QuoteIsActive")
           End Sub

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Sub InitClass()
               ' Int64 column written as an XML element, with DBNull as the default so a fresh row
               ' has no QuoteID until one is assigned. The extended properties are string metadata
               ' pairs for consumers that read them by key; the column's own constraints are not
               ' set here.
               Me.columnQuoteID = New System.Data.DataColumn("QuoteID", GetType(System.Int64), "", System.Data.MappingType.Element)
               Me.columnQuoteID.Caption = "Quote ID"
               Me.columnQuoteID.DefaultValue = Global.System.Convert.DBNull
               Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
               Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
               Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
               Me.columnQuoteID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
               Me.columnQuoteID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
               Me.columnQuoteID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
               Me.columnQuoteID.ExtendedProperties.Add("AutoNumber", "true")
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
               ' Boolean column set up the same way, with DBNull as the default so a new row's
               ' flag starts null.
               Me.columnQuoteIsActive = New System.Data.DataColumn("QuoteIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
               Me.columnQuoteIsActive.Caption = "Quote Is Active"
               Me.columnQuoteIsActive.DefaultValue = Global.System.Convert.DBNull
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.IsDescription", "false")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.WinInputMask", "")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.RelevantData", "false")
               Me.columnQuoteIsActive.ExtendedProperties.Add("IsKey", "false")
               Me.columnQuoteIsActive.ExtendedProperties.Add("ReadOnly", "true")
               Me.columnQuoteIsActive.ExtendedProperties.Add("DeklaritType", "boolean")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Description", "Quote Is Active")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Length", "1")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Decimals", "0")
               Me.columnQuoteIsActive.ExtendedProperties.Add("AllowDBNulls", "false")
               Me.columnQuoteIsActive.ExtendedProperties.Add("IsInReader", "true")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.Casing", "default")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.IsPassword", "false")
               Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.InternalName", "QuoteIsActive")
               MyBase.Columns.Add(Me.columnQuoteIsActive)
               ' Table-level metadata, stored as string pairs like the column metadata.
               Me.ExtendedProperties.Add("ParentLvl", "")
               Me.ExtendedProperties.Add("LevelName", "qvwGetQuoteID")
               Me.ExtendedProperties.Add("Description", "qQuote")
               Me.ExtendedProperties.Add("HasOrder", "false")
               Me.ExtendedProperties.Add("OrderAttributes", "")
               Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
           End Sub

           <System.Diagnostics.DebuggerNonUserCode()> _
           Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
               ' The base handler runs first, and the check skips building the typed arguments
               ' when nobody listens; the same pattern applies to the other three overrides.
               MyBase.OnRowChanged(e)
               If (Not Me.qQuoteRowChangedEvent Is Nothing) Then
                   RaiseEvent qQuoteRowChanged(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
               End If
           End Sub

           <System.Diagnostics.DebuggerNonUserCode()> _
           Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
               MyBase.OnRowChanging(e)
               If (Not Me.qQuoteRowChangingEvent Is Nothing) Then
                   RaiseEvent qQuoteRowChanging(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
               End If
           End Sub

           <System.Diagnostics.DebuggerNonUserCode()> _
           Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
               MyBase.OnRowDeleted(e)
               If (Not Me.qQuoteRowDeletedEvent Is Nothing) Then
                   RaiseEvent qQuoteRowDeleted(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
               End If
           End Sub

           <System.Diagnostics.DebuggerNonUserCode()> _
           Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
               MyBase.OnRowDeleting(e)
               If (Not Me.qQuoteRowDeletingEvent Is Nothing) Then
                   RaiseEvent qQuoteRowDeleting(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
               End If
           End Sub
       End Class

       ''' <summary>
       ''' Typed row that caches its owning table so each accessor can reach the table's cached
       ''' column objects.
       ''' </summary>
       Public Class qQuoteRow
           Inherits System.Data.DataRow

           ' Fields
           Private tableqQuote As qQuoteDataTable

           ' Methods
           <System.Diagnostics.DebuggerNonUserCode()> _
           Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
               MyBase.New(rb)
               ' The cast is valid because only qQuoteDataTable.NewRowFromBuilder creates these
               ' rows.
               Me.tableqQuote = CType(Me.Table, qQuoteDataTable)
           End Sub

           ' Properties
           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Property QuoteID() As Long
               Get
                   ' Reading a DBNull value makes the cast throw InvalidCastException, which is
                   ' rethrown as StrongTypingException. Example: a row from NewqQuoteRow holds
                   ' DBNull, so this getter throws until QuoteID is set; call IsQuoteIDNull first
                   ' to avoid that.
                   Try
                       Return CType(Me(Me.tableqQuote.QuoteIDColumn), Long)
                   Catch e As System.InvalidCastException
                       Throw New System.Data.StrongTypingException("Cannot get value QuoteID because it is DBNull.", e)
                   End Try
               End Get
               Set(ByVal Value As Long)
                   ' Assigning through the column raises the table's changing and changed events
                   ' once the row is in the table.
                   Me(Me.tableqQuote.QuoteIDColumn) = Value
               End Set
           End Property

           ' Methods
           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Function IsQuoteIDNull() As Boolean
               ' This is the check to make before reading QuoteID, since the getter throws on
               ' DBNull.
               Return Me.IsNull(Me.tableqQuote.QuoteIDColumn)
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Sub SetQuoteIDNull()
               ' Writes DBNull directly, which is the same state a freshly created row starts in.
               Me(Me.tableqQuote.QuoteIDColumn) = Global.System.Convert.DBNull
           End Sub


           ' Properties
           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Property QuoteIsActive() As Boolean
               Get
                   ' This getter works like QuoteID's: DBNull becomes StrongTypingException, so
                   ' check IsQuoteIsActiveNull first.
                   Try
                       Return CType(Me(Me.tableqQuote.QuoteIsActiveColumn), Boolean)
                   Catch e As System.InvalidCastException
                       Throw New System.Data.StrongTypingException("Cannot get value QuoteIsActive because it is DBNull.", e)
                   End Try
               End Get
               Set(ByVal Value As Boolean)
                   Me(Me.tableqQuote.QuoteIsActiveColumn) = Value
               End Set
           End Property

           ' Methods
           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Function IsQuoteIsActiveNull() As Boolean
               ' Returns True for a new row until QuoteIsActive is assigned, because the column
               ' default is DBNull.
               Return Me.IsNull(Me.tableqQuote.QuoteIsActiveColumn)
           End Function

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Sub SetQuoteIsActiveNull()
               Me(Me.tableqQuote.QuoteIsActiveColumn) = Global.System.Convert.DBNull
           End Sub
       End Class

       ''' <summary>
       ''' Event arguments pairing the typed row with the DataRowAction reported by the base event.
       ''' </summary>
       Public Class qQuoteRowChangeEvent
           Inherits System.EventArgs

           ' Fields
           Private eventRow As qQuoteRow
           Private eventAction As System.Data.DataRowAction

           ' Methods
           <System.Diagnostics.DebuggerNonUserCode()> _
           Public Sub New(ByVal row As qQuoteRow, ByVal action As System.Data.DataRowAction)
               MyBase.New()
               Me.eventRow = row
               Me.eventAction = action
           End Sub


           ' Properties
           <System.Diagnostics.DebuggerNonUserCode()> _
           Public ReadOnly Property Row() As qQuoteRow
               Get
                   Return Me.eventRow
               End Get
           End Property

           <System.Diagnostics.DebuggerNonUserCode()> _
           Public ReadOnly Property Action() As System.Data.DataRowAction
               Get
                   Return Me.eventAction
               End Get
           End Property
       End Class

       ''' <summary>
       ''' Signature shared by all four typed row events of qQuoteDataTable.
       ''' </summary>
       Public Delegate Sub qQuoteRowChangeEventHandler(ByVal sender As Object, ByVal e As qQuoteRowChangeEvent)

   End Class
