' Defines a strongly typed ADO.NET DataSet holding one table of address records, whose rows expose
' each column as a typed property. The dataset owns the table, the table builds its nine columns
' and its primary key, and each row caches its table so it can reach columns through the table's
' typed column properties. The dataset and the table keep their parts in fields rather than
' looking them up each time. The clone, XML-read and table-removal paths call InitVars afterwards
' to rebind those fields by name to whatever schema is now present. The table also re-raises the
' standard row events as typed events that carry the nested event-args class.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema


''' <summary>
''' Serializable dataset wrapping a single xAddressesDataTable. The typed field is first set in
''' InitClassBase and refreshed by InitVars wherever the schema may have been replaced.
''' </summary>
<Serializable()> _
Public Class xAddressesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Typed reference to the table named "xAddresses" in Tables. InitVars sets it to Nothing when
    ''' no such table exists, so after a Reset or a table removal the xAddresses property can return
    ''' Nothing until a table is added back and InitVars runs.
    ''' </summary>
    Private tablexAddresses As xAddressesDataTable

    ''' <summary>
    ''' Backing store for the SchemaSerializationMode override. It starts as IncludeSchema, which
    ''' sends the XML-read and XML-deserialization paths through the branch that rebuilds the schema
    ''' from incoming data via a plain DataSet and Merge.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Content visibility lets a designer persist the table's contents through this property, while
    ''' Tables and Relations are hidden further down.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xAddresses() As xAddressesDataTable
        Get
            ' Returns the cached field instead of looking the table up. The result is only current
            ' if InitVars has run since the last schema change.
            Return Me.tablexAddresses
        End Get
    End Property

    ''' <summary>
    ''' Builds the full schema, including the extended properties, in one Begin/EndInit bracket.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.BeginInit()
        ' InitClass must run only once per instance, because it adds extended properties with Add,
        ' which throws on a duplicate key.
        Me.InitClass()
        ' SchemaChanged reacts only to removals, so one handler serves both the table and the
        ' relation collections. It is attached after InitClass, so the table addition made while
        ' building the schema never reaches it.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Keeps the mode in this class's own field, so Clone has to copy it across to the new
    ''' instance.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to attach Hidden designer visibility. It returns the same collection as the
    ''' base property.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    ''' <summary>
    ''' Shadowed only for Hidden designer visibility, like Tables above.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' The DefaultValue attribute tells designers that True need not be persisted. Reads and writes
    ''' go straight to the base property.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Runs InitClassBase only. A dataset set up this way gets its name, namespace and empty typed
    ''' table, but none of the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub


    ''' <summary>
    ''' The base clone copies the schema but not the data into a new instance of this type.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As xAddressesDataSet = CType(MyBase.Clone(), xAddressesDataSet)
        ' Rebinds the clone's typed field and column fields to the clone's own table. Without this
        ' step they would not refer to the clone's table.
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False stops a designer from writing Tables out. Table contents are persisted
    ''' through the xAddresses property instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps a designer from persisting the relation collection. This dataset
    ''' defines no relations of its own.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializexAddresses() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads a dataset from XML. Which branch runs depends on the schema mode the base class
    ''' detects from the reader.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            ' Reset removes every table. The resulting Remove event runs SchemaChanged, which
            ' leaves the typed field as Nothing until InitVars is called at the end of this
            ' branch.
            Me.Reset()
            ' The XML is read into an untyped dataset first, so the incoming schema and rows can
            ' be moved across once the typed table is in place.
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("xAddresses")) Is Nothing) Then
                ' Adds an empty typed table with the same name. The copy constructor carries over
                ' only table-level settings. The columns and rows arrive with the Merge below,
                ' which matches tables by name and so fills this typed table.
                Me.Tables.Add(New xAddressesDataTable(ds.Tables("xAddresses")))
            End If
            ' Copies dataset-level settings before merging, so the merged data is held under the
            ' incoming name, namespace, locale, case rule and constraint setting.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False lets incoming values replace current ones.
            ' MissingSchemaAction.Add creates any column or table the target lacks, and that is
            ' how the empty typed table receives its columns here.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Binds the typed field and the table's column fields to the schema just built by the
            ' merge.
            Me.InitVars()
        Else
            ' In this branch the schema built by the constructor stays in place. The extended
            ' properties that InitClass added are dropped, and the XML is read straight into the
            ' existing tables.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Produces this dataset's schema as an XmlSchema object by writing it as text to memory and
    ''' parsing it back.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream. Without this the reader would start at the end of what was written
        ' and find no schema.
        stream.Position = 0
        ' With no validation handler passed, a schema error surfaces as an exception rather than
        ' being reported and skipped.
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Default overload, which also rebinds the table's column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' With initTable False only the dataset's typed field is rebound. The binary deserialization
    ''' path uses this because there the table's own deserialization constructor has already bound
    ''' its columns.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' If no table has this name, the lookup yields Nothing and the field becomes Nothing. The
        ' column rebinding below is then skipped.
        Me.tablexAddresses = CType(MyBase.Tables("xAddresses"), xAddressesDataTable)
        If initTable Then
            If (Not (Me.tablexAddresses) Is Nothing) Then
                Me.tablexAddresses.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for table and relation collection changes. Additions and refreshes are
    ''' ignored, and only a removal triggers a rebind of the fields.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this dataset's complete schema to the caller's schema set. It returns a complex type
    ''' whose only content is an xs:any element in the dataset's namespace, which points readers at
    ''' that registered schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As XmlSchemaComplexType
        ' A fresh instance is built only to obtain its schema and namespace, so the result does
        ' not depend on any existing data.
        Dim ds As xAddressesDataSet = New xAddressesDataSet()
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
    ''' Deserialization constructor. Passing False as the third argument tells the base not to build
    ''' the schema, because this constructor does that itself.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        ' With binary remoting format the base has already restored tables and data. Only the
        ' typed field needs binding, and the handlers need attaching, before returning early.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For XML-format serialization the schema travels as a string under the "XmlSchema" key.
        ' It is rebuilt before any data is loaded.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            ' Mirrors the IncludeSchema branch of ReadXmlSerializable, but reads only the schema.
            ' The empty typed table gets its columns through the Merge.
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("xAddresses")) Is Nothing) Then
                Me.Tables.Add(New xAddressesDataTable(ds.Tables("xAddresses")))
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
            ' Here the schema text is read straight into this dataset, without the typed-table and
            ' merge steps.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows. It has to follow the schema steps above, because rows need
        ' their columns to exist first.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Full initialisation used by the public constructor: the base schema, then the dataset-level
    ''' metadata entries.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        ' String metadata stored in ExtendedProperties. Nothing in this file reads these entries
        ' back, and Add throws if a key is already present.
        Me.ExtendedProperties.Add("DataAdapterName", "xAddressesDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2015")
        Me.ExtendedProperties.Add("DataSetName", "xAddressesDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IxAddressesDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "xAddresses")
        Me.ExtendedProperties.Add("ObjectDescription", "xAddresses")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        Me.ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub
    ''' <summary>
    ''' Minimal schema shared by InitClass and InitializeDerivedDataSet: the dataset's name, its
    ''' namespace, and one new typed table.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "xAddressesDataSet"
        Me.Namespace = "http://www.tempuri.org/xAddresses"

        Me.tablexAddresses = New xAddressesDataTable()
        ' Adding through MyBase.Tables raises an Add event rather than a Remove, so SchemaChanged
        ' leaves the field alone.
        MyBase.Tables.Add(Me.tablexAddresses)
    End Sub

    ''' <summary>
    ''' Typed table holding the address columns. It exposes each column through a property, adds
    ''' typed row creation, lookup and events, and enumerates over its rows.
    ''' </summary>
    <Serializable()> _
Public Class xAddressesDataTable
        Inherits DataTable
        Implements IEnumerable

        ''' <summary>
        ''' Column fields are filled either by InitClass, when the columns are created, or by
        ''' InitVars, when existing columns are looked up by name. A field stays Nothing if no
        ''' column with that name exists.
        ''' </summary>
        Private columnAddressID As DataColumn

        Private columnAddressLine1 As DataColumn

        Private columnAddressLine2 As DataColumn

        Private columnAddressTypeID As DataColumn

        Private columnSuburbID As DataColumn

        Private columnStateID As DataColumn

        Private columnPostcodeID As DataColumn

        Private columnCountryID As DataColumn

        Private columnCompanyID As DataColumn


        ''' <summary>
        ''' Builds the table with all nine columns and its primary key. The name is set before
        ''' InitClass runs.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "xAddresses"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies table-level settings from an untyped table, but no columns or rows. The source
        ''' table must belong to a DataSet, because the comparisons below read table.DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New(table.TableName)
            ' Copies CaseSensitive, Locale and Namespace only where they differ from the source's
            ' dataset. Otherwise the table keeps its default and follows whichever dataset it is
            ' added to.
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then Me.CaseSensitive = table.CaseSensitive
            ' Locales are compared by culture name, so two distinct CultureInfo objects for the
            ' same culture count as equal and are not copied.
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then Me.Locale = table.Locale
            If table.Namespace <> table.DataSet.Namespace Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Hidden from property browsers. It gives the same number as Rows.Count, including rows
        ''' marked Deleted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Typed indexer over Rows. Valid indexes run from 0 to Count minus 1, and the Rows indexer
        ''' throws outside that range.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xAddressesRow
            Get
                Return CType(Me.Rows(index), xAddressesRow)
            End Get
        End Property

        Public Event xAddressesRowChanged As xAddressesRowChangeEventHandler

        Public Event xAddressesRowChanging As xAddressesRowChangeEventHandler

        Public Event xAddressesRowDeleted As xAddressesRowChangeEventHandler

        Public Event xAddressesRowDeleting As xAddressesRowChangeEventHandler

        ''' <summary>
        ''' Enumerates the underlying DataRow objects, so each item comes back as Object and has to
        ''' be cast to xAddressesRow.
        ''' </summary>
        Public Overloads Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The base clone creates an instance of this type with copied columns but no rows.
        ''' InitVars then points the column fields at the clone's columns rather than at this
        ''' table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xAddressesDataTable = CType(MyBase.Clone(), xAddressesDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row should come from NewxAddressesRow on this table. Rows.Add throws if the row
        ''' already belongs to a table, or if a constraint such as the unique AddressID fails.
        ''' </summary>
        Public Overloads Sub AddxAddressesRow(ByVal row As xAddressesRow)
            Me.Rows.Add(row)
        End Sub


        ''' <summary>
        ''' NewRow builds the row through NewRowFromBuilder, so the cast always succeeds. The row is
        ''' detached, already holds the next AddressID, and has DBNull in every other column until
        ''' they are set.
        ''' </summary>
        Public Function NewxAddressesRow() As xAddressesRow
            Dim row As xAddressesRow = CType(Me.NewRow(), xAddressesRow)
            Return row
        End Function

        ''' <summary>
        ''' Factory the base NewRow calls, which makes every row created by this table an
        ''' xAddressesRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New xAddressesRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type this table holds.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xAddressesRow)
        End Function

        ''' <summary>
        ''' Rows.Remove deletes and accepts the change in one step. The row leaves the table with no
        ''' Deleted state left for later change tracking.
        ''' </summary>
        Public Sub RemovexAddressesRow(ByVal row As xAddressesRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Schema type describing this table on its own. It registers the full dataset schema in
        ''' the set, then declares a sequence of an xs:any from the XSD namespace followed by a
        ''' diffgram element.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim ds As xAddressesDataSet = New xAddressesDataSet()
            ' Registers the whole dataset schema, so the table's elements can be resolved against
            ' it.
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 with MaxOccurs Decimal.MaxValue means the schema part may appear any
            ' number of times, including not at all. In the schema object model, Decimal.MaxValue
            ' stands for unbounded.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' The diffgram element must appear exactly once, since MaxOccurs keeps its default of
            ' 1.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            ' Fixed attributes record the dataset namespace and the typed table's name, so a
            ' reader can identify which typed table the content belongs to.
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "xAddressesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base deserialization restores columns and rows. InitVars then binds the column
        ''' fields to those restored columns by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        ''' <summary>
        ''' Each column property returns its cached field, which is Nothing if InitVars found no
        ''' column with that name.
        ''' </summary>
        Public ReadOnly Property AddressIDColumn() As DataColumn
            Get
                Return Me.columnAddressID
            End Get
        End Property

        Public ReadOnly Property AddressLine1Column() As DataColumn
            Get
                Return Me.columnAddressLine1
            End Get
        End Property

        Public ReadOnly Property AddressLine2Column() As DataColumn
            Get
                Return Me.columnAddressLine2
            End Get
        End Property

        Public ReadOnly Property AddressTypeIDColumn() As DataColumn
            Get
                Return Me.columnAddressTypeID
            End Get
        End Property

        Public ReadOnly Property SuburbIDColumn() As DataColumn
            Get
                Return Me.columnSuburbID
            End Get
        End Property

        Public ReadOnly Property StateIDColumn() As DataColumn
            Get
                Return Me.columnStateID
            End Get
        End Property

        Public ReadOnly Property PostcodeIDColumn() As DataColumn
            Get
                Return Me.columnPostcodeID
            End Get
        End Property

        Public ReadOnly Property CountryIDColumn() As DataColumn
            Get
                Return Me.columnCountryID
            End Get
        End Property

        Public ReadOnly Property CompanyIDColumn() As DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

        ''' <summary>
        ''' Creates, fills and adds a row in one call. AddressID is not a parameter because the
        ''' auto-increment column assigns it.
        ''' </summary>
        Public Overloads Function AddxAddressesRow( _
                    ByVal addressLine1 As String, _
                    ByVal addressLine2 As String, _
                    ByVal addressTypeID As Long, _
                    ByVal suburbID As Long, _
                    ByVal stateID As Long, _
                    ByVal postcodeID As Long, _
                    ByVal countryID As Long, _
                    ByVal companyID As Long) As xAddressesRow
            ' In a fresh table the first row made here gets AddressID -1 and the second gets -2,
            ' following the seed and step set in InitClass.
            Dim rowxAddressesRow As xAddressesRow = CType(Me.NewRow(), xAddressesRow)
            ' String values longer than the column's MaxLength of 250 characters are rejected when
            ' assigned.
            rowxAddressesRow("AddressLine1") = addressLine1
            rowxAddressesRow("AddressLine2") = addressLine2
            rowxAddressesRow("AddressTypeID") = addressTypeID
            rowxAddressesRow("SuburbID") = suburbID
            rowxAddressesRow("StateID") = stateID
            rowxAddressesRow("PostcodeID") = postcodeID
            rowxAddressesRow("CountryID") = countryID
            rowxAddressesRow("CompanyID") = companyID
            ' Adding checks constraints, so a duplicate AddressID throws here when
            ' EnforceConstraints is True.
            Me.Rows.Add(rowxAddressesRow)
            Return rowxAddressesRow
        End Function

        ''' <summary>
        ''' Looks up by primary key, which InitClass sets to AddressID alone, so the key array has
        ''' one element. It returns Nothing when no row matches.
        ''' </summary>
        Public Function FindByAddressID(ByVal addressID As Long) As xAddressesRow
            Return CType(Me.Rows.Find(New Object() {addressID}), xAddressesRow)
        End Function

        ''' <summary>
        ''' Rebinds the column fields by name after Clone or deserialization has created columns
        ''' that this instance did not make itself.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnAddressID = MyBase.Columns("AddressID")
            Me.columnAddressLine1 = MyBase.Columns("AddressLine1")
            Me.columnAddressLine2 = MyBase.Columns("AddressLine2")
            Me.columnAddressTypeID = MyBase.Columns("AddressTypeID")
            Me.columnSuburbID = MyBase.Columns("SuburbID")
            Me.columnStateID = MyBase.Columns("StateID")
            Me.columnPostcodeID = MyBase.Columns("PostcodeID")
            Me.columnCountryID = MyBase.Columns("CountryID")
            Me.columnCompanyID = MyBase.Columns("CompanyID")
        End Sub

        ''' <summary>
        ''' Creates the nine columns in order, then sets the primary key and the table metadata.
        ''' Calling it a second time on the same table throws, because Columns.Add rejects a
        ''' duplicate column name.
        ''' </summary>
        Public Sub InitClass()
            Me.columnAddressID = New DataColumn("AddressID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnAddressID.AllowDBNull = False
            Me.columnAddressID.Caption = "Address ID"
            ' Unique, together with the primary key set at the end, makes Rows.Add reject a second
            ' row with the same AddressID while constraints are enforced.
            Me.columnAddressID.Unique = True
            Me.columnAddressID.AutoIncrement = True
            ' Seed -1 with step -1 gives new rows -1, -2, -3 and so on. Because these keys stay
            ' negative, they cannot equal any positive AddressID already in the table.
            Me.columnAddressID.AutoIncrementSeed = -1
            Me.columnAddressID.AutoIncrementStep = -1
            ' Column-level metadata as plain strings. Only Caption, MaxLength and the other
            ' DataColumn properties set here change how the column behaves.
            Me.columnAddressID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnAddressID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnAddressID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnAddressID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnAddressID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnAddressID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnAddressID.ExtendedProperties.Add("IsKey", "true")
            Me.columnAddressID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnAddressID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnAddressID.ExtendedProperties.Add("Description", "Address ID")
            Me.columnAddressID.ExtendedProperties.Add("Length", "12")
            Me.columnAddressID.ExtendedProperties.Add("Decimals", "0")
            Me.columnAddressID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnAddressID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnAddressID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnAddressID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnAddressID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnAddressID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnAddressID.ExtendedProperties.Add("Deklarit.InternalName", "AddressID")
            ' Columns are added in this order, which sets their ordinal positions in the table.
            MyBase.Columns.Add(Me.columnAddressID)
            Me.columnAddressLine1 = New DataColumn("AddressLine1", GetType(System.String), "", System.Data.MappingType.Element)
            ' AllowDBNull False combined with a DBNull default means a new row starts out null
            ' here. Rows.Add rejects the row unless AddressLine1 has been given a value first, and
            ' the same rule applies to every later column.
            Me.columnAddressLine1.AllowDBNull = False
            Me.columnAddressLine1.Caption = "Address Line1"
            ' MaxLength limits stored strings to 250 characters, which matches the "Length"
            ' metadata entry below.
            Me.columnAddressLine1.MaxLength = 250
            Me.columnAddressLine1.DefaultValue = System.Convert.DBNull
            Me.columnAddressLine1.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnAddressLine1.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnAddressLine1.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnAddressLine1.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnAddressLine1.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnAddressLine1.ExtendedProperties.Add("IsKey", "false")
            Me.columnAddressLine1.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnAddressLine1.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnAddressLine1.ExtendedProperties.Add("Description", "Address Line1")
            Me.columnAddressLine1.ExtendedProperties.Add("Length", "250")
            Me.columnAddressLine1.ExtendedProperties.Add("Decimals", "0")
            Me.columnAddressLine1.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnAddressLine1.ExtendedProperties.Add("IsInReader", "true")
            Me.columnAddressLine1.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnAddressLine1.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnAddressLine1.ExtendedProperties.Add("Deklarit.InternalName", "AddressLine1")
            MyBase.Columns.Add(Me.columnAddressLine1)
            Me.columnAddressLine2 = New DataColumn("AddressLine2", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnAddressLine2.AllowDBNull = False
            Me.columnAddressLine2.Caption = "Address Line2"
            Me.columnAddressLine2.MaxLength = 250
            Me.columnAddressLine2.DefaultValue = System.Convert.DBNull
            Me.columnAddressLine2.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnAddressLine2.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnAddressLine2.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnAddressLine2.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnAddressLine2.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnAddressLine2.ExtendedProperties.Add("IsKey", "false")
            Me.columnAddressLine2.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnAddressLine2.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnAddressLine2.ExtendedProperties.Add("Description", "Address Line2")
            Me.columnAddressLine2.ExtendedProperties.Add("Length", "250")
            Me.columnAddressLine2.ExtendedProperties.Add("Decimals", "0")
            Me.columnAddressLine2.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnAddressLine2.ExtendedProperties.Add("IsInReader", "true")
            Me.columnAddressLine2.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnAddressLine2.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnAddressLine2.ExtendedProperties.Add("Deklarit.InternalName", "AddressLine2")
            MyBase.Columns.Add(Me.columnAddressLine2)
            Me.columnAddressTypeID = New DataColumn("AddressTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnAddressTypeID.AllowDBNull = False
            Me.columnAddressTypeID.Caption = "Address Type ID"
            Me.columnAddressTypeID.DefaultValue = System.Convert.DBNull
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnAddressTypeID.ExtendedProperties.Add("IsKey", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnAddressTypeID.ExtendedProperties.Add("Description", "Address Type ID")
            Me.columnAddressTypeID.ExtendedProperties.Add("Length", "12")
            Me.columnAddressTypeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnAddressTypeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnAddressTypeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.InternalName", "AddressTypeID")
            MyBase.Columns.Add(Me.columnAddressTypeID)
            Me.columnSuburbID = New DataColumn("SuburbID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnSuburbID.AllowDBNull = False
            Me.columnSuburbID.Caption = "Suburb ID"
            Me.columnSuburbID.DefaultValue = System.Convert.DBNull
            Me.columnSuburbID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSuburbID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSuburbID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSuburbID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSuburbID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSuburbID.ExtendedProperties.Add("IsKey", "false")
            Me.columnSuburbID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnSuburbID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnSuburbID.ExtendedProperties.Add("Description", "Suburb ID")
            Me.columnSuburbID.ExtendedProperties.Add("Length", "12")
            Me.columnSuburbID.ExtendedProperties.Add("Decimals", "0")
            Me.columnSuburbID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnSuburbID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnSuburbID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSuburbID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSuburbID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSuburbID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSuburbID.ExtendedProperties.Add("Deklarit.InternalName", "SuburbID")
            MyBase.Columns.Add(Me.columnSuburbID)
            Me.columnStateID = New DataColumn("StateID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnStateID.AllowDBNull = False
            Me.columnStateID.Caption = "State ID"
            Me.columnStateID.DefaultValue = System.Convert.DBNull
            Me.columnStateID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStateID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStateID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStateID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStateID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStateID.ExtendedProperties.Add("IsKey", "false")
            Me.columnStateID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnStateID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnStateID.ExtendedProperties.Add("Description", "State ID")
            Me.columnStateID.ExtendedProperties.Add("Length", "12")
            Me.columnStateID.ExtendedProperties.Add("Decimals", "0")
            Me.columnStateID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnStateID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnStateID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnStateID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStateID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStateID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStateID.ExtendedProperties.Add("Deklarit.InternalName", "StateID")
            MyBase.Columns.Add(Me.columnStateID)
            Me.columnPostcodeID = New DataColumn("PostcodeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPostcodeID.AllowDBNull = False
            Me.columnPostcodeID.Caption = "Postcode ID"
            Me.columnPostcodeID.DefaultValue = System.Convert.DBNull
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPostcodeID.ExtendedProperties.Add("IsKey", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPostcodeID.ExtendedProperties.Add("Description", "Postcode ID")
            Me.columnPostcodeID.ExtendedProperties.Add("Length", "12")
            Me.columnPostcodeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnPostcodeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnPostcodeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.InternalName", "PostcodeID")
            MyBase.Columns.Add(Me.columnPostcodeID)
            Me.columnCountryID = New DataColumn("CountryID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCountryID.AllowDBNull = False
            Me.columnCountryID.Caption = "Country ID"
            Me.columnCountryID.DefaultValue = System.Convert.DBNull
            Me.columnCountryID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCountryID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCountryID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCountryID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCountryID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCountryID.ExtendedProperties.Add("IsKey", "false")
            Me.columnCountryID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCountryID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnCountryID.ExtendedProperties.Add("Description", "Country ID")
            Me.columnCountryID.ExtendedProperties.Add("Length", "12")
            Me.columnCountryID.ExtendedProperties.Add("Decimals", "0")
            Me.columnCountryID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnCountryID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnCountryID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCountryID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCountryID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCountryID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCountryID.ExtendedProperties.Add("Deklarit.InternalName", "CountryID")
            MyBase.Columns.Add(Me.columnCountryID)
            Me.columnCompanyID = New DataColumn("CompanyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCompanyID.AllowDBNull = False
            ' The caption reads "Customer" rather than echoing the column name as the other
            ' columns do, so anything displaying captions will show that word.
            Me.columnCompanyID.Caption = "Customer"
            Me.columnCompanyID.DefaultValue = System.Convert.DBNull
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnCompanyID.ExtendedProperties.Add("IsKey", "false")
            Me.columnCompanyID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnCompanyID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnCompanyID.ExtendedProperties.Add("Description", "Customer")
            Me.columnCompanyID.ExtendedProperties.Add("Length", "12")
            Me.columnCompanyID.ExtendedProperties.Add("Decimals", "0")
            Me.columnCompanyID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnCompanyID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnCompanyID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnCompanyID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnCompanyID.ExtendedProperties.Add("Deklarit.InternalName", "CompanyID")
            MyBase.Columns.Add(Me.columnCompanyID)
            ' Setting the primary key enables Rows.Find, which FindByAddressID relies on.
            Me.PrimaryKey = New DataColumn() {Me.columnAddressID}
            ' Table-level metadata strings. Nothing in this file reads them back.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "xAddresses")
            Me.ExtendedProperties.Add("Description", "xAddresses")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")

        End Sub

        ''' <summary>
        ''' The base call comes first, so handlers of the standard RowChanged event run before
        ''' handlers of the typed event.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' The cast holds because every row in this table is created through NewRowFromBuilder.
            RaiseEvent xAddressesRowChanged(Me, New xAddressesRowChangeEvent(CType(e.Row, xAddressesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a change is committed. The base handlers run first, then the typed
        ''' handlers receive the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent xAddressesRowChanging(Me, New xAddressesRowChangeEvent(CType(e.Row, xAddressesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Typed counterpart of RowDeleted, raised after the base event.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent xAddressesRowDeleted(Me, New xAddressesRowChangeEvent(CType(e.Row, xAddressesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Typed counterpart of RowDeleting, raised after the base event and before the delete
        ''' completes.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent xAddressesRowDeleting(Me, New xAddressesRowChangeEvent(CType(e.Row, xAddressesRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row exposing each column as a property. Every access goes through the column objects
    ''' held by the row's table, so the table's column fields must be bound.
    ''' </summary>
    Public Class xAddressesRow
        Inherits DataRow

        ''' <summary>
        ''' Typed view of the owning table, captured once when the row is built.
        ''' </summary>
        Private tablexAddresses As xAddressesDataTable

        ''' <summary>
        ''' Only the table's NewRowFromBuilder creates rows, so Me.Table is already an
        ''' xAddressesDataTable at this point.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablexAddresses = CType(Me.Table, xAddressesDataTable)
        End Sub

        ''' <summary>
        ''' AddressID has no SetNull method, since the column disallows null and is filled by
        ''' auto-increment.
        ''' </summary>
        Public Property AddressID() As Long
            Get
                Return CType(Me(Me.tablexAddresses.AddressIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexAddresses.AddressIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Reports whether the key column holds DBNull in the row's current version.
        ''' </summary>
        Public Function IsAddressIDNull() As Boolean
            Return Me.IsNull(Me.tablexAddresses.AddressIDColumn)
        End Function

        ''' <summary>
        ''' Reading this property while the column holds DBNull makes the cast fail. That failure is
        ''' rethrown as a StrongTypingException, so callers should check IsAddressLine1Null first.
        ''' </summary>
        Public Property AddressLine1() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.AddressLine1Column), String)
                Catch e As System.InvalidCastException
                    ' The original InvalidCastException is kept as the inner exception.
                    Throw New System.Data.StrongTypingException("Cannot get value AddressLine1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablexAddresses.AddressLine1Column) = value
            End Set
        End Property

        ''' <summary>
        ''' The check to call before reading AddressLine1, whose getter throws on DBNull.
        ''' </summary>
        Public Function IsAddressLine1Null() As Boolean
            Return Me.IsNull(Me.tablexAddresses.AddressLine1Column)
        End Function

        Public Sub SetAddressLine1Null()
            Me(Me.tablexAddresses.AddressLine1Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as AddressLine1: a DBNull value surfaces as a StrongTypingException when
        ''' read.
        ''' </summary>
        Public Property AddressLine2() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.AddressLine2Column), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value AddressLine2 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablexAddresses.AddressLine2Column) = value
            End Set
        End Property

        Public Function IsAddressLine2Null() As Boolean
            Return Me.IsNull(Me.tablexAddresses.AddressLine2Column)
        End Function

        Public Sub SetAddressLine2Null()
            Me(Me.tablexAddresses.AddressLine2Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The Long getter follows the same pattern. A DBNull value gives a StrongTypingException
        ''' instead of a zero.
        ''' </summary>
        Public Property AddressTypeID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.AddressTypeIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value AddressTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexAddresses.AddressTypeIDColumn) = value
            End Set
        End Property

        Public Function IsAddressTypeIDNull() As Boolean
            Return Me.IsNull(Me.tablexAddresses.AddressTypeIDColumn)
        End Function

        Public Sub SetAddressTypeIDNull()
            Me(Me.tablexAddresses.AddressTypeIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same typed-getter pattern as AddressTypeID, applied to the suburb column.
        ''' </summary>
        Public Property SuburbID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.SuburbIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value SuburbID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexAddresses.SuburbIDColumn) = value
            End Set
        End Property

        Public Function IsSuburbIDNull() As Boolean
            Return Me.IsNull(Me.tablexAddresses.SuburbIDColumn)
        End Function

        Public Sub SetSuburbIDNull()
            Me(Me.tablexAddresses.SuburbIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same typed-getter pattern, applied to the state column.
        ''' </summary>
        Public Property StateID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.StateIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value StateID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexAddresses.StateIDColumn) = value
            End Set
        End Property

        Public Function IsStateIDNull() As Boolean
            Return Me.IsNull(Me.tablexAddresses.StateIDColumn)
        End Function

        Public Sub SetStateIDNull()
            Me(Me.tablexAddresses.StateIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same typed-getter pattern, applied to the postcode column.
        ''' </summary>
        Public Property PostcodeID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.PostcodeIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value PostcodeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexAddresses.PostcodeIDColumn) = value
            End Set
        End Property

        Public Function IsPostcodeIDNull() As Boolean
            Return Me.IsNull(Me.tablexAddresses.PostcodeIDColumn)
        End Function

        Public Sub SetPostcodeIDNull()
            Me(Me.tablexAddresses.PostcodeIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same typed-getter pattern, applied to the country column.
        ''' </summary>
        Public Property CountryID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.CountryIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value CountryID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexAddresses.CountryIDColumn) = value
            End Set
        End Property

        Public Function IsCountryIDNull() As Boolean
            Return Me.IsNull(Me.tablexAddresses.CountryIDColumn)
        End Function

        Public Sub SetCountryIDNull()
            Me(Me.tablexAddresses.CountryIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same typed-getter pattern, applied to the column whose caption is "Customer".
        ''' </summary>
        Public Property CompanyID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.CompanyIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value CompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexAddresses.CompanyIDColumn) = value
            End Set
        End Property

        Public Function IsCompanyIDNull() As Boolean
            Return Me.IsNull(Me.tablexAddresses.CompanyIDColumn)
        End Function

        Public Sub SetCompanyIDNull()
            Me(Me.tablexAddresses.CompanyIDColumn) = System.Convert.DBNull
        End Sub


    End Class

    ''' <summary>
    ''' Event data passed to the typed row events. It holds the affected row and the DataRowAction
    ''' taken from the base event, and both are fixed at construction.
    ''' </summary>
    Public Class xAddressesRowChangeEvent
        Inherits EventArgs

        Private eventRow As xAddressesRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As xAddressesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As xAddressesRow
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
    ''' Signature shared by the four typed row events of xAddressesDataTable.
    ''' </summary>
    Public Delegate Sub xAddressesRowChangeEventHandler(ByVal sender As Object, ByVal e As xAddressesRowChangeEvent)

End Class
