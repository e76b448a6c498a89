' Holds one in-memory table of quote records inside a DataSet subclass, with typed access to its
' 28 columns, while the base DataSet still handles XML and binary serialization. The outer class
' owns a single nested table. That table builds its columns and creates the nested row objects,
' and a nested event-args class carries a typed row into the four row events. Each path that
' builds the schema in code, reads it from XML, deserializes it or clones it refreshes the cached
' table and column fields, by construction or through InitVars. A handler on the table and
' relation collections repeats that refresh whenever something is removed.
Option Strict Off
Option Explicit On

''' <summary>
''' Marked serializable so the protected (info, context) constructor further down can rebuild an
''' instance. Base DataSet members and the nested types carry the state; the only field this class
''' adds is a cached reference that InitVars restores.
''' </summary>
<System.Serializable()> _
Public Class vwQuoteDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the one table named qQuote. InitClassBase sets it when the schema is
    ''' built in code, and InitVars re-reads it by name after paths that replace the tables. If the
    ''' collection holds no table of that name, the field and the qQuote property become Nothing.
    ''' </summary>
    Private tableqQuote As qQuoteDataTable

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this member, as it does for the other
    ''' members carrying the same attribute.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property qQuote() As qQuoteDataTable
        Get
            Return Me.tableqQuote
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh dataset in code. BeginInit and EndInit bracket the schema setup so the base
    ''' class can defer its internal work until the table and the metadata are in place. The handler
    ''' is attached only after InitClass, so adding the table during setup does not reach
    ''' SchemaChanged.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        ' One delegate instance serves both collections. SchemaChanged ignores every action except
        ' Remove, so tables or relations added later do not touch the cached field.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Starts as IncludeSchema and is kept in this private field rather than in the base. That is
    ''' why Clone copies it onto the new instance by hand. Without that copy, a clone would fall
    ''' back to IncludeSchema whatever this instance was set to.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    ''' <summary>
    ''' Plain get and set of the private field; no validation is done on the value assigned.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hides the table collection from property grids and from designer serialization. It still
    ''' returns the base collection, so code here and the handlers wired in the constructors work on
    ''' the same object.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Same hiding for relations. This dataset creates no relations itself, but relations arriving
    ''' through Merge or a schema read land in this collection and are watched by SchemaChanged.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Pass-through to the base flag. The DefaultValue attribute of True tells designers there is
    ''' nothing to persist while it stays True. ReadXmlSerializable and the deserializing
    ''' constructor overwrite it with the value from the incoming schema.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Override of the base hook for derived datasets. It rebuilds only the name, the namespace and
    ''' an empty qQuote table through InitClassBase. It adds none of the dataset-level extended
    ''' properties InitClass adds, and it wires no handlers.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base copy produces a new vwQuoteDataSet holding the schema. InitVars then re-reads the
    ''' table and its columns by name, so the clone's typed fields refer to the tables the clone
    ''' actually holds after the copy. The serialization mode is set explicitly because it lives in
    ''' this class's private field.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As vwQuoteDataSet = CType(MyBase.Clone, vwQuoteDataSet)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designer code serialization from writing out the Tables collection.
    ''' The schema comes from InitClass instead of being listed member by member;
    ''' ShouldSerializeRelations below does the same for relations.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Found by the component model through the ShouldSerialize-plus-property-name convention for
    ''' the qQuote property. Returning False keeps the typed table out of designer output as well.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializeqQuote() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Loads this dataset from XML during XML serialization. The branch is chosen by
    ''' DetermineSchemaSerializationMode from the incoming XML, not from this instance's own
    ''' SchemaSerializationMode property. With an embedded schema, the document is first read into a
    ''' plain DataSet, then moved in through a typed qQuote table and Merge. Otherwise the XML is
    ''' read straight into the existing typed schema.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the current tables and relations, so the incoming schema and data
            ' replace what was there instead of adding to it. Until InitVars runs at the end,
            ' tableqQuote still points at the discarded table.
            Me.Reset()
            ' A plain DataSet loads whatever schema the XML carries, so this read does not depend
            ' on the typed table. Only a table named qQuote is turned into the nested typed class
            ' below.
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            ' When the XML contains no qQuote table, nothing typed is added. The later InitVars
            ' then finds no such table, and the qQuote property returns Nothing.
            If (Not (ds.Tables("qQuote")) Is Nothing) Then
                ' The copy constructor brings only table-level settings, not columns or rows.
                ' Merge below then adds the columns, because MissingSchemaAction.Add is passed,
                ' and its rows are created through NewRowFromBuilder as typed rows.
                Me.Tables.Add(New qQuoteDataTable(ds.Tables("qQuote")))
            End If
            ' Dataset-level settings are copied one by one. Merge moves tables, relations and
            ' rows, and these properties are assigned here from the plain DataSet that read the
            ' XML.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With preserveChanges False, incoming values overwrite existing ones, though after
            ' Reset the target is empty. MissingSchemaAction.Add creates any table, column or
            ' relation the target lacks, including every column of the still-empty typed qQuote
            ' table.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Binds tableqQuote and, through the table's own InitVars, its 28 column fields by
            ' name. The row accessors pass those fields to the row indexer, so without this call
            ' they stay Nothing and typed gets and sets fail with an exception.
            Me.InitVars()
        Else
            ' Without an embedded schema, the existing typed schema is kept and ReadXml fills it.
            ' The dataset's extended properties are cleared first, so the metadata InitClass added
            ' does not survive this path unless the XML supplies it again.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Returns this dataset's XSD as an XmlSchema object by writing it into a memory stream and
    ''' parsing it back. GetTypedDataSetSchema and the table's GetTypedTableSchema both add the
    ''' result to a caller's schema set.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream to its start. XmlSchema.Read would otherwise begin where the writer
        ' stopped and find no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Form used after a full schema rebuild, such as Clone, the XML read or SchemaChanged. It
    ''' rebinds both the table field and that table's column fields.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' initTable False is passed only by the binary deserializing constructor, whose table has
    ''' already bound its columns in its own serialization constructor. A missing qQuote table
    ''' yields Nothing. A table of that name that is a plain DataTable, not the nested typed class,
    ''' makes CType throw InvalidCastException.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableqQuote = CType(Me.Tables("qQuote"), qQuoteDataTable)
        If (initTable = True) Then
            ' The table's InitVars is skipped when there is no table, so a dataset without qQuote
            ' does not fail here.
            If (Not (Me.tableqQuote) Is Nothing) Then
                Me.tableqQuote.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change to either collection but acts only on Remove. Removing the qQuote table
    ''' makes the name lookup in InitVars return Nothing, so the qQuote property stops returning a
    ''' table that is no longer part of this dataset. Adds and refreshes leave the cached field as
    ''' it is.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Creates a throwaway instance to obtain the complete dataset schema and adds that schema to
    ''' the caller's set. It returns a complex type whose sequence accepts any element from the
    ''' dataset's namespace, so the dataset can be described as part of a larger XML schema. An xs
    ''' of Nothing fails at the Add call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwQuoteDataSet = New vwQuoteDataSet
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        ' The schema comes from a new instance, not from any live one, so it always reflects the
        ' schema built by InitClass, regardless of changes made to other instances.
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        ' The wildcard accepts only elements from the namespace InitClassBase assigns. Elements in
        ' another namespace do not match this type.
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Shared signature of the four typed row events on qQuoteDataTable. The second argument
    ''' carries the typed row and the DataRowAction from the base event.
    ''' </summary>
    Public Delegate Sub qQuoteRowChangeEventHandler(ByVal sender As Object, ByVal e As qQuoteRowChangeEvent)

    ''' <summary>
    ''' Rebuilds the dataset from serialized state. False tells the base not to build the schema
    ''' itself, so this constructor decides how it is built. For binary serialization the base has
    ''' already restored tables and rows, so only the cached field and the handlers are set up
    ''' before returning.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' False skips the table's column rebinding, which the table's own serialization
            ' constructor has already done.
            Me.InitVars(False)
            ' Handlers are attached here too because the early Return below skips the attachment
            ' at the end of the constructor.
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For the XML format, the schema travels as a string under the XmlSchema key.
        ' SerializationInfo.GetValue throws when that entry is absent, so state written without it
        ' cannot be restored here.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' With an embedded schema, this follows the same plain-DataSet-then-Merge route as
        ' ReadXmlSerializable. The difference is that only the schema is read here, so Merge
        ' brings structure and no rows; the rows come from GetSerializationData.
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ' The schema string is wrapped in a StringReader and an XmlTextReader so ReadXmlSchema
            ' can parse it as XML.
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("qQuote")) Is Nothing) Then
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
            ' Otherwise the schema text is applied directly to this instance, on top of the schema
            ' the base constructor left in place.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the rows stored in info into whatever schema the branches above produced. It has
        ' to come after them, because rows cannot be placed into tables or columns that do not
        ' exist yet.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, so the table additions made above never reach SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Builds the schema through InitClassBase, then attaches dataset-level metadata as string
    ''' pairs in ExtendedProperties. Nothing in this class reads those pairs back; they stay with
    ''' the dataset for other code. ExtendedProperties.Add throws on a key that is already present,
    ''' so this may run only once per instance, and only the public constructor calls it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClass()
        Me.InitClassBase()

        ' The adapter names are stored as plain text. This class does not create or look up
        ' anything by them.
        Me.ExtendedProperties.Add("DataAdapterName", "vwQuoteDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        ' The identifier is stored as a string and is not interpreted anywhere in this file.
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2058")
        Me.ExtendedProperties.Add("DataSetName", "vwQuoteDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwQuoteDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwQuote")
        Me.ExtendedProperties.Add("ObjectDescription", "vwQuote")
        ' Object type, path, namespace, change frequency and cache priority are descriptive text
        ' only; nothing here acts on them.
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "qQuote")
        ' Several of these keys carry empty strings or the words true and false as text. They are
        ' strings, not Booleans, so any code reading them has to compare or parse text.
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
    ''' Sets the dataset name and the XML namespace used when the dataset is written as XML, then
    ''' creates the single typed table and registers it. Both the public constructor (through
    ''' InitClass) and InitializeDerivedDataSet use it. A second run on the same instance would add
    ''' another table named qQuote, which the table collection rejects with an exception.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClassBase()
        Me.DataSetName = "vwQuoteDataSet"
        Me.Namespace = "http://www.tempuri.org/vwQuote"
        ' The field is set before the table is added, so the qQuote property is valid as soon as
        ' InitClassBase returns, without waiting for InitVars.
        Me.tableqQuote = New qQuoteDataTable
        Me.Tables.Add(Me.tableqQuote)
    End Sub

    ''' <summary>
    ''' Typed table for quote rows. It defines the columns, caches one field per column for the row
    ''' accessors, and turns the base row events into typed events. Implementing IEnumerable lets a
    ''' For Each loop walk its rows directly.
    ''' </summary>
    <System.Serializable()> _
    Public Class qQuoteDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' One cached DataColumn per column. They are filled by InitClass when the table is built
        ''' in code, and by InitVars when the columns came from elsewhere, such as a clone, a merge
        ''' or deserialization. qQuoteRow reaches them through the Column properties, so they must
        ''' stay in step with Me.Columns.
        ''' </summary>
        Private columnQuoteID As DataColumn
        Private columnQuoteNo As DataColumn
        Private columnQuoteDateTime As DataColumn
        Private columnQuoteEstConversionDate As DataColumn
        Private columnQuoteEstSuccessRate As DataColumn
        Private columnQuoteActConversionDate As DataColumn
        Private columnqQuoteCustomerCompanyCompanyName As DataColumn
        Private columnqCustomerContactContactFirstName As DataColumn
        Private columnqCustomerContactContactLastName As DataColumn
        Private columnQuoteDescription As DataColumn
        Private columnQuoteTotalValue As DataColumn
        Private columnStageDescription As DataColumn
        Private columnQuoteMessage As DataColumn
        Private columnQuoteColourLetterHead As DataColumn
        Private columnQuotePrintTermsConditions As DataColumn
        Private columnQuoteIsVerbal As DataColumn
        Private columnQuoteGST As DataColumn
        Private columnQuoteFreight As DataColumn
        Private columnQuoteProfIndemnity As DataColumn
        Private columnQuoteCurrencyVariation As DataColumn
        Private columnPaymentDescription As DataColumn
        Private columnReferralDescription As DataColumn
        Private columnQuoteLostTo As DataColumn
        Private columnqQuoteCustomerCompanyCompanyID As DataColumn
        Private columnqCustomerContactContactID As DataColumn
        Private columnqEmployeeContactContactID As DataColumn
        Private columnQuoteIsActive As DataColumn
        Private columnTradingNameDescription As DataColumn

        ''' <summary>
        ''' Sets TableName before InitClass, so the table already has the name qQuote that the
        ''' dataset's InitVars uses to find it. BeginInit and EndInit bracket the column setup.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
            Me.TableName = "qQuote"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Creates an empty table with the source's name and table-level settings, but with no
        ''' columns and no rows. Both callers in this file then add the columns through Merge.
        ''' table.DataSet is read without a check, so the source must belong to a dataset, otherwise
        ''' a NullReferenceException is thrown.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            ' Case sensitivity, locale and namespace are copied only where the source differs from
            ' its own dataset. When they match, the new table keeps taking the value from
            ' whichever dataset it is added to.
            If (Not (table.CaseSensitive = table.DataSet.CaseSensitive)) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their names through ToString, so two culture objects with
            ' the same name count as equal and nothing is copied.
            If (Not (table.Locale.ToString = table.DataSet.Locale.ToString)) Then
                Me.Locale = table.Locale
            End If
            If (Not (table.Namespace = table.DataSet.Namespace)) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix, minimum capacity and display expression are copied in all cases, even when
            ' they equal the defaults.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Counts every row in the collection, including rows marked Deleted that AcceptChanges has
        ''' not yet removed. Browsable(False) keeps the count out of property grids.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes Rows by position and casts to the typed row. An index outside 0 to Count minus 1
        ''' makes the row collection throw. The cast holds because NewRowFromBuilder creates only
        ''' qQuoteRow instances.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteRow
            Get
                Return CType(Me.Rows(index), qQuoteRow)
            End Get
        End Property

        ''' <summary>
        ''' Typed counterparts of the base RowChanged, RowChanging, RowDeleted and RowDeleting
        ''' events. The On overrides at the end of this class raise them, each right after the
        ''' matching base event.
        ''' </summary>
        Public Event qQuoteRowChanged As qQuoteRowChangeEventHandler

        Public Event qQuoteRowChanging As qQuoteRowChangeEventHandler

        Public Event qQuoteRowDeleted As qQuoteRowChangeEventHandler

        Public Event qQuoteRowDeleting As qQuoteRowChangeEventHandler

        ''' <summary>
        ''' Walks the same collection that Count counts, so rows still pending deletion are
        ''' included. Reading a typed property on such a row throws.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The base produces a copy of this table. InitVars then re-reads each column field by
        ''' name, so the copy's typed accessors use the copy's own columns and not this table's.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function Clone() As DataTable
            Dim cln As qQuoteDataTable = CType(MyBase.Clone, qQuoteDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Appends a row made by NewqQuoteRow. Rows.Add throws if the row already belongs to a
        ''' table or breaks a constraint. For a successful add it raises the changing and changed
        ''' events with action Add.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub AddqQuoteRow(ByVal row As qQuoteRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow builds a detached row through NewRowFromBuilder. Each column starts at DBNull
        ''' because each DefaultValue is DBNull, and the row becomes part of the table only when
        ''' passed to AddqQuoteRow.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function NewqQuoteRow() As qQuoteRow
            Dim row As qQuoteRow = CType(Me.NewRow, qQuoteRow)
            Return row
        End Function

        ''' <summary>
        ''' Decides the type of every row this table holds. Each cast to qQuoteRow elsewhere in the
        ''' class relies on this override.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qQuoteRow(builder)
        End Function

        ''' <summary>
        ''' Reports qQuoteRow as the row type, so the base can create typed row arrays for this
        ''' table.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qQuoteRow)
        End Function

        ''' <summary>
        ''' Rows.Remove deletes the row and accepts that deletion at once. The row leaves the
        ''' collection without ever being in the Deleted state, so later change tracking has no
        ''' record of it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub RemoveqQuoteRow(ByVal row As qQuoteRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for a schema set. It adds the whole dataset schema to xs, then
        ''' returns a type built from two lax wildcards and two fixed attributes. The first wildcard
        ''' allows zero or more elements from the XML Schema namespace, that is, an inline schema.
        ''' The second requires one element from the diffgram namespace. The attributes fix the
        ''' dataset namespace and the table class name.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            ' A fresh dataset supplies the namespace and the schema, so the result does not depend
            ' on any live instance.
            Dim ds As vwQuoteDataSet = New vwQuoteDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue serves as the unbounded upper limit on occurrences.
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates a matching element when a schema for it is known and
            ' otherwise lets it through unchecked.
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' MinOccurs 1 makes the diffgram element mandatory, unlike the optional inline schema
            ' before it.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            ' FixedValue pins the attribute to the dataset namespace set by InitClassBase, so a
            ' document declaring another namespace does not validate against this type.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "qQuoteDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores the columns and rows from info, but InitClass does not run on this
        ''' path. InitVars therefore fills the column fields by name; without it, every typed row
        ''' accessor would receive Nothing as its column.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Each Column property returns the cached field, so it is Nothing until InitClass or
        ''' InitVars has run. qQuoteRow passes these references to the row indexer for every get and
        ''' set.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteIDColumn() As DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteNoColumn() As DataColumn
            Get
                Return Me.columnQuoteNo
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteDateTimeColumn() As DataColumn
            Get
                Return Me.columnQuoteDateTime
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteEstConversionDateColumn() As DataColumn
            Get
                Return Me.columnQuoteEstConversionDate
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteEstSuccessRateColumn() As DataColumn
            Get
                Return Me.columnQuoteEstSuccessRate
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteActConversionDateColumn() As DataColumn
            Get
                Return Me.columnQuoteActConversionDate
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property qQuoteCustomerCompanyCompanyNameColumn() As DataColumn
            Get
                Return Me.columnqQuoteCustomerCompanyCompanyName
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property qCustomerContactContactFirstNameColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactFirstName
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property qCustomerContactContactLastNameColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactLastName
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteDescriptionColumn() As DataColumn
            Get
                Return Me.columnQuoteDescription
            End Get
        End Property

        ''' <summary>
        ''' Returned as a plain DataColumn, so callers can read its DataType of Decimal and its
        ''' extended properties directly.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteTotalValueColumn() As DataColumn
            Get
                Return Me.columnQuoteTotalValue
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property StageDescriptionColumn() As DataColumn
            Get
                Return Me.columnStageDescription
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteMessageColumn() As DataColumn
            Get
                Return Me.columnQuoteMessage
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteColourLetterHeadColumn() As DataColumn
            Get
                Return Me.columnQuoteColourLetterHead
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuotePrintTermsConditionsColumn() As DataColumn
            Get
                Return Me.columnQuotePrintTermsConditions
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteIsVerbalColumn() As DataColumn
            Get
                Return Me.columnQuoteIsVerbal
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteGSTColumn() As DataColumn
            Get
                Return Me.columnQuoteGST
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteFreightColumn() As DataColumn
            Get
                Return Me.columnQuoteFreight
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteProfIndemnityColumn() As DataColumn
            Get
                Return Me.columnQuoteProfIndemnity
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteCurrencyVariationColumn() As DataColumn
            Get
                Return Me.columnQuoteCurrencyVariation
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property PaymentDescriptionColumn() As DataColumn
            Get
                Return Me.columnPaymentDescription
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property ReferralDescriptionColumn() As DataColumn
            Get
                Return Me.columnReferralDescription
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteLostToColumn() As DataColumn
            Get
                Return Me.columnQuoteLostTo
            End Get
        End Property

        ''' <summary>
        ''' The three ID columns exposed from here on hold Long values, and each starts as DBNull in
        ''' a new row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property qQuoteCustomerCompanyCompanyIDColumn() As DataColumn
            Get
                Return Me.columnqQuoteCustomerCompanyCompanyID
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property qCustomerContactContactIDColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactID
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property qEmployeeContactContactIDColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactID
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property QuoteIsActiveColumn() As DataColumn
            Get
                Return Me.columnQuoteIsActive
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property TradingNameDescriptionColumn() As DataColumn
            Get
                Return Me.columnTradingNameDescription
            End Get
        End Property

        ''' <summary>
        ''' Creates, fills and appends a row in one call. The values go into ItemArray by position,
        ''' so this list must follow exactly the order in which InitClass adds the columns. For
        ''' example, position 10 (counting from 0) is the total value and position 23 the customer
        ''' company ID. Every date and numeric parameter is a non-nullable value type, so this
        ''' overload gives those columns real values; null them afterwards with the Set...Null
        ''' methods.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function AddqQuoteRow(ByVal quoteID As Long, ByVal quoteNo As String, ByVal quoteDateTime As Date, ByVal quoteEstConversionDate As Date, ByVal quoteEstSuccessRate As Short, ByVal quoteActConversionDate As Date, ByVal qQuoteCustomerCompanyCompanyName As String, ByVal qCustomerContactContactFirstName As String, ByVal qCustomerContactContactLastName As String, ByVal quoteDescription As String, ByVal quoteTotalValue As Decimal, ByVal stageDescription As String, ByVal quoteMessage As String, ByVal quoteColourLetterHead As Boolean, ByVal quotePrintTermsConditions As Boolean, ByVal quoteIsVerbal As Boolean, ByVal quoteGST As Decimal, ByVal quoteFreight As Decimal, ByVal quoteProfIndemnity As String, ByVal quoteCurrencyVariation As String, ByVal paymentDescription As String, ByVal referralDescription As String, ByVal quoteLostTo As String, ByVal qQuoteCustomerCompanyCompanyID As Long, ByVal qCustomerContactContactID As Long, ByVal qEmployeeContactContactID As Long, ByVal quoteIsActive As Boolean, ByVal tradingNameDescription As String) As qQuoteRow
            ' The row is created detached, so filling ItemArray raises no table events. The events
            ' come with the Add below.
            Dim row As qQuoteRow = CType(Me.NewRow, qQuoteRow)
            Dim columnValuesArray() As Object = New Object() {quoteID, quoteNo, quoteDateTime, quoteEstConversionDate, quoteEstSuccessRate, quoteActConversionDate, qQuoteCustomerCompanyCompanyName, qCustomerContactContactFirstName, qCustomerContactContactLastName, quoteDescription, quoteTotalValue, stageDescription, quoteMessage, quoteColourLetterHead, quotePrintTermsConditions, quoteIsVerbal, quoteGST, quoteFreight, quoteProfIndemnity, quoteCurrencyVariation, paymentDescription, referralDescription, quoteLostTo, qQuoteCustomerCompanyCompanyID, qCustomerContactContactID, qEmployeeContactContactID, quoteIsActive, tradingNameDescription}
            ' Each value is converted to its column's DataType. A value that cannot be converted,
            ' or a string longer than a column's MaxLength, is rejected with an exception before
            ' the row is returned.
            row.ItemArray = columnValuesArray
            Me.Rows.Add(row)
            Return row
        End Function

        ''' <summary>
        ''' Looks up every column by name and stores it in its field. A missing name leaves that
        ''' field Nothing instead of throwing, and the matching typed row property then fails. A
        ''' column renamed in InitClass therefore needs the same name here.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub InitVars()
            Me.columnQuoteID = Me.Columns("QuoteID")
            Me.columnQuoteNo = Me.Columns("QuoteNo")
            Me.columnQuoteDateTime = Me.Columns("QuoteDateTime")
            Me.columnQuoteEstConversionDate = Me.Columns("QuoteEstConversionDate")
            Me.columnQuoteEstSuccessRate = Me.Columns("QuoteEstSuccessRate")
            Me.columnQuoteActConversionDate = Me.Columns("QuoteActConversionDate")
            Me.columnqQuoteCustomerCompanyCompanyName = Me.Columns("qQuoteCustomerCompanyCompanyName")
            Me.columnqCustomerContactContactFirstName = Me.Columns("qCustomerContactContactFirstName")
            Me.columnqCustomerContactContactLastName = Me.Columns("qCustomerContactContactLastName")
            Me.columnQuoteDescription = Me.Columns("QuoteDescription")
            Me.columnQuoteTotalValue = Me.Columns("QuoteTotalValue")
            Me.columnStageDescription = Me.Columns("StageDescription")
            Me.columnQuoteMessage = Me.Columns("QuoteMessage")
            Me.columnQuoteColourLetterHead = Me.Columns("QuoteColourLetterHead")
            Me.columnQuotePrintTermsConditions = Me.Columns("QuotePrintTermsConditions")
            Me.columnQuoteIsVerbal = Me.Columns("QuoteIsVerbal")
            Me.columnQuoteGST = Me.Columns("QuoteGST")
            Me.columnQuoteFreight = Me.Columns("QuoteFreight")
            Me.columnQuoteProfIndemnity = Me.Columns("QuoteProfIndemnity")
            Me.columnQuoteCurrencyVariation = Me.Columns("QuoteCurrencyVariation")
            Me.columnPaymentDescription = Me.Columns("PaymentDescription")
            Me.columnReferralDescription = Me.Columns("ReferralDescription")
            Me.columnQuoteLostTo = Me.Columns("QuoteLostTo")
            Me.columnqQuoteCustomerCompanyCompanyID = Me.Columns("qQuoteCustomerCompanyCompanyID")
            Me.columnqCustomerContactContactID = Me.Columns("qCustomerContactContactID")
            Me.columnqEmployeeContactContactID = Me.Columns("qEmployeeContactContactID")
            Me.columnQuoteIsActive = Me.Columns("QuoteIsActive")
            Me.columnTradingNameDescription = Me.Columns("TradingNameDescription")
        End Sub

        ''' <summary>
        ''' Creates the 28 columns in the order the ItemArray overload of AddqQuoteRow relies on,
        ''' each with a caption, a DBNull default and string metadata in ExtendedProperties. Only
        ''' DataType, MaxLength and DefaultValue constrain the data. Entries such as AllowDBNulls,
        ''' ReadOnly or AutoNumber are stored text and are not applied, so each column accepts
        ''' DBNull and assignments. The method is public, but a second call throws on the duplicate
        ''' column names.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub InitClass()
            ' The empty string is the expression argument, so the column stores values rather than
            ' computing them. MappingType.Element writes each value as a child element when the
            ' table is serialized to XML.
            Me.columnQuoteID = New DataColumn("QuoteID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnQuoteID.Caption = "Quote ID"
            ' AutoIncrement is not set, so the table numbers no rows itself. The AutoNumber entry
            ' below is metadata only, and a new row has no ID until one is assigned.
            Me.columnQuoteID.DefaultValue = DBNull.Value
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
            ' Length and Decimals are text for other readers. The column itself is a 64-bit Long
            ' with no digit limit.
            Me.columnQuoteID.ExtendedProperties.Add("Length", "12")
            Me.columnQuoteID.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnQuoteID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnQuoteID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteID.ExtendedProperties.Add("Deklarit.InternalName", "QuoteID")
            Me.Columns.Add(Me.columnQuoteID)
            Me.columnQuoteNo = New DataColumn("QuoteNo", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteNo.Caption = "Quote No"
            ' The table enforces MaxLength 50: assigning a longer string to this column throws.
            ' Most text columns set 50 or 250 to match their Length entries; the description and
            ' message columns below set none.
            Me.columnQuoteNo.MaxLength = 50
            Me.columnQuoteNo.DefaultValue = DBNull.Value
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteNo.ExtendedProperties.Add("Description", "Quote No")
            Me.columnQuoteNo.ExtendedProperties.Add("Length", "50")
            Me.columnQuoteNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.InternalName", "QuoteNo")
            Me.Columns.Add(Me.columnQuoteNo)
            ' Date columns hold a DateTime. The Length 7 and Decimals 5 entries are metadata and
            ' do not limit the stored precision.
            Me.columnQuoteDateTime = New DataColumn("QuoteDateTime", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnQuoteDateTime.Caption = "Quote Date Time"
            Me.columnQuoteDateTime.DefaultValue = DBNull.Value
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteDateTime.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteDateTime.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteDateTime.ExtendedProperties.Add("DeklaritType", "dtime")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Description", "Quote Date Time")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Length", "7")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Decimals", "5")
            Me.columnQuoteDateTime.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteDateTime.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.InternalName", "QuoteDateTime")
            Me.Columns.Add(Me.columnQuoteDateTime)
            Me.columnQuoteEstConversionDate = New DataColumn("QuoteEstConversionDate", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnQuoteEstConversionDate.Caption = "Quote Est Conversion Date"
            Me.columnQuoteEstConversionDate.DefaultValue = DBNull.Value
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("DeklaritType", "dtime")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Description", "Quote Est Conversion Date")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Length", "7")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Decimals", "5")
            ' This entry marks the estimated date as nullable, as the actual conversion date is
            ' marked below. Inside the table, each date column accepts DBNull either way.
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.InternalName", "QuoteEstConversionDate")
            Me.Columns.Add(Me.columnQuoteEstConversionDate)
            ' Stored as a 16-bit Short, so values from -32768 to 32767 fit. The Length 3 entry
            ' does not restrict this range.
            Me.columnQuoteEstSuccessRate = New DataColumn("QuoteEstSuccessRate", GetType(Short), "", System.Data.MappingType.Element)
            Me.columnQuoteEstSuccessRate.Caption = "Quote Est Success Rate"
            Me.columnQuoteEstSuccessRate.DefaultValue = DBNull.Value
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Description", "Quote Est Success Rate")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Length", "3")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.InternalName", "QuoteEstSuccessRate")
            Me.Columns.Add(Me.columnQuoteEstSuccessRate)
            Me.columnQuoteActConversionDate = New DataColumn("QuoteActConversionDate", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnQuoteActConversionDate.Caption = "Quote Act Conversion Date"
            Me.columnQuoteActConversionDate.DefaultValue = DBNull.Value
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("DeklaritType", "dtime")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Description", "Quote Act Conversion Date")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Length", "7")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Decimals", "5")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.InternalName", "QuoteActConversionDate")
            Me.Columns.Add(Me.columnQuoteActConversionDate)
            ' The caption and the description give a shorter label than the column name. SuperType
            ' and SubtypeGroup tie this column to the customer company ID column further down,
            ' which carries the same subtype group.
            Me.columnqQuoteCustomerCompanyCompanyName = New DataColumn("qQuoteCustomerCompanyCompanyName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqQuoteCustomerCompanyCompanyName.Caption = "Company Name"
            Me.columnqQuoteCustomerCompanyCompanyName.MaxLength = 50
            Me.columnqQuoteCustomerCompanyCompanyName.DefaultValue = DBNull.Value
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("SuperType", "CompanyName")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("SubtypeGroup", "qQuoteCustomerCompany")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("IsKey", "false")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Description", "Company Name")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Length", "50")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Decimals", "0")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.InternalName", "qQuoteCustomerCompanyCompanyName")
            Me.Columns.Add(Me.columnqQuoteCustomerCompanyCompanyName)
            ' The contact first and last name columns share a subtype group with the customer
            ' contact ID column further down.
            Me.columnqCustomerContactContactFirstName = New DataColumn("qCustomerContactContactFirstName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactFirstName.Caption = "Contact First Name"
            Me.columnqCustomerContactContactFirstName.MaxLength = 50
            Me.columnqCustomerContactContactFirstName.DefaultValue = DBNull.Value
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("SuperType", "ContactFirstName")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Description", "Contact First Name")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Length", "50")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Decimals", "0")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactFirstName")
            Me.Columns.Add(Me.columnqCustomerContactContactFirstName)
            Me.columnqCustomerContactContactLastName = New DataColumn("qCustomerContactContactLastName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactLastName.Caption = "Contact Last Name"
            Me.columnqCustomerContactContactLastName.MaxLength = 50
            Me.columnqCustomerContactContactLastName.DefaultValue = DBNull.Value
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("SuperType", "ContactLastName")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Description", "Contact Last Name")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Length", "50")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Decimals", "0")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactLastName")
            Me.Columns.Add(Me.columnqCustomerContactContactLastName)
            ' No MaxLength is set, so the table takes text of any length here despite the Length
            ' 500 entry. The message column below is the same, with an entry of 1000.
            Me.columnQuoteDescription = New DataColumn("QuoteDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteDescription.Caption = "Quote Description"
            Me.columnQuoteDescription.DefaultValue = DBNull.Value
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteDescription.ExtendedProperties.Add("Description", "Quote Description")
            Me.columnQuoteDescription.ExtendedProperties.Add("Length", "500")
            Me.columnQuoteDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.InternalName", "QuoteDescription")
            Me.Columns.Add(Me.columnQuoteDescription)
            ' A Decimal column whose metadata type tag reads int and records two decimals. Decimal
            ' storage keeps fractional amounts exactly, e.g. 1234.56 stays 1234.56. Its metadata
            ' has no IsInReader entry.
            Me.columnQuoteTotalValue = New DataColumn("QuoteTotalValue", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteTotalValue.Caption = "Quote Total Value"
            Me.columnQuoteTotalValue.DefaultValue = DBNull.Value
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Description", "Quote Total Value")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Length", "8")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.InternalName", "QuoteTotalValue")
            Me.Columns.Add(Me.columnQuoteTotalValue)
            Me.columnStageDescription = New DataColumn("StageDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnStageDescription.Caption = "Stage Description"
            Me.columnStageDescription.MaxLength = 50
            Me.columnStageDescription.DefaultValue = DBNull.Value
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnStageDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnStageDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnStageDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnStageDescription.ExtendedProperties.Add("Description", "Stage Description")
            Me.columnStageDescription.ExtendedProperties.Add("Length", "50")
            Me.columnStageDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnStageDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnStageDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.InternalName", "StageDescription")
            Me.Columns.Add(Me.columnStageDescription)
            ' Like the description column, the message column has no MaxLength, so long text is
            ' stored whole.
            Me.columnQuoteMessage = New DataColumn("QuoteMessage", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteMessage.Caption = "Quote Message"
            Me.columnQuoteMessage.DefaultValue = DBNull.Value
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteMessage.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMessage.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteMessage.ExtendedProperties.Add("Description", "Quote Message")
            Me.columnQuoteMessage.ExtendedProperties.Add("Length", "1000")
            Me.columnQuoteMessage.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteMessage.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMessage")
            Me.Columns.Add(Me.columnQuoteMessage)
            ' Boolean columns still default to DBNull, so a new row's flag is neither True nor
            ' False until it is set, and the typed getter throws until then.
            Me.columnQuoteColourLetterHead = New DataColumn("QuoteColourLetterHead", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteColourLetterHead.Caption = "Quote Colour Letter Head"
            Me.columnQuoteColourLetterHead.DefaultValue = DBNull.Value
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Description", "Quote Colour Letter Head")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Length", "1")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.InternalName", "QuoteColourLetterHead")
            Me.Columns.Add(Me.columnQuoteColourLetterHead)
            Me.columnQuotePrintTermsConditions = New DataColumn("QuotePrintTermsConditions", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnQuotePrintTermsConditions.Caption = "Quote Print Terms Conditions"
            Me.columnQuotePrintTermsConditions.DefaultValue = DBNull.Value
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Description", "Quote Print Terms Conditions")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Length", "1")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.InternalName", "QuotePrintTermsConditions")
            Me.Columns.Add(Me.columnQuotePrintTermsConditions)
            Me.columnQuoteIsVerbal = New DataColumn("QuoteIsVerbal", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteIsVerbal.Caption = "Quote Is Verbal"
            Me.columnQuoteIsVerbal.DefaultValue = DBNull.Value
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Description", "Quote Is Verbal")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Length", "1")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.InternalName", "QuoteIsVerbal")
            Me.Columns.Add(Me.columnQuoteIsVerbal)
            ' GST and freight follow the total value's pattern: Decimal storage, with two decimals
            ' recorded only as metadata.
            Me.columnQuoteGST = New DataColumn("QuoteGST", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteGST.Caption = "Quote GST"
            Me.columnQuoteGST.DefaultValue = DBNull.Value
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteGST.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteGST.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteGST.ExtendedProperties.Add("Description", "Quote GST")
            Me.columnQuoteGST.ExtendedProperties.Add("Length", "8")
            Me.columnQuoteGST.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteGST.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.InternalName", "QuoteGST")
            Me.Columns.Add(Me.columnQuoteGST)
            Me.columnQuoteFreight = New DataColumn("QuoteFreight", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteFreight.Caption = "Quote Freight"
            Me.columnQuoteFreight.DefaultValue = DBNull.Value
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteFreight.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteFreight.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteFreight.ExtendedProperties.Add("Description", "Quote Freight")
            Me.columnQuoteFreight.ExtendedProperties.Add("Length", "8")
            Me.columnQuoteFreight.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteFreight.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.InternalName", "QuoteFreight")
            Me.Columns.Add(Me.columnQuoteFreight)
            ' The professional indemnity, currency variation, payment and lost-to text columns
            ' each enforce MaxLength 250.
            Me.columnQuoteProfIndemnity = New DataColumn("QuoteProfIndemnity", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteProfIndemnity.Caption = "Quote Prof Indemnity"
            Me.columnQuoteProfIndemnity.MaxLength = 250
            Me.columnQuoteProfIndemnity.DefaultValue = DBNull.Value
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Description", "Quote Prof Indemnity")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.InternalName", "QuoteProfIndemnity")
            Me.Columns.Add(Me.columnQuoteProfIndemnity)
            Me.columnQuoteCurrencyVariation = New DataColumn("QuoteCurrencyVariation", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteCurrencyVariation.Caption = "Quote Currency Variation"
            Me.columnQuoteCurrencyVariation.MaxLength = 250
            Me.columnQuoteCurrencyVariation.DefaultValue = DBNull.Value
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Description", "Quote Currency Variation")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.InternalName", "QuoteCurrencyVariation")
            Me.Columns.Add(Me.columnQuoteCurrencyVariation)
            Me.columnPaymentDescription = New DataColumn("PaymentDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnPaymentDescription.Caption = "Payment Description"
            Me.columnPaymentDescription.MaxLength = 250
            Me.columnPaymentDescription.DefaultValue = DBNull.Value
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPaymentDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnPaymentDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPaymentDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPaymentDescription.ExtendedProperties.Add("Description", "Payment Description")
            Me.columnPaymentDescription.ExtendedProperties.Add("Length", "250")
            Me.columnPaymentDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnPaymentDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPaymentDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPaymentDescription.ExtendedProperties.Add("Deklarit.InternalName", "PaymentDescription")
            Me.Columns.Add(Me.columnPaymentDescription)
            Me.columnReferralDescription = New DataColumn("ReferralDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnReferralDescription.Caption = "Referral Description"
            Me.columnReferralDescription.MaxLength = 50
            Me.columnReferralDescription.DefaultValue = DBNull.Value
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnReferralDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnReferralDescription.ExtendedProperties.Add("Description", "Referral Description")
            Me.columnReferralDescription.ExtendedProperties.Add("Length", "50")
            Me.columnReferralDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnReferralDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnReferralDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.InternalName", "ReferralDescription")
            Me.Columns.Add(Me.columnReferralDescription)
            Me.columnQuoteLostTo = New DataColumn("QuoteLostTo", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteLostTo.Caption = "Quote Lost To"
            Me.columnQuoteLostTo.MaxLength = 250
            Me.columnQuoteLostTo.DefaultValue = DBNull.Value
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnQuoteLostTo.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteLostTo.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Description", "Quote Lost To")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteLostTo.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.InternalName", "QuoteLostTo")
            Me.Columns.Add(Me.columnQuoteLostTo)
            ' The caption reads Customer, while the description entry reads Customer ID. The two
            ' ID columns after it reuse the ContactID super type with different subtype groups,
            ' one for the customer contact and one for the employee contact.
            Me.columnqQuoteCustomerCompanyCompanyID = New DataColumn("qQuoteCustomerCompanyCompanyID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnqQuoteCustomerCompanyCompanyID.Caption = "Customer"
            Me.columnqQuoteCustomerCompanyCompanyID.DefaultValue = DBNull.Value
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("SuperType", "CompanyID")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("SubtypeGroup", "qQuoteCustomerCompany")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("IsKey", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Description", "Customer ID")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Length", "12")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Decimals", "0")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.InternalName", "qQuoteCustomerCompanyCompanyID")
            Me.Columns.Add(Me.columnqQuoteCustomerCompanyCompanyID)
            Me.columnqCustomerContactContactID = New DataColumn("qCustomerContactContactID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactID.Caption = "Customer Contact ID"
            Me.columnqCustomerContactContactID.DefaultValue = DBNull.Value
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("SuperType", "ContactID")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Description", "Customer Contact ID")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Length", "12")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Decimals", "0")
            ' IsDomainAttribute and DomainType give this column the same domain entries as
            ' QuoteID. In the table it is still a plain Long without auto-increment.
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactID")
            Me.Columns.Add(Me.columnqCustomerContactContactID)
            Me.columnqEmployeeContactContactID = New DataColumn("qEmployeeContactContactID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactID.Caption = "Employee Contact ID"
            Me.columnqEmployeeContactContactID.DefaultValue = DBNull.Value
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("SuperType", "ContactID")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("SubtypeGroup", "qEmployeeContact")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("IsKey", "false")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Description", "Employee Contact ID")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Length", "12")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Decimals", "0")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.InternalName", "qEmployeeContactContactID")
            Me.Columns.Add(Me.columnqEmployeeContactContactID)
            ' The last Boolean column, defaulting to DBNull like the other three flags.
            Me.columnQuoteIsActive = New DataColumn("QuoteIsActive", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteIsActive.Caption = "Quote Is Active"
            Me.columnQuoteIsActive.DefaultValue = DBNull.Value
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
            Me.Columns.Add(Me.columnQuoteIsActive)
            Me.columnTradingNameDescription = New DataColumn("TradingNameDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnTradingNameDescription.Caption = "Trading Name Description"
            Me.columnTradingNameDescription.MaxLength = 50
            Me.columnTradingNameDescription.DefaultValue = DBNull.Value
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnTradingNameDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnTradingNameDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnTradingNameDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Description", "Trading Name Description")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Length", "50")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnTradingNameDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnTradingNameDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTradingNameDescription.ExtendedProperties.Add("Deklarit.InternalName", "TradingNameDescription")
            Me.Columns.Add(Me.columnTradingNameDescription)
            ' Table-level metadata, added after all columns. Like the column entries, these are
            ' plain strings that nothing in this class reads.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwQuote")
            Me.ExtendedProperties.Add("Description", "qQuote")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' Calls the base first, so handlers on the untyped RowChanged event run before the typed
        ''' one. The test reads the hidden backing field VB creates for the event, so no event-args
        ''' object is built when nobody listens. The cast holds because every row of this table is a
        ''' qQuoteRow.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.qQuoteRowChangedEvent) Is Nothing) Then
                RaiseEvent qQuoteRowChanged(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Runs before a change takes effect. An exception thrown by an untyped or typed handler
        ''' here propagates out of the edit or add that caused it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.qQuoteRowChangingEvent) Is Nothing) Then
                RaiseEvent qQuoteRowChanging(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after deletion, when the row is in the Deleted state. Its current values are then
        ''' inaccessible, so calling a typed getter on e.Row throws.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.qQuoteRowDeletedEvent) Is Nothing) Then
                RaiseEvent qQuoteRowDeleted(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the deletion, while the row's values can still be read through the typed
        ''' properties.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.qQuoteRowDeletingEvent) Is Nothing) Then
                RaiseEvent qQuoteRowDeleting(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If

        End Sub

    End Class

    ''' <summary>
    ''' Typed row for the qQuote table. Each column gets a property plus IsNull and SetNull helpers,
    ''' all routed through the column fields of the owning table.
    ''' </summary>
    Public Class qQuoteRow
        Inherits DataRow

        ''' <summary>
        ''' Owning table, cast once at construction. The row reads column references from it on
        ''' every property access, so those references must already have been bound by InitClass or
        ''' InitVars.
        ''' </summary>
        Private tableqQuote As qQuoteDataTable

        ''' <summary>
        ''' Friend, so rows are created only through the table's NewRow path. By the time this runs,
        ''' the builder has already linked the row to its table.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqQuote = CType(Me.Table, qQuoteDataTable)
        End Sub

        ''' <summary>
        ''' Reads the current value and converts it with CType. DBNull cannot be converted, so the
        ''' InvalidCastException is rethrown as StrongTypingException, keeping the original as its
        ''' inner exception. Call IsQuoteIDNull first; for example, NewqQuoteRow().QuoteID throws
        ''' until an ID is assigned.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                ' For a row already in the table, this assignment raises the changing and changed
                ' events with action Change.
                Me(Me.tableqQuote.QuoteIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Tests the current value for DBNull without the exception the getter would throw.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteIDColumn)
        End Function

        ''' <summary>
        ''' System.Convert.DBNull is the same singleton as DBNull.Value. After this call, the getter
        ''' throws until a value is written again.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteIDNull()
            Me(Me.tableqQuote.QuoteIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String properties follow the same pattern. A DBNull value makes the conversion to String
        ''' fail and is reported as StrongTypingException, so an unset string comes back as neither
        ''' Nothing nor empty.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteNo() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' The column's MaxLength of 50 applies, so a longer string throws on assignment.
                Me(Me.tableqQuote.QuoteNoColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteNoNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteNoColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteNoNull()
            Me(Me.tableqQuote.QuoteNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A Date getter returns the stored DateTime unchanged. A row whose date was never set
        ''' throws rather than returning a default date.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteDateTime() As Date
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteDateTimeColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteDateTime because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.tableqQuote.QuoteDateTimeColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteDateTimeNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteDateTimeColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteDateTimeNull()
            Me(Me.tableqQuote.QuoteDateTimeColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteEstConversionDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteEstConversionDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteEstConversionDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                ' The estimated conversion date may be nulled again with
                ' SetQuoteEstConversionDateNull at any time.
                Me(Me.tableqQuote.QuoteEstConversionDateColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteEstConversionDateNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteEstConversionDateColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteEstConversionDateNull()
            Me(Me.tableqQuote.QuoteEstConversionDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Returns a Short, matching the column's DataType, so no widening or narrowing takes place
        ''' between row and property.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteEstSuccessRate() As Short
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteEstSuccessRateColumn), Short)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteEstSuccessRate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Short)
                ' The parameter is already a Short, so a caller's value outside -32768 to 32767
                ' fails in the caller's own conversion, before it reaches the row.
                Me(Me.tableqQuote.QuoteEstSuccessRateColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteEstSuccessRateNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteEstSuccessRateColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteEstSuccessRateNull()
            Me(Me.tableqQuote.QuoteEstSuccessRateColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteActConversionDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteActConversionDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteActConversionDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                ' Assigning a date here replaces any earlier DBNull set through
                ' SetQuoteActConversionDateNull.
                Me(Me.tableqQuote.QuoteActConversionDateColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteActConversionDateNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteActConversionDateColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteActConversionDateNull()
            Me(Me.tableqQuote.QuoteActConversionDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Holds at most 50 characters, per the column's MaxLength.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property qQuoteCustomerCompanyCompanyName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qQuoteCustomerCompanyCompanyName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsqQuoteCustomerCompanyCompanyNameNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetqQuoteCustomerCompanyCompanyNameNull()
            Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property qCustomerContactContactFirstName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactFirstNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactFirstName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' First and last contact names are separate columns, each limited to 50
                ' characters.
                Me(Me.tableqQuote.qCustomerContactContactFirstNameColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsqCustomerContactContactFirstNameNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactFirstNameColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetqCustomerContactContactFirstNameNull()
            Me(Me.tableqQuote.qCustomerContactContactFirstNameColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property qCustomerContactContactLastName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactLastNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactLastName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableqQuote.qCustomerContactContactLastNameColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsqCustomerContactContactLastNameNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactLastNameColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetqCustomerContactContactLastNameNull()
            Me(Me.tableqQuote.qCustomerContactContactLastNameColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' No MaxLength applies here, so the whole string is stored however long it is.
                Me(Me.tableqQuote.QuoteDescriptionColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteDescriptionColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteDescriptionNull()
            Me(Me.tableqQuote.QuoteDescriptionColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal round-trips exactly; for example, setting 1234.56 reads back 1234.56.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteTotalValue() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteTotalValueColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteTotalValue because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableqQuote.QuoteTotalValueColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteTotalValueNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteTotalValueColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteTotalValueNull()
            Me(Me.tableqQuote.QuoteTotalValueColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property StageDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.StageDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StageDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Stage text is limited to 50 characters by the column.
                Me(Me.tableqQuote.StageDescriptionColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsStageDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.StageDescriptionColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetStageDescriptionNull()
            Me(Me.tableqQuote.StageDescriptionColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteMessage() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteMessageColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteMessage because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' No MaxLength applies to the message column, so long text is kept whole.
                Me(Me.tableqQuote.QuoteMessageColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteMessageNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteMessageColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteMessageNull()
            Me(Me.tableqQuote.QuoteMessageColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A new row holds DBNull, so reading this flag before it is set throws instead of
        ''' returning False.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteColourLetterHead() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteColourLetterHeadColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteColourLetterHead because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableqQuote.QuoteColourLetterHeadColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteColourLetterHeadNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteColourLetterHeadColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteColourLetterHeadNull()
            Me(Me.tableqQuote.QuoteColourLetterHeadColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuotePrintTermsConditions() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuotePrintTermsConditionsColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuotePrintTermsConditions because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                ' Assigning True or False replaces the DBNull default, after which the getter
                ' returns normally.
                Me(Me.tableqQuote.QuotePrintTermsConditionsColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuotePrintTermsConditionsNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuotePrintTermsConditionsColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuotePrintTermsConditionsNull()
            Me(Me.tableqQuote.QuotePrintTermsConditionsColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteIsVerbal() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteIsVerbalColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteIsVerbal because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                ' Same Boolean pattern as the other flags; the value is stored exactly as given.
                Me(Me.tableqQuote.QuoteIsVerbalColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteIsVerbalNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteIsVerbalColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteIsVerbalNull()
            Me(Me.tableqQuote.QuoteIsVerbalColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteGST() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteGSTColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteGST because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                ' GST is stored as given and is not derived from the total value anywhere in this
                ' class.
                Me(Me.tableqQuote.QuoteGSTColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteGSTNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteGSTColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteGSTNull()
            Me(Me.tableqQuote.QuoteGSTColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteFreight() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteFreightColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFreight because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                ' Freight is stored independently of GST and the total value; nothing here adds
                ' them together.
                Me(Me.tableqQuote.QuoteFreightColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteFreightNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteFreightColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteFreightNull()
            Me(Me.tableqQuote.QuoteFreightColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteProfIndemnity() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteProfIndemnityColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteProfIndemnity because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Limited to 250 characters by the column.
                Me(Me.tableqQuote.QuoteProfIndemnityColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteProfIndemnityNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteProfIndemnityColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteProfIndemnityNull()
            Me(Me.tableqQuote.QuoteProfIndemnityColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteCurrencyVariation() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteCurrencyVariationColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteCurrencyVariation because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Limited to 250 characters by the column.
                Me(Me.tableqQuote.QuoteCurrencyVariationColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteCurrencyVariationNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteCurrencyVariationColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteCurrencyVariationNull()
            Me(Me.tableqQuote.QuoteCurrencyVariationColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property PaymentDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.PaymentDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PaymentDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Limited to 250 characters by the column.
                Me(Me.tableqQuote.PaymentDescriptionColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsPaymentDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.PaymentDescriptionColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetPaymentDescriptionNull()
            Me(Me.tableqQuote.PaymentDescriptionColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property ReferralDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.ReferralDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ReferralDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Limited to 50 characters, shorter than the payment description.
                Me(Me.tableqQuote.ReferralDescriptionColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsReferralDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.ReferralDescriptionColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetReferralDescriptionNull()
            Me(Me.tableqQuote.ReferralDescriptionColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteLostTo() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteLostToColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteLostTo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Limited to 250 characters by the column.
                Me(Me.tableqQuote.QuoteLostToColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteLostToNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteLostToColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteLostToNull()
            Me(Me.tableqQuote.QuoteLostToColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The metadata marks this ID as not nullable, but the column still accepts DBNull, as
        ''' SetqQuoteCustomerCompanyCompanyIDNull shows, and the getter then throws.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property qQuoteCustomerCompanyCompanyID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qQuoteCustomerCompanyCompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsqQuoteCustomerCompanyCompanyIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetqQuoteCustomerCompanyCompanyIDNull()
            Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property qCustomerContactContactID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                ' Stored as a Long with no check against any contact record; nothing in this class
                ' looks IDs up.
                Me(Me.tableqQuote.qCustomerContactContactIDColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsqCustomerContactContactIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactIDColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetqCustomerContactContactIDNull()
            Me(Me.tableqQuote.qCustomerContactContactIDColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property qEmployeeContactContactID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qEmployeeContactContactIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                ' The employee contact ID is independent of the customer contact ID, even though
                ' both columns share the ContactID super type in their metadata.
                Me(Me.tableqQuote.qEmployeeContactContactIDColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsqEmployeeContactContactIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qEmployeeContactContactIDColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetqEmployeeContactContactIDNull()
            Me(Me.tableqQuote.qEmployeeContactContactIDColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property QuoteIsActive() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                ' Writing False keeps the row in the table; this flag only changes the stored
                ' value.
                Me(Me.tableqQuote.QuoteIsActiveColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsQuoteIsActiveNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteIsActiveColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetQuoteIsActiveNull()
            Me(Me.tableqQuote.QuoteIsActiveColumn) = System.Convert.DBNull
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property TradingNameDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.TradingNameDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TradingNameDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Limited to 50 characters by the column.
                Me(Me.tableqQuote.TradingNameDescriptionColumn) = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function IsTradingNameDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.TradingNameDescriptionColumn)
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub SetTradingNameDescriptionNull()
            Me(Me.tableqQuote.TradingNameDescriptionColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Immutable carrier for the row and action passed to the four typed events. Both values are
    ''' fixed in the constructor and can only be read afterwards.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class qQuoteRowChangeEvent
        Inherits EventArgs

        Private eventRow As qQuoteRow
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores the arguments as given, with no check for a Nothing row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New(ByVal row As qQuoteRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Row() As qQuoteRow
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' The action reported by the base event, for example Add for a newly added row, Change for
        ''' an edited value, and Delete for both deletion events.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
