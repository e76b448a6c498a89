' Holds query results as a typed DataSet with one table, "qQuote", whose rows have an Int64
' QuoteID and a DateTime QuoteDateTime. The constructor builds the schema through InitClass and
' InitClassBase, and the table's InitClass creates the columns. The dataset caches its table, and
' the table caches its columns, in fields that InitVars re-reads by name after cloning,
' deserialization or removal of a table. Row accessors read through those cached column fields, so
' every path that rebuilds the schema must end with InitVars before rows are used. Two paths
' rebuild the schema from XML: ReadXmlSerializable and the serialization constructor.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.IO

<Serializable()> _
Public Class vwQuoteGetQuoteIDDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the "qQuote" table, set by InitClassBase and refreshed by InitVars; it
    ''' is Nothing when Tables holds no table of that name.
    ''' </summary>
    Private tableqQuote As qQuoteDataTable

    ''' <summary>
    ''' Backs the overridden SchemaSerializationMode property; it starts at IncludeSchema and Clone
    ''' copies it to the new instance.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = _
        SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Returns the cached field rather than looking up Tables, so it reflects the last InitVars
    ''' call and can be Nothing after the table is removed.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility( _
        System.ComponentModel.DesignerSerializationVisibility.Content)> Public ReadOnly Property qQuote() As qQuoteDataTable
        Get
            Return Me.tableqQuote
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build. The handlers are attached only after the
    ''' table exists, and SchemaChanged reacts to removals alone, so adding tables never refreshes
    ''' the cache.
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
    ''' Kept in this class's own field, so Clone has to copy it explicitly.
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
    ''' Shadowed only to hide the collection from designer serialization; it returns the base
    ''' collection unchanged.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Shadowed for the same designer reason as Tables; it returns the base relations unchanged.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base property; the attribute only tells designers that True
    ''' is the default.
    ''' </summary>
    <DefaultValue(True)> _
    Public Overloads Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the table schema through InitClassBase, without the extended properties that
    ''' InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' After the base clone, InitVars re-reads the table and column fields by name so they point at
    ''' the clone's own objects and not at this instance's objects.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwQuoteGetQuoteIDDataSet = CType(MyBase.Clone, vwQuoteGetQuoteIDDataSet)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps designers from writing the tables out, because the constructor already
    ''' creates them.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns False for the same reason as ShouldSerializeTables.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Returns False so designers skip the qQuote property as well.
    ''' </summary>
    Private Function ShouldSerializeqQuote() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' With an embedded schema, the method clears this instance and reads into a plain DataSet. It
    ''' then wraps "qQuote" in a typed table, copies the dataset-level settings and merges the plain
    ''' data in. Without an embedded schema, it reads into the existing typed schema directly.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' The typed copy constructor copies only table-level settings, not columns. The Merge
            ' below with MissingSchemaAction.Add supplies the columns and rows. If the XML has no
            ' "qQuote" table, none is added and InitVars leaves the table field as Nothing.
            If (Not (ds.Tables("qQuote")) Is Nothing) Then
                MyBase.Tables.Add(New qQuoteDataTable(ds.Tables("qQuote")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge must come after the typed table is added, so that rows land in qQuoteDataTable
            ' and become qQuoteRow objects. InitVars then binds the columns that Merge created.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Only the extended properties are cleared; the existing tables and columns stay in
            ' place to receive the XML data.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Writes this schema to memory, then parses it back into an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As MemoryStream = New MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream so the reader starts at the schema's first byte rather than at the
        ' end, where the writer left it.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Casts the table found by name; a table named "qQuote" that is not a qQuoteDataTable would
    ''' make the cast throw. Passing False refreshes only the dataset's table field and leaves the
    ''' table's column fields as they are.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableqQuote = CType(MyBase.Tables("qQuote"), qQuoteDataTable)
        If (initTable = True) Then
            If (Not (Me.tableqQuote) Is Nothing) Then
                Me.tableqQuote.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a Remove action triggers a refresh. For example, removing "qQuote" from Tables sets the
    ''' cached field to Nothing, so the qQuote property stops returning a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this dataset's schema to the given set, then describes the dataset as a sequence with
    ''' one wildcard element limited to the dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As vwQuoteGetQuoteIDDataSet = New vwQuoteGetQuoteIDDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' False tells the base constructor not to build the schema, because this constructor builds it
    ''' from the serialized data itself.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' In binary form the base has already restored the typed table, and that table's own
        ' serialization constructor bound its columns. Only the dataset's field needs refreshing,
        ' hence InitVars(False).
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML form, the schema travels as a string stored under "XmlSchema".
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(String)))
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            ' Follows the same steps as ReadXmlSerializable's schema path, but reads only the
            ' schema here; the rows arrive later through GetSerializationData.
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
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
            ' With the schema excluded, the serialized schema is read straight into this instance.
            Me.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
        End If
        ' Loads the row data only after the schema is in place, so the values find their columns.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Adds descriptive metadata after the table exists. ExtendedProperties.Add throws on a
    ''' duplicate key, so this may run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "vwQuoteGetQuoteIDDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2111")
        Me.ExtendedProperties.Add("DataSetName", "vwQuoteGetQuoteIDDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwQuoteGetQuoteIDDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwQuoteGetQuoteID")
        Me.ExtendedProperties.Add("ObjectDescription", "vwQuoteGetQuoteID")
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

    ''' <summary>
    ''' Sets the name and namespace, then creates the typed table and registers it in Tables. Both
    ''' constructors and InitializeDerivedDataSet rely on this as the single place that builds the
    ''' table.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwQuoteGetQuoteIDDataSet"
        Me.Namespace = "http://www.tempuri.org/vwQuoteGetQuoteID"
        Me.tableqQuote = New qQuoteDataTable()
        Me.Tables.Add(Me.tableqQuote)
    End Sub

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Serializable()> _
    Public Class qQuoteDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Set by InitClass when the table is built, or found by name in InitVars; qQuoteRow reads
        ''' values through it.
        ''' </summary>
        Private columnQuoteID As System.Data.DataColumn

        ''' <summary>
        ''' Set and used the same way as columnQuoteID.
        ''' </summary>
        Private columnQuoteDateTime As System.Data.DataColumn

        ''' <summary>
        ''' The name is set before the columns are built, so the dataset's lookups by "qQuote" find
        ''' this table.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "qQuote"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a table that must belong to a DataSet, because
        ''' table.DataSet is dereferenced. CaseSensitive, Locale and Namespace are copied only when
        ''' they differ from the source's DataSet, so matching values stay inherited. For example,
        ''' Locale "en-US" on both sides is left unset. No columns or rows are copied.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)

            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (CType(IIf(table.Locale.ToString() = table.DataSet.Locale.ToString(), False, True), Boolean)) Then
                Me.Locale = table.Locale
            End If
            If (CType(IIf(table.Namespace = table.DataSet.Namespace, False, True), Boolean)) Then
                Me.Namespace = table.Namespace
            End If

            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub


        ''' <summary>
        ''' Counts every row in Rows, including rows marked deleted but not yet accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count


            End Get
        End Property



        ''' <summary>
        ''' Casts the row at that position; an index outside 0 to Count - 1 throws from the Rows
        ''' indexer.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteRow
            Get
                Return CType(Me.Rows(index), qQuoteRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each walk the table directly; items come back as Object, and the caller casts
        ''' them to qQuoteRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Re-binds the column fields to the clone's own columns; without this they would keep
        ''' pointing at this table's columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qQuoteDataTable = CType(MyBase.Clone, qQuoteDataTable)
            cln.InitVars()
            Return cln
        End Function


        ''' <summary>
        ''' The row must come from this table's NewqQuoteRow; Rows.Add rejects a row created by
        ''' another table.
        ''' </summary>
        Public Overloads Sub AddqQuoteRow(ByVal row As qQuoteRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast cannot fail. The row is detached
        ''' until it is passed to AddqQuoteRow.
        ''' </summary>
        Public Function NewqQuoteRow() As qQuoteRow
            Dim rowqQuoteRow As qQuoteRow = CType(Me.NewRow, qQuoteRow)


            Return rowqQuoteRow
        End Function

        ''' <summary>
        ''' Makes every row that this table creates a qQuoteRow, which the casts in Item,
        ''' NewqQuoteRow and the event overrides depend on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qQuoteRow(builder)
        End Function

        ''' <summary>
        ''' Reports qQuoteRow as the row type, consistent with NewRowFromBuilder.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qQuoteRow)
        End Function

        Public Sub RemoveqQuoteRow(ByVal row As qQuoteRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table as zero or more XML Schema elements followed by one required
        ''' diffgram element. Fixed attributes carry the dataset namespace and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As vwQuoteGetQuoteIDDataSet = New vwQuoteGetQuoteIDDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how the schema object model expresses an unbounded maximum.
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
            attribute2.FixedValue = "qQuoteDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns, and InitVars then binds the column fields by
        ''' name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property QuoteIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

        Public ReadOnly Property QuoteDateTimeColumn() As System.Data.DataColumn
            Get
                Return Me.columnQuoteDateTime
            End Get
        End Property


        Public Event qQuoteRowChanged As qQuoteRowChangeEventHandler

        Public Event qQuoteRowChanging As qQuoteRowChangeEventHandler

        Public Event qQuoteRowDeleted As qQuoteRowChangeEventHandler

        Public Event qQuoteRowDeleting As qQuoteRowChangeEventHandler


        ''' <summary>
        ''' The ItemArray order must match the column order that InitClass sets: QuoteID first, then
        ''' QuoteDateTime. For example, passing 42 and a date gives row.QuoteID = 42.
        ''' </summary>
        Public Overloads Function AddqQuoteRow(ByVal quoteID As System.Int64, ByVal quoteDateTime As Date) As qQuoteRow
            Dim rowqQuoteRow As qQuoteRow = CType(Me.NewRow, qQuoteRow)

            rowqQuoteRow.ItemArray = New Object() {quoteID, quoteDateTime}

            Me.Rows.Add(rowqQuoteRow)
            Return rowqQuoteRow
        End Function

        ''' <summary>
        ''' A missing column name leaves its field Nothing, and the row properties then fail on
        ''' access.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnQuoteID = MyBase.Columns("QuoteID")
            Me.columnQuoteDateTime = MyBase.Columns("QuoteDateTime")
        End Sub

        ''' <summary>
        ''' Columns default to DBNull, so a new row reads as null until it is assigned a value. The
        ''' ReadOnly, AllowDBNulls and AutoNumber entries are metadata only; the DataColumn's own
        ''' ReadOnly, AllowDBNull and AutoIncrement stay at their defaults. A second call would
        ''' throw, because the column names would already exist.
        ''' </summary>
        Public Sub InitClass()
            Me.columnQuoteID = New System.Data.DataColumn("QuoteID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteID.Caption = "Quote ID"
            Me.columnQuoteID.DefaultValue = System.Convert.DBNull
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
            Me.columnQuoteDateTime = New System.Data.DataColumn("QuoteDateTime", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnQuoteDateTime.Caption = "Quote Date Time"
            Me.columnQuoteDateTime.DefaultValue = System.Convert.DBNull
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
            MyBase.Columns.Add(Me.columnQuoteDateTime)
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwQuoteGetQuoteID")
            Me.ExtendedProperties.Add("Description", "qQuote")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' The base handler runs first. The typed event is raised only when it has subscribers;
        ''' qQuoteRowChangedEvent is the backing field that Visual Basic creates for the event.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.qQuoteRowChangedEvent) Is Nothing) Then
                RaiseEvent qQuoteRowChanged(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Follows the same pattern as OnRowChanged, but runs before the change is committed; an
        ''' exception thrown by a subscriber cancels the change.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.qQuoteRowChangingEvent) Is Nothing) Then
                RaiseEvent qQuoteRowChanging(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raises the typed event after a row is marked deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.qQuoteRowDeletedEvent) Is Nothing) Then
                RaiseEvent qQuoteRowDeleted(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raises the typed event before a row is deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.qQuoteRowDeletingEvent) Is Nothing) Then
                RaiseEvent qQuoteRowDeleting(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If
        End Sub

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class qQuoteRow
        Inherits DataRow

        ''' <summary>
        ''' Cached owning table, used to reach the typed column fields without repeated casts.
        ''' </summary>
        Private tableqQuote As qQuoteDataTable

        ''' <summary>
        ''' The builder has already attached the row to its table, so Me.Table is available for the
        ''' cast.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqQuote = CType(Me.Table, qQuoteDataTable)
        End Sub

        ''' <summary>
        ''' Reading a DBNull value makes the cast throw InvalidCastException, which is rethrown as
        ''' StrongTypingException. Call IsQuoteIDNull first for rows that may be empty, such as new
        ''' rows.
        ''' </summary>
        Public Property QuoteID() As System.Int64
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteIDColumn), System.Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As System.Int64)
                Me(Me.tableqQuote.QuoteIDColumn) = value
            End Set
        End Property

        Public Function IsQuoteIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteIDColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, after which the QuoteID getter throws until a value is set.
        ''' </summary>
        Public Sub SetQuoteIDNull()
            Me(Me.tableqQuote.QuoteIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Behaves like QuoteID: DBNull turns into StrongTypingException, so check
        ''' IsQuoteDateTimeNull first.
        ''' </summary>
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

        Public Function IsQuoteDateTimeNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteDateTimeColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull, after which the QuoteDateTime getter throws.
        ''' </summary>
        Public Sub SetQuoteDateTimeNull()
            Me(Me.tableqQuote.QuoteDateTimeColumn) = System.Convert.DBNull
        End Sub

    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Public Class qQuoteRowChangeEvent
        Inherits System.EventArgs

        ''' <summary>
        ''' Set once in the constructor and exposed read-only, so handlers cannot swap the row.
        ''' </summary>
        Private eventRow As qQuoteRow

        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As qQuoteRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As qQuoteRow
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
    ''' Signature shared by all four typed row events of qQuoteDataTable.
    ''' </summary>
    Public Delegate Sub qQuoteRowChangeEventHandler(ByVal sender As Object, ByVal e As qQuoteRowChangeEvent)

End Class
