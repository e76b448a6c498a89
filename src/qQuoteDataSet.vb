Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml

''' <summary>
''' Typed DataSet holding the single table qQuote. It is marked Serializable so it can cross
''' application layers. The schema travels with it unless SchemaSerializationMode is set to
''' ExcludeSchema.
''' </summary>
<Serializable()> _
 Public Class qQuoteDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the one typed table. InitClassBase sets it on a newly built set, and
    ''' InitVars reads it again by name after cloning, XML reading, deserialization or a removal
    ''' from Tables. Each of those paths replaces, or can replace, the table object. Code that reads
    ''' this field without going through InitVars can therefore hold a table that no longer belongs
    ''' to the set, and the qQuote property would hand that table out.
    ''' </summary>
    Private tableqQuote As qQuoteDataTable
    ''' <summary>
    ''' With IncludeSchema as the default, serialized and XML forms carry the column definitions, so
    ''' a reader can rebuild them without InitClass.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content tells designers to serialize the table's contents rather than assign a new table.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property qQuote() As qQuoteDataTable
        Get
            ' Returns Nothing once the qQuote table has been removed from Tables.
            Return Me.tableqQuote
        End Get
    End Property

    ''' <summary>
    ''' Builds the full schema plus the dataset extended properties. The deserialization path does
    ''' not run InitClass.
    ''' </summary>
    Public Sub New()

        ' The parameterless base constructor leaves Tables and Relations empty, which
        ' InitClassBase needs: its Tables.Add would throw on a second table named qQuote. Base
        ' defaults such as EnforceConstraints True and CaseSensitive False are in place before
        ' InitClass runs. InitClass then changes only the name, the namespace and the extended
        ' properties, so every other dataset setting keeps its base default on this path.
        MyBase.New()
        ' BeginInit and EndInit bracket the schema build, as ISupportInitialize expects.
        Me.BeginInit()
        ' After this call the cached field already points at the new table, and the table's own
        ' InitClass has stored its 35 column fields directly. No InitVars call is needed on this
        ' path, unlike the clone, XML-read and deserialization paths, where the table object comes
        ' from somewhere else and must be looked up again.
        Me.InitClass()
        ' Attached after InitClass, so building the schema causes no SchemaChanged calls. Later
        ' removals of tables or relations rebind the cached field.
        Dim schemaChangedHandler As CollectionChangeEventHandler = New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        ' One delegate instance serves both collections. SchemaChanged never looks at the sender,
        ' so a change in Tables and a change in Relations are handled the same way. Only the
        ' action carried by the event decides whether a rebind happens.
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        ' This class never creates relations, so this subscription matters only if other code adds
        ' a relation and later removes it. That removal also reaches SchemaChanged and causes a
        ' rebind of the cached table field, even though no table changed.
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        ' Closes the bracket opened by BeginInit above. Without it the set would stay flagged as
        ' initializing after the constructor returns, and any work the base holds back until
        ' EndInit would never run.
        Me.EndInit()

    End Sub

    ''' <summary>
    ''' The value is kept in a field. ExcludeSchema relies on the receiving instance already having
    ''' the qQuote columns.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            ' The base DataSet reads this value when it writes serialized or XML forms, so the
            ' value returned here decides whether the column definitions travel with the data. A
            ' set built by the public constructor returns IncludeSchema until the setter is used.
            ' A set made by Clone returns whatever the source held.
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            ' Only the field changes; nothing is rebuilt or re-read. The value lives in this class
            ' rather than in the base, so Clone has to copy it to the new set explicitly.
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization. It returns the base
    ''' collection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            ' Returns the very collection the base holds. Adding or removing tables through it
            ' therefore raises the CollectionChanged event that SchemaChanged listens to, exactly
            ' as a call on MyBase.Tables would.
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Shadowed for the same reason as Tables: the attribute hides the relation collection from
    ''' designer serialization. The getter returns the base collection, which stays empty unless
    ''' other code adds relations.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            ' Returning MyBase.Relations directly keeps every change visible to the
            ' CollectionChanged handler attached in the constructors.
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Because the default is True, designers persist this property only when it is set to False.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            ' Passes straight through to the base. While it reads False, the primary key on
            ' QuoteID is not checked as rows are added or changed, so duplicate keys can enter the
            ' table.
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            ' Switching from False back to True makes the base check the constraints again against
            ' every row already present. Example: two rows share QuoteID 7 while the value is
            ' False; setting True then throws ConstraintException.
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' The base DataSet calls this override when it needs this type's schema on an instance it is
    ''' deserializing. Unlike the public constructor, it runs InitClassBase only. The dataset-level
    ''' extended properties that InitClass adds are therefore absent on this path, and no
    ''' CollectionChanged handlers are attached here.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        ' The table name, dataset name, namespace and cached field come out the same as on the
        ' public constructor's path. Only the ExtendedProperties entries differ between the two.
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies structure but no rows. InitVars then points the cached fields at the
    ''' copy's own table and columns.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        ' The base builds the copy as an instance of this same type, so the CType to qQuoteDataSet
        ' holds. The copy's table is a structural copy of this set's table, so the copy starts
        ' with zero rows, whatever Count this set's table reports.
        Dim cln As qQuoteDataSet = CType(MyBase.Clone, qQuoteDataSet)
        cln.InitVars()
        ' The mode lives in this class's own field, which the base Clone does not touch, so it is
        ' carried over by hand. Without this line, a copy of a set switched to ExcludeSchema would
        ' serialize with the column definitions again.
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing out the tables and relations, since the
    ''' constructor builds them anyway.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Same rule as ShouldSerializeTables, applied to the relation collection, which this class
    ''' never fills. The base asks through this override, not through reflection.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Matched by name to the qQuote property. False keeps the designer from serializing that
    ''' property.
    ''' </summary>
    Private Function ShouldSerializeqQuote() As Boolean
        ' Private and never called in this file. Designers find it by the ShouldSerialize prefix
        ' followed by the property name, so renaming either the property or this method breaks the
        ' pairing without any compile error.
        Return False
    End Function

    ''' <summary>
    ''' Entry point used when the set is read as XML through the base DataSet's IXmlSerializable
    ''' support, for example by XmlSerializer. DetermineSchemaSerializationMode inspects the reader
    ''' to choose between the two branches below. Either branch ends with InitVars, so the cached
    ''' fields match whatever table the read leaves behind.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)

        ' With an inline schema, the XML is loaded into a scratch DataSet and then copied over.
        ' The typed table is therefore rebuilt from what the XML describes, not from InitClass.
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the existing tables and relations. Without it, adding a second table
            ' named qQuote below would throw DuplicateNameException.
            Me.Reset()
            ' A plain untyped DataSet takes both the inline schema and the rows, so the XML
            ' decides the columns before anything is copied onto this set. Only the qQuote table
            ' is turned into the typed class; any other tables the XML holds arrive as plain
            ' DataTables through the Merge.
            Dim ds As DataSet
            ds = New DataSet
            ' ReadXml consumes the reader: the inline schema first and then the data that follows
            ' it. If the XML cannot be read, the exception surfaces here, after Reset has already
            ' emptied this set. The caller is then left with a set that has no tables.
            ds.ReadXml(reader)
            ' If the XML holds no table of that name, no typed table is added. The Merge below
            ' still brings over any other tables as plain DataTables, and InitVars then stores
            ' Nothing in the cached field, so the qQuote property returns Nothing for that set.
            If (Not (ds.Tables("qQuote")) Is Nothing) Then
                ' The copy constructor takes table-level settings only, with no columns. The Merge
                ' below adds the columns and rows.
                Me.Tables.Add(New qQuoteDataTable(ds.Tables("qQuote")))
            End If
            ' Copying the name, prefix and namespace lets a later WriteXml reproduce the element
            ' names and namespace of the XML just read, rather than the values InitClassBase put
            ' in place.
            Me.DataSetName = ds.DataSetName
            ' Prefix and Namespace come from the scratch set, so they are whatever the inline
            ' schema declared. GetTypedDataSetSchema later uses the Namespace of a brand-new set,
            ' not of this one.
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            ' Locale is an object copy from the scratch set. Together with CaseSensitive on the
            ' next line, it governs how string values compare in sorting, filtering and key
            ' matching within this set from here on.
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' These dataset settings are copied before the Merge, so the merge runs under the
            ' incoming locale, case rule and constraint setting.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With preserveChanges False, incoming values win. MissingSchemaAction.Add creates any
            ' columns or tables from the XML that this set lacks.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Binds the cached column fields. Until this runs, the typed column properties return
            ' Nothing, because the copy constructor added no columns.
            Me.InitVars()
        Else
            ' Without an inline schema, the XML is read into the schema InitClass already built.
            ' Clearing first removes the dataset properties InitClass added; they come back only
            ' if the read supplies them.
            Me.ExtendedProperties.Clear()
            ' The data is read with this set's existing schema in place, so rows land in the typed
            ' table built by InitClass and come back as qQuoteRow objects. Their column values are
            ' converted to the types InitClass declared.
            Me.ReadXml(reader)
            ' On this branch the table object is normally unchanged, but rebinding after the read
            ' leaves the cached table and column fields consistent with whatever Tables now holds.
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' Builds the schema object by writing the schema to memory and parsing it back.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema

        ' An in-memory buffer sits between writer and reader because XmlSchema.Read needs schema
        ' text to parse, while the set can only produce its schema by writing it out.
        Dim stream As New System.IO.MemoryStream
        ' Passing Nothing as the encoding makes the writer produce UTF-8 without an encoding
        ' attribute in the declaration. The text reader below reads the same bytes back, so the
        ' two ends agree.
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream must be rewound, otherwise XmlSchema.Read starts at the end of what was just
        ' written.
        stream.Position = 0
        ' Passing Nothing as the validation handler means a schema error is raised as an exception
        ' rather than reported through a callback. The parsed schema carries the dataset, table
        ' and column extended properties that WriteXmlSchema puts into the schema text.
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)

    End Function

    ''' <summary>
    ''' Convenience overload used by most callers in this file, because they need both the table
    ''' field and its 35 column fields bound. Only the binary-deserialization path calls the
    ''' overload with False and asks for the table field alone.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    Friend Sub InitVars(ByVal initTable As Boolean)

        ' The table named "qQuote" must be a qQuoteDataTable, or this cast throws
        ' InvalidCastException. If no such table exists, the field becomes Nothing.
        Me.tableqQuote = CType(MyBase.Tables("qQuote"), qQuoteDataTable)
        ' False skips the column rebind, for when the table has already bound its own columns, as
        ' its deserialization constructor does.
        If initTable = True Then
            ' The Nothing check covers the state SchemaChanged produces when qQuote itself is
            ' removed: the field is then Nothing, and there are no columns to bind.
            If (Not (Me.tableqQuote) Is Nothing) Then
                ' Calls the table's own InitVars, which looks up each of the 35 columns by name
                ' and stores it in the table's fields. The typed row properties read those fields
                ' on every access.
                Me.tableqQuote.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handler for the CollectionChanged events of both Tables and Relations. Each construction
    ''' path attaches it only after that path has built its schema, so it sees changes made by
    ''' callers and not by this class's own setup.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)

        ' Only removals trigger a rebind. When qQuote itself is removed, the rebind leaves the
        ' field as Nothing.
        If (e.Action = CollectionChangeAction.Remove) Then
            ' An Add action is ignored here. If code removes qQuote and then adds a new
            ' qQuoteDataTable, the cached field stays Nothing until something else runs InitVars:
            ' a later removal, ReadXmlSerializable or Clone on the copy.
            Me.InitVars()
        End If

    End Sub

    ''' <summary>
    ''' The full dataset schema is added to xs. The returned type itself only declares a wildcard
    ''' element in the dataset's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Schema.XmlSchemaSet) As Schema.XmlSchemaComplexType

        ' A throwaway instance is built only to read its schema and namespace. Its public
        ' constructor runs InitClass in full each time this shared method is called, so every call
        ' pays for building all 35 columns.
        Dim ds As New qQuoteDataSet
        Dim type As New Schema.XmlSchemaComplexType
        Dim sequence As New Schema.XmlSchemaSequence
        Dim any As New Schema.XmlSchemaAny
        ' The whole dataset schema is added to the caller's schema set, so the wildcard below can
        ' be resolved against the qQuote definitions when that set is compiled.
        xs.Add(ds.GetSchemaSerializable)
        ' The wildcard admits only elements in the namespace InitClassBase assigned, so content in
        ' any other namespace does not match the returned type.
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type

    End Function

    ''' <summary>
    ''' Deserialization constructor. Passing False stops the base from building a schema, because
    ''' this constructor builds it from the "XmlSchema" entry.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' In binary form the base constructor has already restored the tables with their columns.
        ' So only the dataset's table field is re-pointed (InitVars(False)) and the handlers are
        ' attached again.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            ' A new delegate is created for this instance. Both collections share it, as in the
            ' public constructor, and it is attached only after the base has restored the tables,
            ' so their restoration never reaches SchemaChanged.
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            ' Returning here skips the XmlSchema entry and GetSerializationData, which the binary
            ' path does not use. In binary form the base constructor restores the rows as well as
            ' the tables.
            Return
        End If
        ' The schema is stored as XML text under the "XmlSchema" key. GetValue throws
        ' SerializationException if that entry is absent.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        ' This follows the same path as ReadXmlSerializable: the schema is parsed into a scratch
        ' DataSet and then copied onto this one.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            ' This scratch DataSet receives only schema, never rows. That makes the Merge below a
            ' pure structure copy onto this set.
            Dim ds As New DataSet
            ' The schema text is parsed into the scratch set. A malformed schema raises its
            ' exception here, before anything has been added to this set.
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            ' If the serialized schema has no qQuote table, nothing typed is added. The Merge then
            ' brings over whatever tables the schema does describe as plain DataTables, and
            ' InitVars leaves the cached field Nothing.
            If (Not (ds.Tables("qQuote")) Is Nothing) Then
                Me.Tables.Add(New qQuoteDataTable(ds.Tables("qQuote")))
            End If
            ' Name, prefix and namespace are copied in the same order as in ReadXmlSerializable,
            ' so both paths leave the set with the same settings for the same schema.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' Copied before any rows exist, so GetSerializationData later fills rows into a set
            ' that already uses the sender's constraint setting.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With no rows in the scratch set, this Merge only adds the schema's columns to the
            ' empty typed table and any missing tables to the set. preserveChanges False has
            ' nothing to act on here.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' After this call the column fields point at the merged columns, which
            ' GetSerializationData fills next. Reading typed properties before that point would
            ' find the columns but no rows.
            Me.InitVars()
        Else
            ' Here the schema text is read straight into this set, without the scratch set and
            ' Merge used by the IncludeSchema branch.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Data is read only after the schema exists, because GetSerializationData fills the tables
        ' and columns created above.
        Me.GetSerializationData(info, context)
        ' The handlers are attached last, so the table additions above never reach SchemaChanged.
        Dim schemaChangedHandler As CollectionChangeEventHandler = New CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        ' As in the public constructor, one delegate instance is shared by the two collections.
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    Private Sub InitClass()

        ' InitClassBase supplies the name, namespace and typed table. Everything after it only
        ' fills ExtendedProperties, so reordering these additions changes no behaviour of the set
        ' itself.
        Me.InitClassBase()
        ' ExtendedProperties.Add throws ArgumentException on a repeated key, so InitClass may run
        ' only once per instance. Nothing in this file reads these values.
        Me.ExtendedProperties.Add("DataAdapterName", "qQuoteDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        ' Keys with a dotted prefix are ordinary strings to ExtendedProperties; the dot has no
        ' meaning there. A lookup must use the exact key text, including the prefix and the letter
        ' case.
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2055")
        Me.ExtendedProperties.Add("DataSetName", "qQuoteDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IqQuoteDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "qQuote")
        Me.ExtendedProperties.Add("ObjectDescription", "qQuote")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        ' The backslash is part of the stored string. Nothing in this set treats it as a path.
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        Me.ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        ' The empty string is stored as a value like any other. It is not the same as a missing
        ' key: a lookup of this key returns the empty string rather than Nothing.
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")

    End Sub

    ''' <summary>
    ''' Tables.Add throws DuplicateNameException if a table named qQuote already exists, so this
    ''' must run on an empty set.
    ''' </summary>
    Private Sub InitClassBase()

        ' The name becomes the root element name when the set is written as XML.
        ' ReadXmlSerializable replaces it with the name found in the incoming XML.
        Me.DataSetName = "qQuoteDataSet"
        ' Written into the XML schema, and used as the namespace of the wildcard in
        ' GetTypedDataSetSchema.
        Me.Namespace = "http://www.tempuri.org/qQuote"
        ' A new table whose own constructor has already added all 35 columns and the primary key,
        ' so the set is complete as soon as Tables.Add returns.
        Me.tableqQuote = New qQuoteDataTable()
        ' Adding through Me.Tables reaches the base collection. On every path that calls this
        ' method, the SchemaChanged handlers are not attached yet, and an Add action would be
        ' ignored anyway.
        Me.Tables.Add(Me.tableqQuote)

    End Sub

    ''' <summary>
    ''' Typed table with 35 columns, one row per quote, keyed by QuoteID. It implements IEnumerable
    ''' so For Each can walk the rows directly.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Key column field. Like the 34 fields after it, InitClass sets it on a newly built table
        ''' and InitVars sets it after cloning or deserialization. Every typed row property reads
        ''' these fields through the matching ...Column property.
        ''' </summary>
        Private columnQuoteID As DataColumn

        Private columnQuoteNo As DataColumn

        Private columnQuoteDescription As DataColumn

        Private columnQuoteDateTime As DataColumn

        Private columnQuoteEstConversionDate As DataColumn

        Private columnQuoteEstSuccessRate As DataColumn

        Private columnQuoteActConversionDate As DataColumn

        Private columnQuoteMessage As DataColumn

        Private columnQuoteColourLetterHead As DataColumn

        Private columnQuotePrintTermsConditions As DataColumn

        Private columnQuoteIsVerbal As DataColumn

        Private columnQuoteGST As DataColumn

        Private columnQuoteFreight As DataColumn

        Private columnStageID As DataColumn

        Private columnQuoteProfIndemnity As DataColumn

        Private columnQuoteCurrencyVariation As DataColumn

        Private columnTradingNameID As DataColumn

        Private columnPaymentID As DataColumn

        Private columnReferralID As DataColumn

        Private columnQuoteLostTo As DataColumn

        ''' <summary>
        ''' Holds the column at ItemArray index 20. Counting from QuoteID at 0, the columns follow
        ''' the field order declared here.
        ''' </summary>
        Private columnqQuoteCustomerCompanyCompanyID As DataColumn

        ''' <summary>
        ''' ItemArray index 21. This is the first of the text columns that sit beside an ID column
        ''' in the same row.
        ''' </summary>
        Private columnqQuoteCustomerCompanyCompanyName As DataColumn

        Private columnqCustomerContactContactID As DataColumn

        Private columnqCustomerContactContactFirstName As DataColumn

        Private columnqCustomerContactContactLastName As DataColumn

        Private columnqCustomerContactContactEmail As DataColumn

        Private columnqCustomerContactContactPhone1 As DataColumn

        Private columnqCustomerContactContactFax As DataColumn

        ''' <summary>
        ''' ItemArray index 28. It begins the employee contact group, which ends with the position
        ''' column at 32.
        ''' </summary>
        Private columnqEmployeeContactContactID As DataColumn

        Private columnqEmployeeContactContactFirstName As DataColumn

        Private columnqEmployeeContactContactLastName As DataColumn

        Private columnqEmployeeContactContactEmail As DataColumn

        Private columnqEmployeeContactContactPosition As DataColumn

        Private columnQuoteIsActive As DataColumn

        ''' <summary>
        ''' Last column added by InitClass, so it sits at ItemArray index 34 in every row this table
        ''' builds.
        ''' </summary>
        Private columnQuoteTotalValue As DataColumn

        ''' <summary>
        ''' The name must stay "qQuote", because the dataset finds its table by that name.
        ''' </summary>
        Public Sub New()

            MyBase.New()
            Me.TableName = "qQuote"
            ' While the table is initializing, the PrimaryKey assignment at the end of InitClass
            ' is held back and applied by EndInit. The key on QuoteID therefore exists only once
            ' EndInit returns.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()

        End Sub

        ''' <summary>
        ''' Copies table-level settings from a table read out of XML or a serialized schema.
        ''' Settings that equal the source dataset's are left unset, so they are inherited from the
        ''' dataset this table joins.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)

            ' The source table's name is passed to the base, so the new typed table keeps that
            ' name. Both callers find the source under qQuote, so the result is qQuote too.
            MyBase.New(table.TableName)
            ' table.DataSet must not be Nothing. Both callers pass a table taken from a DataSet.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared through ToString, which yields the culture name. Two
            ' CultureInfo objects for the same culture therefore count as equal, and the table's
            ' locale is left to follow the dataset.
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            ' Same rule for the namespace: it is set only when the table's namespace differs from
            ' its dataset's.
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            ' These three are copied whatever their values, unlike the three settings above, which
            ' are copied only on a difference.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression

        End Sub


        ''' <summary>
        ''' Counts every entry in Rows, including rows marked Deleted whose deletion has not been
        ''' accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property


        ''' <summary>
        ''' Zero-based index into Rows; an index outside 0 to Count-1 throws
        ''' IndexOutOfRangeException. Deleted rows are returned as well, and reading their fields
        ''' throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteRow
            Get
                Return CType(Me.Rows(index), qQuoteRow)
            End Get
        End Property

        ''' <summary>
        ''' Each ...Column property returns the field cached by InitClass or InitVars. The field is
        ''' Nothing before either has run, and the typed row properties pass it straight to the row
        ''' indexer.
        ''' </summary>
        Public ReadOnly Property QuoteIDColumn() As DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

        ''' <summary>
        ''' Column at ItemArray index 1, the first column a caller must fill: QuoteID is generated,
        ''' this one is not.
        ''' </summary>
        Public ReadOnly Property QuoteNoColumn() As DataColumn
            Get
                Return Me.columnQuoteNo
            End Get
        End Property

        Public ReadOnly Property QuoteDescriptionColumn() As DataColumn
            Get
                Return Me.columnQuoteDescription
            End Get
        End Property

        Public ReadOnly Property QuoteDateTimeColumn() As DataColumn
            Get
                Return Me.columnQuoteDateTime
            End Get
        End Property

        Public ReadOnly Property QuoteEstConversionDateColumn() As DataColumn
            Get
                Return Me.columnQuoteEstConversionDate
            End Get
        End Property

        ''' <summary>
        ''' Returns the Short column at ItemArray index 5.
        ''' </summary>
        Public ReadOnly Property QuoteEstSuccessRateColumn() As DataColumn
            Get
                Return Me.columnQuoteEstSuccessRate
            End Get
        End Property

        Public ReadOnly Property QuoteActConversionDateColumn() As DataColumn
            Get
                Return Me.columnQuoteActConversionDate
            End Get
        End Property

        Public ReadOnly Property QuoteMessageColumn() As DataColumn
            Get
                Return Me.columnQuoteMessage
            End Get
        End Property

        Public ReadOnly Property QuoteColourLetterHeadColumn() As DataColumn
            Get
                Return Me.columnQuoteColourLetterHead
            End Get
        End Property

        Public ReadOnly Property QuotePrintTermsConditionsColumn() As DataColumn
            Get
                Return Me.columnQuotePrintTermsConditions
            End Get
        End Property

        Public ReadOnly Property QuoteIsVerbalColumn() As DataColumn
            Get
                Return Me.columnQuoteIsVerbal
            End Get
        End Property

        Public ReadOnly Property QuoteGSTColumn() As DataColumn
            Get
                Return Me.columnQuoteGST
            End Get
        End Property

        Public ReadOnly Property QuoteFreightColumn() As DataColumn
            Get
                Return Me.columnQuoteFreight
            End Get
        End Property

        ''' <summary>
        ''' Returns the StageID column at index 13. It is required but has no AutoIncrement.
        ''' </summary>
        Public ReadOnly Property StageIDColumn() As DataColumn
            Get
                Return Me.columnStageID
            End Get
        End Property

        Public ReadOnly Property QuoteProfIndemnityColumn() As DataColumn
            Get
                Return Me.columnQuoteProfIndemnity
            End Get
        End Property

        Public ReadOnly Property QuoteCurrencyVariationColumn() As DataColumn
            Get
                Return Me.columnQuoteCurrencyVariation
            End Get
        End Property

        Public ReadOnly Property TradingNameIDColumn() As DataColumn
            Get
                Return Me.columnTradingNameID
            End Get
        End Property

        Public ReadOnly Property PaymentIDColumn() As DataColumn
            Get
                Return Me.columnPaymentID
            End Get
        End Property

        Public ReadOnly Property ReferralIDColumn() As DataColumn
            Get
                Return Me.columnReferralID
            End Get
        End Property

        Public ReadOnly Property QuoteLostToColumn() As DataColumn
            Get
                Return Me.columnQuoteLostTo
            End Get
        End Property

        ''' <summary>
        ''' Returns the customer company ID column, the first column whose extended properties carry
        ''' SuperType and SubtypeGroup entries.
        ''' </summary>
        Public ReadOnly Property qQuoteCustomerCompanyCompanyIDColumn() As DataColumn
            Get
                Return Me.columnqQuoteCustomerCompanyCompanyID
            End Get
        End Property

        Public ReadOnly Property qQuoteCustomerCompanyCompanyNameColumn() As DataColumn
            Get
                Return Me.columnqQuoteCustomerCompanyCompanyName
            End Get
        End Property

        ''' <summary>
        ''' Customer contact ID column at index 22. The five customer contact text columns follow
        ''' it.
        ''' </summary>
        Public ReadOnly Property qCustomerContactContactIDColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactID
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactFirstNameColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactFirstName
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactLastNameColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactLastName
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactEmailColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactEmail
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactPhone1Column() As DataColumn
            Get
                Return Me.columnqCustomerContactContactPhone1
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactFaxColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactFax
            End Get
        End Property

        ''' <summary>
        ''' Employee contact ID column at index 28. The four employee contact text columns follow
        ''' it.
        ''' </summary>
        Public ReadOnly Property qEmployeeContactContactIDColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactID
            End Get
        End Property

        Public ReadOnly Property qEmployeeContactContactFirstNameColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactFirstName
            End Get
        End Property

        Public ReadOnly Property qEmployeeContactContactLastNameColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactLastName
            End Get
        End Property

        Public ReadOnly Property qEmployeeContactContactEmailColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactEmail
            End Get
        End Property

        Public ReadOnly Property qEmployeeContactContactPositionColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactPosition
            End Get
        End Property

        Public ReadOnly Property QuoteIsActiveColumn() As DataColumn
            Get
                Return Me.columnQuoteIsActive
            End Get
        End Property

        ''' <summary>
        ''' Returns the Decimal column at index 34, the last in every row.
        ''' </summary>
        Public ReadOnly Property QuoteTotalValueColumn() As DataColumn
            Get
                Return Me.columnQuoteTotalValue
            End Get
        End Property

        ''' <summary>
        ''' Raised by OnRowChanged after the untyped RowChanged. Handlers receive the row already
        ''' cast to qQuoteRow, together with the action the base reported.
        ''' </summary>
        Public Event qQuoteRowChanged As qQuoteRowChangeEventHandler

        ''' <summary>
        ''' Raised by OnRowChanging before a change is applied. A handler that throws stops the
        ''' change.
        ''' </summary>
        Public Event qQuoteRowChanging As qQuoteRowChangeEventHandler

        ''' <summary>
        ''' Raised by OnRowDeleted once the row has been marked Deleted.
        ''' </summary>
        Public Event qQuoteRowDeleted As qQuoteRowChangeEventHandler

        ''' <summary>
        ''' Raised by OnRowDeleting while the row still holds its values.
        ''' </summary>
        Public Event qQuoteRowDeleting As qQuoteRowChangeEventHandler

        ''' <summary>
        ''' The row must come from this table's NewqQuoteRow. A row that belongs to another table
        ''' makes Rows.Add throw ArgumentException.
        ''' </summary>
        Public Overloads Sub AddqQuoteRow(ByVal row As qQuoteRow)

            ' Goes straight to Rows.Add, so the same null, length and key checks apply as in the
            ' other overload. A row whose required fields are still DBNull is rejected there.
            Me.Rows.Add(row)

        End Sub

        ''' <summary>
        ''' QuoteID is not a parameter, because AutoIncrement supplies it. The company name, contact
        ''' details and QuoteTotalValue are never set here and stay DBNull. The date parameters are
        ''' plain Date values, so both conversion dates always get a value. To leave one null, build
        ''' the row with NewqQuoteRow and call its Set...Null method.
        ''' </summary>
        Public Overloads Function AddqQuoteRow(ByVal quoteNo As String, ByVal quoteDescription As String, ByVal quoteDateTime As Date, ByVal quoteEstConversionDate As Date, ByVal quoteEstSuccessRate As Short, ByVal quoteActConversionDate As Date, ByVal quoteMessage As String, ByVal quoteColourLetterHead As Boolean, ByVal quotePrintTermsConditions As Boolean, ByVal quoteIsVerbal As Boolean, ByVal quoteGST As Decimal, ByVal quoteFreight As Decimal, ByVal stageID As Long, ByVal quoteProfIndemnity As String, ByVal quoteCurrencyVariation As String, ByVal tradingNameID As Long, ByVal paymentID As Long, ByVal referralID As Long, ByVal quoteLostTo As String, ByVal qQuoteCustomerCompanyCompanyID As Long, ByVal qCustomerContactContactID As Long, ByVal qEmployeeContactContactID As Long, ByVal quoteIsActive As Boolean) As qQuoteRow

            Dim rowqQuoteRow As qQuoteRow
            ' NewRow returns a detached row that already holds the next AutoIncrement QuoteID and
            ' DBNull in every other column, following the DefaultValue settings in InitClass.
            rowqQuoteRow = CType(Me.NewRow, qQuoteRow)
            ' QuoteNo holds at most 50 characters (MaxLength), and a longer value is rejected with
            ' ArgumentException.
            rowqQuoteRow("QuoteNo") = quoteNo
            ' With Option Strict Off these assignments go through the row's Object indexer. Each
            ' value is boxed and converted by the column to its own type, so the Long, Short,
            ' Decimal and Date parameters are stored as the types InitClass declared.
            rowqQuoteRow("QuoteDescription") = quoteDescription
            rowqQuoteRow("QuoteDateTime") = quoteDateTime
            rowqQuoteRow("QuoteEstConversionDate") = quoteEstConversionDate
            ' The parameter is a Short. Under Option Strict Off, an Integer argument outside
            ' -32768 to 32767 raises OverflowException at the call, before this method runs.
            rowqQuoteRow("QuoteEstSuccessRate") = quoteEstSuccessRate
            rowqQuoteRow("QuoteActConversionDate") = quoteActConversionDate
            rowqQuoteRow("QuoteMessage") = quoteMessage
            rowqQuoteRow("QuoteColourLetterHead") = quoteColourLetterHead
            rowqQuoteRow("QuotePrintTermsConditions") = quotePrintTermsConditions
            rowqQuoteRow("QuoteIsVerbal") = quoteIsVerbal
            rowqQuoteRow("QuoteGST") = quoteGST
            rowqQuoteRow("QuoteFreight") = quoteFreight
            ' Zero is stored as zero; only DBNull counts as missing. A StageID of 0 therefore
            ' passes the AllowDBNull check like any other number.
            rowqQuoteRow("StageID") = stageID
            rowqQuoteRow("QuoteProfIndemnity") = quoteProfIndemnity
            rowqQuoteRow("QuoteCurrencyVariation") = quoteCurrencyVariation
            rowqQuoteRow("TradingNameID") = tradingNameID
            rowqQuoteRow("PaymentID") = paymentID
            rowqQuoteRow("ReferralID") = referralID
            rowqQuoteRow("QuoteLostTo") = quoteLostTo
            rowqQuoteRow("qQuoteCustomerCompanyCompanyID") = qQuoteCustomerCompanyCompanyID
            rowqQuoteRow("qCustomerContactContactID") = qCustomerContactContactID
            rowqQuoteRow("qEmployeeContactContactID") = qEmployeeContactContactID
            rowqQuoteRow("QuoteIsActive") = quoteIsActive
            ' The null, length and uniqueness checks run here. If one fails, the row is not added
            ' and the exception reaches the caller.
            Me.Rows.Add(rowqQuoteRow)
            ' The returned row is the one now in Rows, so its QuoteID already reads the negative
            ' number NewRow assigned, for example -1 for the first row of a new table. A row
            ' created by NewRow and then discarded still uses up its number, so the next one would
            ' get -2.
            Return rowqQuoteRow
        End Function

        ''' <summary>
        ''' Returns Nothing when no row has this key.
        ''' </summary>
        Public Function FindByQuoteID(ByVal quoteID As Long) As qQuoteRow
            ' The key is wrapped in a one-element array to match the single-column primary key.
            ' Example: if three rows were added locally and no NewRow result was discarded,
            ' FindByQuoteID(-3) returns the third.
            Return CType(Me.Rows.Find(New Object() {quoteID}), qQuoteRow)
        End Function

        ''' <summary>
        ''' Yields rows typed as Object. Each one is a qQuoteRow, because NewRowFromBuilder builds
        ''' no other kind. Deleted rows are included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

            ' Rows are returned in the same order Item uses with the indexes 0 to Count-1.
            Return Me.Rows.GetEnumerator

        End Function

        ''' <summary>
        ''' Copies structure only. InitVars then binds the copy's column fields.
        ''' </summary>
        Public Overrides Function Clone() As DataTable

            Dim cln As qQuoteDataTable = CType(MyBase.Clone, qQuoteDataTable)
            cln.InitVars()
            Return cln

        End Function

        Public Function NewqQuoteRow() As qQuoteRow

            ' Unlike AddqQuoteRow, this leaves the row detached. It is not in Rows, Count does not
            ' include it, and FindByQuoteID cannot see it until AddqQuoteRow(row) adds it.
            Return CType(Me.NewRow, qQuoteRow)

        End Function

        ''' <summary>
        ''' Every row this table creates is a qQuoteRow. The casts in Item, FindByQuoteID and the
        ''' row events depend on that.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow

            ' The base calls this whenever it needs a row object: for NewRow, and for rows created
            ' while reading, merging or deserializing data.
            Return New qQuoteRow(builder)

        End Function

        Protected Overrides Function GetRowType() As System.Type

            ' Tells the base which row type this table creates. It must agree with
            ' NewRowFromBuilder above.
            Return GetType(qQuoteRow)

        End Function

        ''' <summary>
        ''' Looks up each column by name. A name missing from Columns leaves its field Nothing, and
        ''' the matching qQuoteRow property then fails when used. These names must match the ones
        ''' given in InitClass.
        ''' </summary>
        Friend Sub InitVars()

            ' Lookups go through the base column collection by name. An exact match wins; a name
            ' that differs only in letter case is found only when exactly one column matches that
            ' way.
            Me.columnQuoteID = MyBase.Columns("QuoteID")
            Me.columnQuoteNo = MyBase.Columns("QuoteNo")
            Me.columnQuoteDescription = MyBase.Columns("QuoteDescription")
            Me.columnQuoteDateTime = MyBase.Columns("QuoteDateTime")
            Me.columnQuoteEstConversionDate = MyBase.Columns("QuoteEstConversionDate")
            Me.columnQuoteEstSuccessRate = MyBase.Columns("QuoteEstSuccessRate")
            Me.columnQuoteActConversionDate = MyBase.Columns("QuoteActConversionDate")
            Me.columnQuoteMessage = MyBase.Columns("QuoteMessage")
            Me.columnQuoteColourLetterHead = MyBase.Columns("QuoteColourLetterHead")
            Me.columnQuotePrintTermsConditions = MyBase.Columns("QuotePrintTermsConditions")
            Me.columnQuoteIsVerbal = MyBase.Columns("QuoteIsVerbal")
            Me.columnQuoteGST = MyBase.Columns("QuoteGST")
            Me.columnQuoteFreight = MyBase.Columns("QuoteFreight")
            Me.columnStageID = MyBase.Columns("StageID")
            Me.columnQuoteProfIndemnity = MyBase.Columns("QuoteProfIndemnity")
            Me.columnQuoteCurrencyVariation = MyBase.Columns("QuoteCurrencyVariation")
            Me.columnTradingNameID = MyBase.Columns("TradingNameID")
            Me.columnPaymentID = MyBase.Columns("PaymentID")
            Me.columnReferralID = MyBase.Columns("ReferralID")
            Me.columnQuoteLostTo = MyBase.Columns("QuoteLostTo")
            Me.columnqQuoteCustomerCompanyCompanyID = MyBase.Columns("qQuoteCustomerCompanyCompanyID")
            Me.columnqQuoteCustomerCompanyCompanyName = MyBase.Columns("qQuoteCustomerCompanyCompanyName")
            Me.columnqCustomerContactContactID = MyBase.Columns("qCustomerContactContactID")
            Me.columnqCustomerContactContactFirstName = MyBase.Columns("qCustomerContactContactFirstName")
            Me.columnqCustomerContactContactLastName = MyBase.Columns("qCustomerContactContactLastName")
            Me.columnqCustomerContactContactEmail = MyBase.Columns("qCustomerContactContactEmail")
            Me.columnqCustomerContactContactPhone1 = MyBase.Columns("qCustomerContactContactPhone1")
            Me.columnqCustomerContactContactFax = MyBase.Columns("qCustomerContactContactFax")
            Me.columnqEmployeeContactContactID = MyBase.Columns("qEmployeeContactContactID")
            Me.columnqEmployeeContactContactFirstName = MyBase.Columns("qEmployeeContactContactFirstName")
            Me.columnqEmployeeContactContactLastName = MyBase.Columns("qEmployeeContactContactLastName")
            Me.columnqEmployeeContactContactEmail = MyBase.Columns("qEmployeeContactContactEmail")
            Me.columnqEmployeeContactContactPosition = MyBase.Columns("qEmployeeContactContactPosition")
            Me.columnQuoteIsActive = MyBase.Columns("QuoteIsActive")
            ' Bound last, matching its place in InitClass. The order of these lines is free, since
            ' each field is found by name.
            Me.columnQuoteTotalValue = MyBase.Columns("QuoteTotalValue")
        End Sub

        ''' <summary>
        ''' Adds the 35 columns in this order, which is also their ItemArray order, and then sets
        ''' the key. "Length" extended properties are metadata only; just the columns given a
        ''' MaxLength reject longer strings.
        ''' </summary>
        Public Sub InitClass()

            ' The empty expression string makes this a stored column, not a computed one.
            ' MappingType.Element writes it as a child element of each row in XML.
            Me.columnQuoteID = New DataColumn("QuoteID", GetType(Long), "", System.Data.MappingType.Element)
            ' Together with AutoIncrement, this means a new row never starts null here, unlike the
            ' other required columns.
            Me.columnQuoteID.AllowDBNull = False
            Me.columnQuoteID.Caption = "Quote ID"
            ' Unique alone already makes the table reject a second row with the same QuoteID,
            ' before the PrimaryKey assignment at the end of this method.
            Me.columnQuoteID.Unique = True
            Me.columnQuoteID.AutoIncrement = True
            ' Locally generated keys count down from the seed, so the first three rows added get
            ' -1, -2 and -3. Because of this they never equal a zero or positive QuoteID already
            ' in the table.
            Me.columnQuoteID.AutoIncrementSeed = -1
            Me.columnQuoteID.AutoIncrementStep = -1
            ' These extended properties are string pairs kept on the column and written into the
            ' XML schema. The column ignores them, so entries such as "AutoNumber" and "IsKey"
            ' below have no effect of their own; AutoIncrement and PrimaryKey are what the table
            ' acts on.
            Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnQuoteID.ExtendedProperties.Add("IsKey", "true")
            Me.columnQuoteID.ExtendedProperties.Add("ReadOnly", "false")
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
            ' QuoteID is added first, so it is column 0 and the first value in ItemArray.
            MyBase.Columns.Add(Me.columnQuoteID)
            ' Required like QuoteID but with no AutoIncrement, so a new row holds DBNull here
            ' until the caller sets it.
            Me.columnQuoteNo = New DataColumn("QuoteNo", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteNo.AllowDBNull = False
            Me.columnQuoteNo.Caption = "Quote No"
            ' Example: a 50-character string is accepted and a 51-character one is refused. This
            ' applies equally through AddqQuoteRow and through the QuoteNo setter.
            Me.columnQuoteNo.MaxLength = 50
            ' DefaultValue DBNull combined with AllowDBNull False means a new row starts null here
            ' and cannot be added until a value is set. The same pairing repeats for every
            ' required column below.
            Me.columnQuoteNo.DefaultValue = System.Convert.DBNull
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteNo.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteNo.ExtendedProperties.Add("Description", "Quote No")
            Me.columnQuoteNo.ExtendedProperties.Add("Length", "50")
            Me.columnQuoteNo.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteNo.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteNo.ExtendedProperties.Add("Deklarit.InternalName", "QuoteNo")
            MyBase.Columns.Add(Me.columnQuoteNo)
            Me.columnQuoteDescription = New DataColumn("QuoteDescription", GetType(String), "", System.Data.MappingType.Element)
            ' No MaxLength is set here, so the table accepts a description of any length whatever
            ' its "Length" property says.
            Me.columnQuoteDescription.AllowDBNull = True
            Me.columnQuoteDescription.Caption = "Quote Description"
            Me.columnQuoteDescription.DefaultValue = System.Convert.DBNull
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteDescription.ExtendedProperties.Add("Description", "Quote Description")
            Me.columnQuoteDescription.ExtendedProperties.Add("Length", "500")
            Me.columnQuoteDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteDescription.ExtendedProperties.Add("Deklarit.InternalName", "QuoteDescription")
            MyBase.Columns.Add(Me.columnQuoteDescription)
            ' Date column. The "Length" and "Decimals" entries added below are schema metadata
            ' only and do not round or trim the stored Date.
            Me.columnQuoteDateTime = New DataColumn("QuoteDateTime", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnQuoteDateTime.AllowDBNull = False
            Me.columnQuoteDateTime.Caption = "Quote Date Time"
            Me.columnQuoteDateTime.DefaultValue = System.Convert.DBNull
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteDateTime.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteDateTime.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteDateTime.ExtendedProperties.Add("ReadOnly", "false")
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
            ' AllowDBNull True here is what lets SetQuoteEstConversionDateNull succeed on a row
            ' that is in the table.
            Me.columnQuoteEstConversionDate = New DataColumn("QuoteEstConversionDate", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnQuoteEstConversionDate.AllowDBNull = True
            Me.columnQuoteEstConversionDate.Caption = "Quote Est Conversion Date"
            Me.columnQuoteEstConversionDate.DefaultValue = System.Convert.DBNull
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("DeklaritType", "dtime")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Description", "Quote Est Conversion Date")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Length", "7")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Decimals", "5")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteEstConversionDate.ExtendedProperties.Add("Deklarit.InternalName", "QuoteEstConversionDate")
            MyBase.Columns.Add(Me.columnQuoteEstConversionDate)
            ' Stored as Short, so values outside -32768 to 32767 cannot be held. The type does not
            ' by itself limit the rate to 0 to 100.
            Me.columnQuoteEstSuccessRate = New DataColumn("QuoteEstSuccessRate", GetType(Short), "", System.Data.MappingType.Element)
            Me.columnQuoteEstSuccessRate.AllowDBNull = False
            Me.columnQuoteEstSuccessRate.Caption = "Quote Est Success Rate"
            Me.columnQuoteEstSuccessRate.DefaultValue = System.Convert.DBNull
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Description", "Quote Est Success Rate")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Length", "3")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteEstSuccessRate.ExtendedProperties.Add("Deklarit.InternalName", "QuoteEstSuccessRate")
            MyBase.Columns.Add(Me.columnQuoteEstSuccessRate)
            ' Same settings as the estimated conversion date: nullable, and starting as DBNull on
            ' a row made by NewRow.
            Me.columnQuoteActConversionDate = New DataColumn("QuoteActConversionDate", GetType(Date), "", System.Data.MappingType.Element)
            Me.columnQuoteActConversionDate.AllowDBNull = True
            Me.columnQuoteActConversionDate.Caption = "Quote Act Conversion Date"
            Me.columnQuoteActConversionDate.DefaultValue = System.Convert.DBNull
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("DeklaritType", "dtime")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Description", "Quote Act Conversion Date")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Length", "7")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Decimals", "5")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteActConversionDate.ExtendedProperties.Add("Deklarit.InternalName", "QuoteActConversionDate")
            MyBase.Columns.Add(Me.columnQuoteActConversionDate)
            ' No MaxLength is set, so the "Length" entry of 1000 below does not limit what this
            ' column accepts.
            Me.columnQuoteMessage = New DataColumn("QuoteMessage", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteMessage.AllowDBNull = True
            Me.columnQuoteMessage.Caption = "Quote Message"
            Me.columnQuoteMessage.DefaultValue = System.Convert.DBNull
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteMessage.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteMessage.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteMessage.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteMessage.ExtendedProperties.Add("Description", "Quote Message")
            Me.columnQuoteMessage.ExtendedProperties.Add("Length", "1000")
            Me.columnQuoteMessage.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteMessage.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteMessage.ExtendedProperties.Add("Deklarit.InternalName", "QuoteMessage")
            MyBase.Columns.Add(Me.columnQuoteMessage)
            ' Required Boolean. It starts as DBNull, not False, so a row built with NewRow must
            ' have this set before it can be added.
            Me.columnQuoteColourLetterHead = New DataColumn("QuoteColourLetterHead", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteColourLetterHead.AllowDBNull = False
            Me.columnQuoteColourLetterHead.Caption = "Quote Colour Letter Head"
            Me.columnQuoteColourLetterHead.DefaultValue = System.Convert.DBNull
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Description", "Quote Colour Letter Head")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Length", "1")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteColourLetterHead.ExtendedProperties.Add("Deklarit.InternalName", "QuoteColourLetterHead")
            MyBase.Columns.Add(Me.columnQuoteColourLetterHead)
            ' Second required Boolean flag, with the same DBNull start.
            Me.columnQuotePrintTermsConditions = New DataColumn("QuotePrintTermsConditions", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnQuotePrintTermsConditions.AllowDBNull = False
            Me.columnQuotePrintTermsConditions.Caption = "Quote Print Terms Conditions"
            Me.columnQuotePrintTermsConditions.DefaultValue = System.Convert.DBNull
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Description", "Quote Print Terms Conditions")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Length", "1")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuotePrintTermsConditions.ExtendedProperties.Add("Deklarit.InternalName", "QuotePrintTermsConditions")
            MyBase.Columns.Add(Me.columnQuotePrintTermsConditions)
            ' Third required Boolean flag; the same rule applies.
            Me.columnQuoteIsVerbal = New DataColumn("QuoteIsVerbal", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteIsVerbal.AllowDBNull = False
            Me.columnQuoteIsVerbal.Caption = "Quote Is Verbal"
            Me.columnQuoteIsVerbal.DefaultValue = System.Convert.DBNull
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Description", "Quote Is Verbal")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Length", "1")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteIsVerbal.ExtendedProperties.Add("Deklarit.InternalName", "QuoteIsVerbal")
            MyBase.Columns.Add(Me.columnQuoteIsVerbal)
            ' Nullable Decimal. AddqQuoteRow always gives it a value; only SetQuoteGSTNull writes
            ' DBNull.
            Me.columnQuoteGST = New DataColumn("QuoteGST", GetType(Decimal), "", System.Data.MappingType.Element)
            ' Stored values are Decimal, as the constructor above declares. The string entries
            ' added below, including the type entry holding "int", are metadata and do not change
            ' the stored type.
            Me.columnQuoteGST.AllowDBNull = True
            Me.columnQuoteGST.Caption = "Quote GST"
            Me.columnQuoteGST.DefaultValue = System.Convert.DBNull
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteGST.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteGST.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteGST.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteGST.ExtendedProperties.Add("Description", "Quote GST")
            Me.columnQuoteGST.ExtendedProperties.Add("Length", "8")
            Me.columnQuoteGST.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteGST.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteGST.ExtendedProperties.Add("Deklarit.InternalName", "QuoteGST")
            MyBase.Columns.Add(Me.columnQuoteGST)
            ' Same shape as QuoteGST: a nullable Decimal starting as DBNull. Example: 12.345 is
            ' stored as 12.345, because the "Decimals" entry of 2 below does not round it.
            Me.columnQuoteFreight = New DataColumn("QuoteFreight", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteFreight.AllowDBNull = True
            Me.columnQuoteFreight.Caption = "Quote Freight"
            Me.columnQuoteFreight.DefaultValue = System.Convert.DBNull
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteFreight.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteFreight.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteFreight.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteFreight.ExtendedProperties.Add("Description", "Quote Freight")
            Me.columnQuoteFreight.ExtendedProperties.Add("Length", "8")
            Me.columnQuoteFreight.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteFreight.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteFreight.ExtendedProperties.Add("Deklarit.InternalName", "QuoteFreight")
            MyBase.Columns.Add(Me.columnQuoteFreight)
            ' Required Long. Its entries below include an auto-number domain type, but
            ' AutoIncrement is not set on this column, so the table never generates StageID
            ' values.
            Me.columnStageID = New DataColumn("StageID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnStageID.AllowDBNull = False
            Me.columnStageID.Caption = "Stage ID"
            Me.columnStageID.DefaultValue = System.Convert.DBNull
            Me.columnStageID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStageID.ExtendedProperties.Add("IsKey", "false")
            Me.columnStageID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnStageID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnStageID.ExtendedProperties.Add("Description", "Quote Stage")
            Me.columnStageID.ExtendedProperties.Add("Length", "12")
            Me.columnStageID.ExtendedProperties.Add("Decimals", "0")
            Me.columnStageID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnStageID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnStageID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnStageID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.InternalName", "StageID")
            MyBase.Columns.Add(Me.columnStageID)
            ' First of three string columns with a MaxLength of 250. QuoteCurrencyVariation and
            ' QuoteLostTo below carry the same limit.
            Me.columnQuoteProfIndemnity = New DataColumn("QuoteProfIndemnity", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteProfIndemnity.AllowDBNull = True
            Me.columnQuoteProfIndemnity.Caption = "Quote Prof Indemnity"
            Me.columnQuoteProfIndemnity.MaxLength = 250
            Me.columnQuoteProfIndemnity.DefaultValue = System.Convert.DBNull
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Description", "Quote Prof Indemnity")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteProfIndemnity.ExtendedProperties.Add("Deklarit.InternalName", "QuoteProfIndemnity")
            MyBase.Columns.Add(Me.columnQuoteProfIndemnity)
            Me.columnQuoteCurrencyVariation = New DataColumn("QuoteCurrencyVariation", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteCurrencyVariation.AllowDBNull = True
            Me.columnQuoteCurrencyVariation.Caption = "Quote Currency Variation"
            Me.columnQuoteCurrencyVariation.MaxLength = 250
            Me.columnQuoteCurrencyVariation.DefaultValue = System.Convert.DBNull
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Description", "Quote Currency Variation")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteCurrencyVariation.ExtendedProperties.Add("Deklarit.InternalName", "QuoteCurrencyVariation")
            MyBase.Columns.Add(Me.columnQuoteCurrencyVariation)
            ' Required Long like StageID, PaymentID and ReferralID. None of the four has
            ' AutoIncrement, so each value must come from the caller.
            Me.columnTradingNameID = New DataColumn("TradingNameID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnTradingNameID.AllowDBNull = False
            Me.columnTradingNameID.Caption = "Trading Name ID"
            Me.columnTradingNameID.DefaultValue = System.Convert.DBNull
            Me.columnTradingNameID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnTradingNameID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnTradingNameID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnTradingNameID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnTradingNameID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnTradingNameID.ExtendedProperties.Add("IsKey", "false")
            Me.columnTradingNameID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnTradingNameID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnTradingNameID.ExtendedProperties.Add("Description", "Trading Name ID")
            Me.columnTradingNameID.ExtendedProperties.Add("Length", "12")
            Me.columnTradingNameID.ExtendedProperties.Add("Decimals", "0")
            Me.columnTradingNameID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnTradingNameID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnTradingNameID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnTradingNameID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnTradingNameID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnTradingNameID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnTradingNameID.ExtendedProperties.Add("Deklarit.InternalName", "TradingNameID")
            MyBase.Columns.Add(Me.columnTradingNameID)
            Me.columnPaymentID = New DataColumn("PaymentID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnPaymentID.AllowDBNull = False
            Me.columnPaymentID.Caption = "Payment ID"
            Me.columnPaymentID.DefaultValue = System.Convert.DBNull
            Me.columnPaymentID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPaymentID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPaymentID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPaymentID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPaymentID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPaymentID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPaymentID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnPaymentID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPaymentID.ExtendedProperties.Add("Description", "Quote Payment")
            Me.columnPaymentID.ExtendedProperties.Add("Length", "12")
            Me.columnPaymentID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPaymentID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPaymentID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPaymentID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPaymentID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPaymentID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPaymentID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPaymentID.ExtendedProperties.Add("Deklarit.InternalName", "PaymentID")
            MyBase.Columns.Add(Me.columnPaymentID)
            Me.columnReferralID = New DataColumn("ReferralID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnReferralID.AllowDBNull = False
            Me.columnReferralID.Caption = "Referral ID"
            Me.columnReferralID.DefaultValue = System.Convert.DBNull
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnReferralID.ExtendedProperties.Add("IsKey", "false")
            Me.columnReferralID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnReferralID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnReferralID.ExtendedProperties.Add("Description", "Quote Referral")
            Me.columnReferralID.ExtendedProperties.Add("Length", "12")
            Me.columnReferralID.ExtendedProperties.Add("Decimals", "0")
            Me.columnReferralID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnReferralID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnReferralID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnReferralID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.InternalName", "ReferralID")
            MyBase.Columns.Add(Me.columnReferralID)
            Me.columnQuoteLostTo = New DataColumn("QuoteLostTo", GetType(String), "", System.Data.MappingType.Element)
            Me.columnQuoteLostTo.AllowDBNull = True
            Me.columnQuoteLostTo.Caption = "Quote Lost To"
            Me.columnQuoteLostTo.MaxLength = 250
            Me.columnQuoteLostTo.DefaultValue = System.Convert.DBNull
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteLostTo.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteLostTo.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnQuoteLostTo.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Description", "Quote Lost To")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Length", "250")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Decimals", "0")
            Me.columnQuoteLostTo.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("IsInReader", "true")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteLostTo.ExtendedProperties.Add("Deklarit.InternalName", "QuoteLostTo")
            MyBase.Columns.Add(Me.columnQuoteLostTo)
            ' First column with SuperType and SubtypeGroup entries. Like the other extended
            ' properties, these are string metadata only.
            Me.columnqQuoteCustomerCompanyCompanyID = New DataColumn("qQuoteCustomerCompanyCompanyID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnqQuoteCustomerCompanyCompanyID.AllowDBNull = False
            ' The caption is display text only and plays no part in name lookups such as InitVars.
            Me.columnqQuoteCustomerCompanyCompanyID.Caption = "Customer"
            Me.columnqQuoteCustomerCompanyCompanyID.DefaultValue = System.Convert.DBNull
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("SuperType", "CompanyID")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("SubtypeGroup", "qQuoteCustomerCompany")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("IsKey", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Description", "Customer")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Length", "12")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Decimals", "0")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqQuoteCustomerCompanyCompanyID.ExtendedProperties.Add("Deklarit.InternalName", "qQuoteCustomerCompanyCompanyID")
            MyBase.Columns.Add(Me.columnqQuoteCustomerCompanyCompanyID)
            Me.columnqQuoteCustomerCompanyCompanyName = New DataColumn("qQuoteCustomerCompanyCompanyName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqQuoteCustomerCompanyCompanyName.AllowDBNull = True
            Me.columnqQuoteCustomerCompanyCompanyName.Caption = "Company Name"
            Me.columnqQuoteCustomerCompanyCompanyName.MaxLength = 50
            Me.columnqQuoteCustomerCompanyCompanyName.DefaultValue = System.Convert.DBNull
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("SuperType", "CompanyName")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("SubtypeGroup", "qQuoteCustomerCompany")
            Me.columnqQuoteCustomerCompanyCompanyName.ExtendedProperties.Add("IsKey", "false")
            ' The "ReadOnly" extended property is metadata only. DataColumn.ReadOnly stays False,
            ' so the table still accepts writes to this column.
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
            MyBase.Columns.Add(Me.columnqQuoteCustomerCompanyCompanyName)
            ' Required Long at ItemArray index 22, followed by five nullable text columns of up to
            ' 50 characters each.
            Me.columnqCustomerContactContactID = New DataColumn("qCustomerContactContactID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactID.AllowDBNull = False
            Me.columnqCustomerContactContactID.Caption = "Customer Contact ID"
            Me.columnqCustomerContactContactID.DefaultValue = System.Convert.DBNull
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("SuperType", "ContactID")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Description", "Customer Contact ID")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Length", "12")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Decimals", "0")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactID.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactID")
            MyBase.Columns.Add(Me.columnqCustomerContactContactID)
            Me.columnqCustomerContactContactFirstName = New DataColumn("qCustomerContactContactFirstName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactFirstName.AllowDBNull = True
            Me.columnqCustomerContactContactFirstName.Caption = "Contact First Name"
            Me.columnqCustomerContactContactFirstName.MaxLength = 50
            Me.columnqCustomerContactContactFirstName.DefaultValue = System.Convert.DBNull
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("SuperType", "ContactFirstName")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Description", "Customer Contact First Name")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Length", "50")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Decimals", "0")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactFirstName.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactFirstName")
            MyBase.Columns.Add(Me.columnqCustomerContactContactFirstName)
            Me.columnqCustomerContactContactLastName = New DataColumn("qCustomerContactContactLastName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactLastName.AllowDBNull = True
            Me.columnqCustomerContactContactLastName.Caption = "Contact Last Name"
            Me.columnqCustomerContactContactLastName.MaxLength = 50
            Me.columnqCustomerContactContactLastName.DefaultValue = System.Convert.DBNull
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("SuperType", "ContactLastName")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Description", "Customer Contact Last Name")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Length", "50")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Decimals", "0")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactLastName.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactLastName")
            MyBase.Columns.Add(Me.columnqCustomerContactContactLastName)
            Me.columnqCustomerContactContactEmail = New DataColumn("qCustomerContactContactEmail", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactEmail.AllowDBNull = True
            Me.columnqCustomerContactContactEmail.Caption = "Contact Email"
            Me.columnqCustomerContactContactEmail.MaxLength = 50
            Me.columnqCustomerContactContactEmail.DefaultValue = System.Convert.DBNull
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("SuperType", "ContactEmail")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Description", "Contact Email")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Length", "50")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Decimals", "0")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactEmail.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactEmail")
            MyBase.Columns.Add(Me.columnqCustomerContactContactEmail)
            Me.columnqCustomerContactContactPhone1 = New DataColumn("qCustomerContactContactPhone1", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactPhone1.AllowDBNull = True
            Me.columnqCustomerContactContactPhone1.Caption = "Contact Phone1"
            Me.columnqCustomerContactContactPhone1.MaxLength = 50
            Me.columnqCustomerContactContactPhone1.DefaultValue = System.Convert.DBNull
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("SuperType", "ContactPhone1")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Description", "Contact Phone1")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Length", "50")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Decimals", "0")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactPhone1.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactPhone1")
            MyBase.Columns.Add(Me.columnqCustomerContactContactPhone1)
            Me.columnqCustomerContactContactFax = New DataColumn("qCustomerContactContactFax", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactFax.AllowDBNull = True
            Me.columnqCustomerContactContactFax.Caption = "Contact Fax"
            Me.columnqCustomerContactContactFax.MaxLength = 50
            Me.columnqCustomerContactContactFax.DefaultValue = System.Convert.DBNull
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("SuperType", "ContactFax")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("SubtypeGroup", "qCustomerContact")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("IsKey", "false")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Description", "Contact Fax")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Length", "50")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Decimals", "0")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqCustomerContactContactFax.ExtendedProperties.Add("Deklarit.InternalName", "qCustomerContactContactFax")
            MyBase.Columns.Add(Me.columnqCustomerContactContactFax)
            ' Required Long at index 28, followed by four nullable text columns of up to 50
            ' characters; the customer group above has five.
            Me.columnqEmployeeContactContactID = New DataColumn("qEmployeeContactContactID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactID.AllowDBNull = False
            Me.columnqEmployeeContactContactID.Caption = "Employee Contact ID"
            Me.columnqEmployeeContactContactID.DefaultValue = System.Convert.DBNull
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("SuperType", "ContactID")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("SubtypeGroup", "qEmployeeContact")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("IsKey", "false")
            Me.columnqEmployeeContactContactID.ExtendedProperties.Add("ReadOnly", "false")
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
            MyBase.Columns.Add(Me.columnqEmployeeContactContactID)
            Me.columnqEmployeeContactContactFirstName = New DataColumn("qEmployeeContactContactFirstName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactFirstName.AllowDBNull = True
            Me.columnqEmployeeContactContactFirstName.Caption = "Contact First Name"
            Me.columnqEmployeeContactContactFirstName.MaxLength = 50
            Me.columnqEmployeeContactContactFirstName.DefaultValue = System.Convert.DBNull
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("SuperType", "ContactFirstName")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("SubtypeGroup", "qEmployeeContact")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("IsKey", "false")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Description", "Contact First Name")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Length", "50")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Decimals", "0")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqEmployeeContactContactFirstName.ExtendedProperties.Add("Deklarit.InternalName", "qEmployeeContactContactFirstName")
            MyBase.Columns.Add(Me.columnqEmployeeContactContactFirstName)
            Me.columnqEmployeeContactContactLastName = New DataColumn("qEmployeeContactContactLastName", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactLastName.AllowDBNull = True
            Me.columnqEmployeeContactContactLastName.Caption = "Contact Last Name"
            Me.columnqEmployeeContactContactLastName.MaxLength = 50
            Me.columnqEmployeeContactContactLastName.DefaultValue = System.Convert.DBNull
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("SuperType", "ContactLastName")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("SubtypeGroup", "qEmployeeContact")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("IsKey", "false")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Description", "Contact Last Name")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Length", "50")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Decimals", "0")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqEmployeeContactContactLastName.ExtendedProperties.Add("Deklarit.InternalName", "qEmployeeContactContactLastName")
            MyBase.Columns.Add(Me.columnqEmployeeContactContactLastName)
            Me.columnqEmployeeContactContactEmail = New DataColumn("qEmployeeContactContactEmail", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactEmail.AllowDBNull = True
            Me.columnqEmployeeContactContactEmail.Caption = "Contact Email"
            Me.columnqEmployeeContactContactEmail.MaxLength = 50
            Me.columnqEmployeeContactContactEmail.DefaultValue = System.Convert.DBNull
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("SuperType", "ContactEmail")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("SubtypeGroup", "qEmployeeContact")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("IsKey", "false")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Description", "Contact Email")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Length", "50")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Decimals", "0")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqEmployeeContactContactEmail.ExtendedProperties.Add("Deklarit.InternalName", "qEmployeeContactContactEmail")
            MyBase.Columns.Add(Me.columnqEmployeeContactContactEmail)
            Me.columnqEmployeeContactContactPosition = New DataColumn("qEmployeeContactContactPosition", GetType(String), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactPosition.AllowDBNull = True
            Me.columnqEmployeeContactContactPosition.Caption = "Contact Position"
            Me.columnqEmployeeContactContactPosition.MaxLength = 50
            Me.columnqEmployeeContactContactPosition.DefaultValue = System.Convert.DBNull
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("SuperType", "ContactPosition")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("SubtypeGroup", "qEmployeeContact")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("IsKey", "false")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Description", "Contact Position")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Length", "50")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Decimals", "0")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("IsInReader", "true")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnqEmployeeContactContactPosition.ExtendedProperties.Add("Deklarit.InternalName", "qEmployeeContactContactPosition")
            MyBase.Columns.Add(Me.columnqEmployeeContactContactPosition)
            ' Last required column. Its default is DBNull rather than True, so a new row has no
            ' value here until one is set.
            Me.columnQuoteIsActive = New DataColumn("QuoteIsActive", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteIsActive.AllowDBNull = False
            Me.columnQuoteIsActive.Caption = "Quote Is Active"
            Me.columnQuoteIsActive.DefaultValue = System.Convert.DBNull
            Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteIsActive.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteIsActive.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteIsActive.ExtendedProperties.Add("ReadOnly", "false")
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
            ' Nullable and never set by AddqQuoteRow, so it stays DBNull unless something outside
            ' this class fills it.
            Me.columnQuoteTotalValue = New DataColumn("QuoteTotalValue", GetType(Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteTotalValue.AllowDBNull = True
            Me.columnQuoteTotalValue.Caption = "Quote Total Value"
            Me.columnQuoteTotalValue.DefaultValue = System.Convert.DBNull
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("IsKey", "false")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Description", "Quote Total Value")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Length", "8")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Decimals", "2")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("AllowDBNulls", "true")
            ' Unlike every other column here, this one gets no "IsInReader" entry, so a lookup of
            ' that key on this column returns Nothing.
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnQuoteTotalValue.ExtendedProperties.Add("Deklarit.InternalName", "QuoteTotalValue")
            MyBase.Columns.Add(Me.columnQuoteTotalValue)
            ' FindByQuoteID depends on this key, because Rows.Find needs a primary key. While
            ' constraints are enforced, a second row with the same QuoteID makes Rows.Add throw
            ' ConstraintException.
            Me.PrimaryKey = New DataColumn() {Me.columnQuoteID}
            ' Table-level extended properties, written with the table in the schema. As with the
            ' column entries, nothing in this class reads them.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "qQuote")
            Me.ExtendedProperties.Add("Description", "qQuote")
            ' The colon is just part of the key text. These entries do not limit what Rows.Add,
            ' the setters or Delete accept.
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")

        End Sub

        ''' <summary>
        ''' The base runs first, so the untyped RowChanged event fires before the typed one. The
        ''' Nothing check only avoids building event arguments when no one listens.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)

            ' The base raises the untyped RowChanged first, then the typed event follows. e.Action
            ' tells which change happened: for example Add after AddqQuoteRow, or Change after a
            ' setter on a row in the table.
            MyBase.OnRowChanged(e)
            If (Not (Me.qQuoteRowChangedEvent) Is Nothing) Then
                RaiseEvent qQuoteRowChanged(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' An exception thrown from a RowChanging handler propagates, and the change is not made.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)

            ' Raised before the change is applied. A setter on a row in the table arrives here
            ' with Action Change; a detached row from NewqQuoteRow raises no events.
            MyBase.OnRowChanging(e)
            If (Not (Me.qQuoteRowChangingEvent) Is Nothing) Then
                RaiseEvent qQuoteRowChanging(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' Raised after Delete. The row is then Deleted, and its current values can no longer be
        ''' read.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)

            ' The exception raised when a deleted row's fields are read is not an
            ' InvalidCastException. The typed getters therefore let it through unchanged instead
            ' of turning it into StrongTypingException.
            MyBase.OnRowDeleted(e)
            If (Not (Me.qQuoteRowDeletedEvent) Is Nothing) Then
                RaiseEvent qQuoteRowDeleted(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' An exception thrown from a handler here stops the deletion.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)

            ' The row still holds its values here, so handlers can read them before the deletion
            ' goes ahead.
            MyBase.OnRowDeleting(e)
            If (Not (Me.qQuoteRowDeletingEvent) Is Nothing) Then
                RaiseEvent qQuoteRowDeleting(Me, New qQuoteRowChangeEvent(CType(e.Row, qQuoteRow), e.Action))
            End If

        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out entirely instead of marking it Deleted, so a later update
        ''' sees no delete for it. Calling the row's Delete keeps that state.
        ''' </summary>
        Public Sub RemoveqQuoteRow(ByVal row As qQuoteRow)

            ' A row that is not in this table makes Rows.Remove throw IndexOutOfRangeException.
            Me.Rows.Remove(row)

        End Sub

        ''' <summary>
        ''' The sequence matches the table's XML shape: optional inline schema elements, then one
        ''' diffgram element.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As Schema.XmlSchemaSet) As Schema.XmlSchemaComplexType

            Dim type As Schema.XmlSchemaComplexType = New Schema.XmlSchemaComplexType()
            Dim sequence As Schema.XmlSchemaSequence = New Schema.XmlSchemaSequence()
            ' A new typed set is built only to obtain its schema and namespace. Its public
            ' constructor runs the full InitClass on each call.
            Dim ds As qQuoteDataSet = New qQuoteDataSet()
            ' The dataset schema goes into the caller's schema set, so the table type returned
            ' here can be checked against the qQuote definitions it contains.
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Schema.XmlSchemaAny = New Schema.XmlSchemaAny()
            ' The first wildcard admits elements in the XML Schema namespace, where an inline
            ' schema written ahead of the data lives.
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 also allows table XML that carries no inline schema at all.
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue stands for an unbounded maxOccurs, so any number of schema elements
            ' may come before the diffgram.
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates matched elements when the set holds a declaration for them
            ' and accepts them unchecked otherwise.
            any1.ProcessContents = Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Schema.XmlSchemaAny = New Schema.XmlSchemaAny()
            ' Row data arrives as a diffgram, which carries row states and original values along
            ' with current ones.
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' MinOccurs 1 with the default MaxOccurs of 1 requires exactly one diffgram element.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Schema.XmlSchemaAttribute = New Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            ' Fixed to the dataset's namespace, so an instance has to state that same namespace.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Schema.XmlSchemaAttribute = New Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            ' Pins the attribute to this class's name, so an instance document must name
            ' qQuoteDataTable.
            attribute2.FixedValue = "qQuoteDataTable"
            type.Attributes.Add(attribute2)
            ' The sequence is attached last; the two fixed attributes sit beside it on the same
            ' complex type.
            type.Particle = sequence
            Return type

        End Function

        ''' <summary>
        ''' The base restores the columns and rows. InitVars then binds the column fields that the
        ''' typed row properties read.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()

        End Sub

    End Class

    ''' <summary>
    ''' Typed row. Every property goes through the column objects the table caches, so the table's
    ''' InitVars must have run before any property is used.
    ''' </summary>
    Public Class qQuoteRow
        Inherits DataRow

        ''' <summary>
        ''' The owning table, cast once to the typed class so each property reaches the cached
        ''' column objects without a lookup by name.
        ''' </summary>
        Private tableqQuote As qQuoteDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Read once at construction. A row stays with the table that created it.
            Me.tableqQuote = CType(Me.Table, qQuoteDataTable)
        End Sub

        ''' <summary>
        ''' No DBNull handling is needed here, because AutoIncrement fills QuoteID on creation and
        ''' the column disallows DBNull.
        ''' </summary>
        Public Property QuoteID() As Long
            Get
                ' There is no Try block here, so a failed cast reaches the caller as the raw
                ' InvalidCastException.
                Return CType(Me(Me.tableqQuote.QuoteIDColumn), Long)
            End Get

            Set(ByVal Value As Long)
                ' Setting a QuoteID that another row already holds throws ConstraintException once
                ' the row is in the table.
                Me(Me.tableqQuote.QuoteIDColumn) = Value
            End Set
        End Property


        ''' <summary>
        ''' Relevant only where DBNull can get in, since the column disallows it. For a row from
        ''' NewqQuoteRow it returns False at once, because AutoIncrement has already filled the key.
        ''' </summary>
        Public Function IsQuoteIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteIDColumn)
        End Function

        ''' <summary>
        ''' Reading a DBNull field fails the cast, and the getter rethrows that as
        ''' StrongTypingException naming the column. Every getter below follows the same pattern, so
        ''' check the matching Is...Null first wherever null is possible.
        ''' </summary>
        Public Property QuoteNo() As String
            Get
                Try
                    ' Other exceptions, such as the one raised when reading a deleted row, pass
                    ' through the Catch unchanged.
                    Return CType(Me(Me.tableqQuote.QuoteNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteNo because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                ' The write goes through the row indexer, so the 50-character MaxLength applies.
                ' For a row in the table, the RowChanging and RowChanged events also fire.
                Me(Me.tableqQuote.QuoteNoColumn) = Value
            End Set
        End Property


        ''' <summary>
        ''' True for a row fresh from NewqQuoteRow until QuoteNo is set, because the column's
        ''' DefaultValue is DBNull.
        ''' </summary>
        Public Function IsQuoteNoNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteNoColumn)
        End Function


        ''' <summary>
        ''' QuoteNo disallows DBNull, so the table rejects a row left in this state.
        ''' </summary>
        Public Sub SetQuoteNoNull()
            Me(Me.tableqQuote.QuoteNoColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Nullable column: call IsQuoteDescriptionNull before reading.
        ''' </summary>
        Public Property QuoteDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteDescription because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.QuoteDescriptionColumn) = Value
            End Set
        End Property


        Public Function IsQuoteDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteDescriptionColumn)
        End Function


        ''' <summary>
        ''' Allowed at any time, because QuoteDescription accepts DBNull.
        ''' </summary>
        Public Sub SetQuoteDescriptionNull()
            Me(Me.tableqQuote.QuoteDescriptionColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteDateTime() As Date
            Get
                Try
                    ' For a required column like this one, the cast fails only when DBNull got in,
                    ' for example on a NewqQuoteRow row whose date was never set.
                    Return CType(Me(Me.tableqQuote.QuoteDateTimeColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteDateTime because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Date)
                Me(Me.tableqQuote.QuoteDateTimeColumn) = Value
            End Set
        End Property


        Public Function IsQuoteDateTimeNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteDateTimeColumn)
        End Function


        ''' <summary>
        ''' QuoteDateTime is required. After this call a detached row cannot be added, and the table
        ''' refuses the null for a row it already holds.
        ''' </summary>
        Public Sub SetQuoteDateTimeNull()
            Me(Me.tableqQuote.QuoteDateTimeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A Date cannot carry null. DBNull gets here only through SetQuoteEstConversionDateNull or
        ''' from loaded data.
        ''' </summary>
        Public Property QuoteEstConversionDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteEstConversionDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteEstConversionDate because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Date)
                ' Any Date stores a real value, including Date.MinValue. No Date passed to this
                ' setter becomes DBNull.
                Me(Me.tableqQuote.QuoteEstConversionDateColumn) = Value
            End Set
        End Property


        Public Function IsQuoteEstConversionDateNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteEstConversionDateColumn)
        End Function


        Public Sub SetQuoteEstConversionDateNull()
            Me(Me.tableqQuote.QuoteEstConversionDateColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteEstSuccessRate() As Short
            Get
                Try
                    ' The stored value is already a Short, so this cast cannot overflow.
                    Return CType(Me(Me.tableqQuote.QuoteEstSuccessRateColumn), Short)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteEstSuccessRate because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Short)
                Me(Me.tableqQuote.QuoteEstSuccessRateColumn) = Value
            End Set
        End Property


        Public Function IsQuoteEstSuccessRateNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteEstSuccessRateColumn)
        End Function


        Public Sub SetQuoteEstSuccessRateNull()
            Me(Me.tableqQuote.QuoteEstSuccessRateColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteActConversionDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteActConversionDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteActConversionDate because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Date)
                ' Same rule as the estimated date: once set, it can be cleared only with
                ' SetQuoteActConversionDateNull.
                Me(Me.tableqQuote.QuoteActConversionDateColumn) = Value
            End Set
        End Property


        Public Function IsQuoteActConversionDateNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteActConversionDateColumn)
        End Function


        Public Sub SetQuoteActConversionDateNull()
            Me(Me.tableqQuote.QuoteActConversionDateColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteMessage() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteMessageColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteMessage because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                ' QuoteMessage has no MaxLength, so strings of any length are stored as given.
                Me(Me.tableqQuote.QuoteMessageColumn) = Value
            End Set
        End Property


        Public Function IsQuoteMessageNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteMessageColumn)
        End Function


        Public Sub SetQuoteMessageNull()
            Me(Me.tableqQuote.QuoteMessageColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteColourLetterHead() As Boolean
            Get
                Try
                    ' A required Boolean loaded as DBNull fails this cast, which surfaces as
                    ' StrongTypingException.
                    Return CType(Me(Me.tableqQuote.QuoteColourLetterHeadColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteColourLetterHead because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Boolean)
                Me(Me.tableqQuote.QuoteColourLetterHeadColumn) = Value
            End Set
        End Property


        Public Function IsQuoteColourLetterHeadNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteColourLetterHeadColumn)
        End Function


        ''' <summary>
        ''' QuoteColourLetterHead is required, so the table will not accept the row while this value
        ''' stays DBNull.
        ''' </summary>
        Public Sub SetQuoteColourLetterHeadNull()
            Me(Me.tableqQuote.QuoteColourLetterHeadColumn) = System.Convert.DBNull
        End Sub

        Public Property QuotePrintTermsConditions() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuotePrintTermsConditionsColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuotePrintTermsConditions because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Boolean)
                Me(Me.tableqQuote.QuotePrintTermsConditionsColumn) = Value
            End Set
        End Property


        Public Function IsQuotePrintTermsConditionsNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuotePrintTermsConditionsColumn)
        End Function


        Public Sub SetQuotePrintTermsConditionsNull()
            Me(Me.tableqQuote.QuotePrintTermsConditionsColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteIsVerbal() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteIsVerbalColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteIsVerbal because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Boolean)
                Me(Me.tableqQuote.QuoteIsVerbalColumn) = Value
            End Set
        End Property


        Public Function IsQuoteIsVerbalNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteIsVerbalColumn)
        End Function


        Public Sub SetQuoteIsVerbalNull()
            Me(Me.tableqQuote.QuoteIsVerbalColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteGST() As Decimal
            Get
                Try
                    ' The stored Decimal comes back unchanged; no rounding to the two decimals
                    ' named in the metadata happens.
                    Return CType(Me(Me.tableqQuote.QuoteGSTColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteGST because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Decimal)
                Me(Me.tableqQuote.QuoteGSTColumn) = Value
            End Set
        End Property


        Public Function IsQuoteGSTNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteGSTColumn)
        End Function


        ''' <summary>
        ''' QuoteGST is nullable, so the table keeps the row with this value.
        ''' </summary>
        Public Sub SetQuoteGSTNull()
            Me(Me.tableqQuote.QuoteGSTColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteFreight() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteFreightColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFreight because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Decimal)
                Me(Me.tableqQuote.QuoteFreightColumn) = Value
            End Set
        End Property


        Public Function IsQuoteFreightNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteFreightColumn)
        End Function


        Public Sub SetQuoteFreightNull()
            Me(Me.tableqQuote.QuoteFreightColumn) = System.Convert.DBNull
        End Sub

        Public Property StageID() As Long
            Get
                Try
                    ' StageID is never generated by the table. DBNull here means it was never set,
                    ' or was cleared with SetStageIDNull.
                    Return CType(Me(Me.tableqQuote.StageIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StageID because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Long)
                Me(Me.tableqQuote.StageIDColumn) = Value
            End Set
        End Property


        Public Function IsStageIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.StageIDColumn)
        End Function


        Public Sub SetStageIDNull()
            Me(Me.tableqQuote.StageIDColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteProfIndemnity() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteProfIndemnityColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteProfIndemnity because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                ' The 250-character MaxLength is checked on this write.
                Me(Me.tableqQuote.QuoteProfIndemnityColumn) = Value
            End Set
        End Property


        Public Function IsQuoteProfIndemnityNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteProfIndemnityColumn)
        End Function


        Public Sub SetQuoteProfIndemnityNull()
            Me(Me.tableqQuote.QuoteProfIndemnityColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteCurrencyVariation() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteCurrencyVariationColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteCurrencyVariation because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.QuoteCurrencyVariationColumn) = Value
            End Set
        End Property


        Public Function IsQuoteCurrencyVariationNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteCurrencyVariationColumn)
        End Function


        Public Sub SetQuoteCurrencyVariationNull()
            Me(Me.tableqQuote.QuoteCurrencyVariationColumn) = System.Convert.DBNull
        End Sub

        Public Property TradingNameID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.TradingNameIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TradingNameID because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Long)
                Me(Me.tableqQuote.TradingNameIDColumn) = Value
            End Set
        End Property


        Public Function IsTradingNameIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.TradingNameIDColumn)
        End Function


        Public Sub SetTradingNameIDNull()
            Me(Me.tableqQuote.TradingNameIDColumn) = System.Convert.DBNull
        End Sub

        Public Property PaymentID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.PaymentIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PaymentID because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Long)
                Me(Me.tableqQuote.PaymentIDColumn) = Value
            End Set
        End Property


        Public Function IsPaymentIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.PaymentIDColumn)
        End Function


        Public Sub SetPaymentIDNull()
            Me(Me.tableqQuote.PaymentIDColumn) = System.Convert.DBNull
        End Sub

        Public Property ReferralID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.ReferralIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ReferralID because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Long)
                Me(Me.tableqQuote.ReferralIDColumn) = Value
            End Set
        End Property


        Public Function IsReferralIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.ReferralIDColumn)
        End Function


        Public Sub SetReferralIDNull()
            Me(Me.tableqQuote.ReferralIDColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteLostTo() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteLostToColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteLostTo because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                ' QuoteLostTo also has a 250-character limit, checked on every write through this
                ' setter.
                Me(Me.tableqQuote.QuoteLostToColumn) = Value
            End Set
        End Property


        Public Function IsQuoteLostToNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteLostToColumn)
        End Function


        Public Sub SetQuoteLostToNull()
            Me(Me.tableqQuote.QuoteLostToColumn) = System.Convert.DBNull
        End Sub

        Public Property qQuoteCustomerCompanyCompanyID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qQuoteCustomerCompanyCompanyID because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Long)
                ' Changing this ID does not refresh qQuoteCustomerCompanyCompanyName; the two
                ' columns hold independent values.
                Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn) = Value
            End Set
        End Property


        Public Function IsqQuoteCustomerCompanyCompanyIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn)
        End Function


        Public Sub SetqQuoteCustomerCompanyCompanyIDNull()
            Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The column's "ReadOnly" flag is metadata only, so this setter still writes.
        ''' </summary>
        Public Property qQuoteCustomerCompanyCompanyName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qQuoteCustomerCompanyCompanyName because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn) = Value
            End Set
        End Property


        Public Function IsqQuoteCustomerCompanyCompanyNameNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn)
        End Function


        Public Sub SetqQuoteCustomerCompanyCompanyNameNull()
            Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn) = System.Convert.DBNull
        End Sub

        Public Property qCustomerContactContactID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactID because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Long)
                ' Setting the contact ID leaves the five customer contact text columns as they
                ' were.
                Me(Me.tableqQuote.qCustomerContactContactIDColumn) = Value
            End Set
        End Property


        Public Function IsqCustomerContactContactIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactIDColumn)
        End Function


        Public Sub SetqCustomerContactContactIDNull()
            Me(Me.tableqQuote.qCustomerContactContactIDColumn) = System.Convert.DBNull
        End Sub

        Public Property qCustomerContactContactFirstName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactFirstNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactFirstName because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                ' MaxLength 50 applies here, as for the other contact text columns.
                Me(Me.tableqQuote.qCustomerContactContactFirstNameColumn) = Value
            End Set
        End Property


        Public Function IsqCustomerContactContactFirstNameNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactFirstNameColumn)
        End Function


        Public Sub SetqCustomerContactContactFirstNameNull()
            Me(Me.tableqQuote.qCustomerContactContactFirstNameColumn) = System.Convert.DBNull
        End Sub

        Public Property qCustomerContactContactLastName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactLastNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactLastName because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qCustomerContactContactLastNameColumn) = Value
            End Set
        End Property


        Public Function IsqCustomerContactContactLastNameNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactLastNameColumn)
        End Function


        Public Sub SetqCustomerContactContactLastNameNull()
            Me(Me.tableqQuote.qCustomerContactContactLastNameColumn) = System.Convert.DBNull
        End Sub

        Public Property qCustomerContactContactEmail() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactEmailColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactEmail because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qCustomerContactContactEmailColumn) = Value
            End Set
        End Property


        Public Function IsqCustomerContactContactEmailNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactEmailColumn)
        End Function


        Public Sub SetqCustomerContactContactEmailNull()
            Me(Me.tableqQuote.qCustomerContactContactEmailColumn) = System.Convert.DBNull
        End Sub

        Public Property qCustomerContactContactPhone1() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactPhone1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactPhone1 because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qCustomerContactContactPhone1Column) = Value
            End Set
        End Property


        Public Function IsqCustomerContactContactPhone1Null() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactPhone1Column)
        End Function


        Public Sub SetqCustomerContactContactPhone1Null()
            Me(Me.tableqQuote.qCustomerContactContactPhone1Column) = System.Convert.DBNull
        End Sub

        Public Property qCustomerContactContactFax() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactFaxColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactFax because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qCustomerContactContactFaxColumn) = Value
            End Set
        End Property


        Public Function IsqCustomerContactContactFaxNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qCustomerContactContactFaxColumn)
        End Function


        Public Sub SetqCustomerContactContactFaxNull()
            Me(Me.tableqQuote.qCustomerContactContactFaxColumn) = System.Convert.DBNull
        End Sub

        Public Property qEmployeeContactContactID() As Long
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qEmployeeContactContactIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactID because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Long)
                ' Setting the employee contact ID leaves its four text columns unchanged.
                Me(Me.tableqQuote.qEmployeeContactContactIDColumn) = Value
            End Set
        End Property


        Public Function IsqEmployeeContactContactIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qEmployeeContactContactIDColumn)
        End Function


        Public Sub SetqEmployeeContactContactIDNull()
            Me(Me.tableqQuote.qEmployeeContactContactIDColumn) = System.Convert.DBNull
        End Sub

        Public Property qEmployeeContactContactFirstName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qEmployeeContactContactFirstNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactFirstName because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qEmployeeContactContactFirstNameColumn) = Value
            End Set
        End Property


        Public Function IsqEmployeeContactContactFirstNameNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qEmployeeContactContactFirstNameColumn)
        End Function


        Public Sub SetqEmployeeContactContactFirstNameNull()
            Me(Me.tableqQuote.qEmployeeContactContactFirstNameColumn) = System.Convert.DBNull
        End Sub

        Public Property qEmployeeContactContactLastName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qEmployeeContactContactLastNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactLastName because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qEmployeeContactContactLastNameColumn) = Value
            End Set
        End Property


        Public Function IsqEmployeeContactContactLastNameNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qEmployeeContactContactLastNameColumn)
        End Function


        Public Sub SetqEmployeeContactContactLastNameNull()
            Me(Me.tableqQuote.qEmployeeContactContactLastNameColumn) = System.Convert.DBNull
        End Sub

        Public Property qEmployeeContactContactEmail() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qEmployeeContactContactEmailColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactEmail because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qEmployeeContactContactEmailColumn) = Value
            End Set
        End Property


        Public Function IsqEmployeeContactContactEmailNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qEmployeeContactContactEmailColumn)
        End Function


        Public Sub SetqEmployeeContactContactEmailNull()
            Me(Me.tableqQuote.qEmployeeContactContactEmailColumn) = System.Convert.DBNull
        End Sub

        Public Property qEmployeeContactContactPosition() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qEmployeeContactContactPositionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactPosition because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As String)
                Me(Me.tableqQuote.qEmployeeContactContactPositionColumn) = Value
            End Set
        End Property


        Public Function IsqEmployeeContactContactPositionNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.qEmployeeContactContactPositionColumn)
        End Function


        Public Sub SetqEmployeeContactContactPositionNull()
            Me(Me.tableqQuote.qEmployeeContactContactPositionColumn) = System.Convert.DBNull
        End Sub

        Public Property QuoteIsActive() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteIsActive because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Boolean)
                ' Writing True or False replaces the DBNull a row from NewqQuoteRow starts with.
                ' The row needs one of the two before it can be added.
                Me(Me.tableqQuote.QuoteIsActiveColumn) = Value
            End Set
        End Property


        Public Function IsQuoteIsActiveNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteIsActiveColumn)
        End Function


        Public Sub SetQuoteIsActiveNull()
            Me(Me.tableqQuote.QuoteIsActiveColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' DBNull unless filled from outside this class. Check IsQuoteTotalValueNull before
        ''' reading.
        ''' </summary>
        Public Property QuoteTotalValue() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteTotalValueColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteTotalValue because it is DBNull.", e)
                End Try
            End Get

            Set(ByVal Value As Decimal)
                ' Writing a value replaces the DBNull. Nothing in the row keeps this column in
                ' step with the other columns.
                Me(Me.tableqQuote.QuoteTotalValueColumn) = Value
            End Set
        End Property


        Public Function IsQuoteTotalValueNull() As Boolean
            Return Me.IsNull(Me.tableqQuote.QuoteTotalValueColumn)
        End Function


        ''' <summary>
        ''' Resets the column to DBNull, the state AddqQuoteRow leaves it in.
        ''' </summary>
        Public Sub SetQuoteTotalValueNull()
            Me(Me.tableqQuote.QuoteTotalValueColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Arguments for the four typed row events. Row is the same object the table holds, not a copy.
    ''' </summary>
    Public Class qQuoteRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' Set once in the constructor and never changed; both fields are exposed only through
        ''' read-only properties.
        ''' </summary>
        Private eventRow As qQuoteRow

        Private eventAction As DataRowAction

        ''' <summary>
        ''' The table's four On... overrides call this with the row cast from the untyped event and
        ''' the action passed through unchanged.
        ''' </summary>
        Public Sub New(ByVal row As qQuoteRow, ByVal action As DataRowAction)

            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action

        End Sub

        ''' <summary>
        ''' Returns the field set by the constructor. It is Nothing only if the code creating the
        ''' arguments passes Nothing.
        ''' </summary>
        Public ReadOnly Property Row() As qQuoteRow
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' Carries the DataRowAction of the underlying event, such as Add, Change, Delete or
        ''' Commit.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler signature shared by qQuoteRowChanged, qQuoteRowChanging, qQuoteRowDeleted and
    ''' qQuoteRowDeleting.
    ''' </summary>
    Public Delegate Sub qQuoteRowChangeEventHandler(ByVal sender As Object, ByVal e As qQuoteRowChangeEvent)

End Class
