' Defines a typed ADO.NET DataSet that holds one table, xUsers, with four typed columns: a Long
' user ID, an Integer privilege level, a String privilege description and a Boolean active flag.
' The DataSet caches its table in a field, and the table caches its columns in fields; both
' InitVars methods rebind these caches by name whenever tables are cloned, deserialized, read from
' XML or removed. Typed rows read values through the table's cached columns and turn a DBNull cast
' failure into a StrongTypingException. The table converts the base DataTable row events into
' typed events carrying an xUsersRowChangeEvent. Option Strict Off allows the late-bound
' comparisons and implicit narrowing used below.
Option Strict Off
Option Explicit On

<System.Serializable()> _
Public Class sLogonDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the "xUsers" table; InitVars refreshes it from the Tables collection, so
    ''' it becomes Nothing after that table is removed.
    ''' </summary>
    Private tablexUsers As xUsersDataTable
    ''' <summary>
    ''' Starts as IncludeSchema, so a new instance serializes its schema along with its data unless
    ''' a caller changes this.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema


    ''' <summary>
    ''' Content visibility lets the designer serialize the table's contents through this property,
    ''' while Tables and Relations below are hidden from it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xUsers() As xUsersDataTable
        Get
            Return Me.tablexUsers
        End Get
    End Property


    ''' <summary>
    ''' Handlers are attached only after InitClass has added the table, inside BeginInit/EndInit, so
    ''' building the schema does not go through SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub


    ''' <summary>
    ''' Read by the serialization paths and copied by Clone; DetermineSchemaSerializationMode
    ''' decides separately which mode incoming data was written with.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal Value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property


    ''' <summary>
    ''' Shadows the base property only to hide it from designer serialization; it returns the same
    ''' collection.
    ''' </summary>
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


    ''' <summary>
    ''' Declares True as the designer default; get and set pass straight through to the base value.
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
    ''' When the base DataSet invokes this hook, only InitClassBase runs, so the name, namespace and
    ''' xUsers table are rebuilt without the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub


    ''' <summary>
    ''' The base clone builds the copy's schema itself, so InitVars must rebind the copy's cached
    ''' table and column fields or its typed members would refer to objects that are not in the
    ''' copy.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As sLogonDataSet = CType(MyBase.Clone, sLogonDataSet)
        cln.InitVars()
        ' Copied explicitly so the clone serializes its schema in the same mode as the source.
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function


    ''' <summary>
    ''' Returning False here and below keeps the designer from writing the Tables and Relations
    ''' collections; the table is reached through the xUsers property.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function


    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' The designer finds this method by the ShouldSerialize-plus-property-name convention and,
    ''' because it returns False, never writes xUsers as a value.
    ''' </summary>
    Private Function ShouldSerializexUsers() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' For included-schema XML the instance is reset and rebuilt from whatever the reader supplies;
    ''' otherwise the existing typed schema is kept and only data and properties are read into it.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            ' Reading into an untyped DataSet first exposes the incoming schema so its settings
            ' can be copied onto this typed instance.
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ds.ReadXml(reader)
            If (Not (ds.Tables("xUsers")) Is Nothing) Then
                ' The table-copy constructor makes an empty table with no columns; the columns and
                ' rows arrive through the Merge below.
                Me.Tables.Add(New xUsersDataTable(ds.Tables("xUsers")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add lets the merge create the columns the typed table lacks and
            ' then load the rows; False means changes already in this instance are not preserved
            ' over incoming values.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            ' Must follow the merge, because only now do the "xUsers" table and its columns exist
            ' to be bound.
            Me.InitVars()
        Else
            ' Cleared because ReadXml adds the incoming extended properties on top of those
            ' InitClass set up.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub


    ''' <summary>
    ''' Round-trips the schema through memory: WriteXmlSchema emits the XSD text and XmlSchema.Read
    ''' parses it back into an object model.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' The writer leaves the stream at its end; without rewinding, the reader would see no
        ' content.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function


    ''' <summary>
    ''' Full rebind, which also asks the table to rebind its column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub


    ''' <summary>
    ''' Passing False refreshes only the table field, for cases where the table has already bound
    ''' its own columns, such as binary deserialization through the table's protected constructor.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' Tables returns Nothing when no table has this name, and casting Nothing leaves the field
        ' Nothing, which the check below guards.
        Me.tablexUsers = CType(Me.Tables("xUsers"), xUsersDataTable)
        If initTable = True Then
            If (Not (Me.tablexUsers) Is Nothing) Then
                Me.tablexUsers.InitVars()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Only removals matter: after a table is removed its cached reference would be stale, and
    ''' InitVars sets it to Nothing. Adds are ignored.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub


    ''' <summary>
    ''' Adds the full dataset schema to the set and returns a complex type whose only particle is a
    ''' sequence with one xs:any in the dataset namespace, so any element from that schema is
    ''' accepted. A new instance is built just to produce the schema.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As sLogonDataSet = New sLogonDataSet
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
    ''' Deserialization constructor; passing False tells the base not to build a schema, so this
    ''' constructor either accepts what binary deserialization restored or builds the schema itself
    ''' from the "XmlSchema" entry.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        ' In the binary case the base has already restored tables and data, so only the cached
        ' fields and schema-change handlers need setting up before returning early.
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' Schema text stored under "XmlSchema" in the serialization info; it describes the
        ' structure only, and the rows are loaded later by GetSerializationData.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Same rebuild as ReadXmlSerializable, but starting from schema text only, so the
            ' merge adds just the columns and no rows.
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("xUsers")) Is Nothing) Then
                Me.Tables.Add(New xUsersDataTable(ds.Tables("xUsers")))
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
            ' The schema is read directly into this instance when it was not serialized with
            ' IncludeSchema.
            Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows into the schema now in place; it has to run after the schema
        ' is built.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last so that building the schema does not trigger SchemaChanged.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub


    ''' <summary>
    ''' Runs once from the public constructor. After the core schema it records descriptive metadata
    ''' as string pairs in ExtendedProperties; nothing in this class reads them back, and they
    ''' travel with the schema when it is written.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        ExtendedProperties.Add("DataAdapterName", "sLogonDataAdapter")
        ExtendedProperties.Add("BigImage", " ")
        ExtendedProperties.Add("SmallImage", " ")
        ExtendedProperties.Add("Image", " ")
        ExtendedProperties.Add("Deklarit.PermissionBaseId", "2036")
        ExtendedProperties.Add("DataSetName", "sLogonDataSet")
        ExtendedProperties.Add("DataAdapterInterfaceName", "IsLogonDataAdapter")
        ExtendedProperties.Add("ObjectName", "sLogon")
        ExtendedProperties.Add("ObjectDescription", "sLogon")
        ExtendedProperties.Add("ObjectType", "DataProvider")
        ExtendedProperties.Add("ObjectPath", "\DataProviders")
        ExtendedProperties.Add("NameSpace", "WeldaTra")
        ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        ExtendedProperties.Add("CachePriority", "Medium")
        ExtendedProperties.Add("DefaultBusinessComponent", "xUsers")
        ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub


    ''' <summary>
    ''' Shared by InitClass and InitializeDerivedDataSet: sets the dataset name and namespace, then
    ''' creates the table, caches it and adds it to Tables.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "sLogonDataSet"
        Me.Namespace = "http://www.tempuri.org/sLogon"
        Me.tablexUsers = New xUsersDataTable
        Me.Tables.Add(Me.tablexUsers)
    End Sub


    ''' <summary>
    ''' Typed table with four fixed columns whose DataColumn objects are cached in fields. For Each
    ''' over the table yields its DataRow objects.
    ''' </summary>
    <System.Serializable()> _
    Public Class xUsersDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnUserID As System.Data.DataColumn
        Private columnPrivilegeLevel As System.Data.DataColumn
        Private columnPrivilegeDescription As System.Data.DataColumn
        Private columnUserIsActive As System.Data.DataColumn


        Public Sub New()
            MyBase.New()
            Me.TableName = "xUsers"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub


        ''' <summary>
        ''' Used when rebuilding from an untyped table. Only table-level settings are copied, and no
        ''' columns are created. CaseSensitive, Locale and Namespace are set only when they differ
        ''' from the source's DataSet, so otherwise they follow the containing DataSet. The source
        ''' table must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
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
        ''' Hidden from property browsers; it is the same value as Rows.Count.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property


        ''' <summary>
        ''' Casts the row to xUsersRow; an index outside 0 to Count-1 throws from the Rows
        ''' collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xUsersRow
            Get
                Return CType(Me.Rows(index), xUsersRow)
            End Get
        End Property

        ''' <summary>
        ''' This event and the three below are raised by the OnRow overrides at the end of this
        ''' class, each after the matching base DataTable event.
        ''' </summary>
        Public Event xUsersRowChanged As xUsersRowChangeEventHandler


        Public Event xUsersRowChanging As xUsersRowChangeEventHandler


        Public Event xUsersRowDeleted As xUsersRowChangeEventHandler


        Public Event xUsersRowDeleting As xUsersRowChangeEventHandler


        ''' <summary>
        ''' Exposes the Rows enumerator, so each element is an xUsersRow typed as Object.
        ''' </summary>
        Public Overloads Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Rebinds the column fields on the copy so its column properties refer to the copy's own
        ''' columns.
        ''' </summary>
        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As xUsersDataTable = CType(MyBase.Clone, xUsersDataTable)
            cln.InitVars()
            Return cln
        End Function


        ''' <summary>
        ''' Adds a row that must have been created by this table, for example through NewxUsersRow,
        ''' and not yet added.
        ''' </summary>
        Public Sub AddxUsersRow(ByVal row As xUsersRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast always succeeds. The returned row is
        ''' detached and every column holds DBNull until it is set and added.
        ''' </summary>
        Public Function NewxUsersRow() As xUsersRow
            Dim rowxUsersRow As xUsersRow = CType(Me.NewRow, xUsersRow)
            Return rowxUsersRow
        End Function

        ''' <summary>
        ''' Makes the base create typed rows, which is what lets every cast to xUsersRow in this
        ''' class succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xUsersRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base which row type to use when it builds row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xUsersRow)
        End Function

        Public Sub RemovexUsersRow(ByVal row As xUsersRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table as a sequence of an optional, repeatable inline XML Schema element
        ''' followed by one required diffgram element, both processed leniently. Fixed attributes
        ''' carry the dataset namespace and the type name. MaxOccurs of Decimal.MaxValue stands for
        ''' unbounded.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As sLogonDataSet = New sLogonDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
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
            attribute2.FixedValue = "xUsersDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function


        ''' <summary>
        ''' Binary deserialization constructor: the base restores the columns, and InitVars then
        ''' binds the fields to them by name.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        ''' <summary>
        ''' This property and the three below return the cached column, which is Nothing if InitVars
        ''' found no column by that name.
        ''' </summary>
        Public ReadOnly Property UserIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnUserID
            End Get
        End Property


        Public ReadOnly Property PrivilegeLevelColumn() As System.Data.DataColumn
            Get
                Return Me.columnPrivilegeLevel
            End Get
        End Property


        Public ReadOnly Property PrivilegeDescriptionColumn() As System.Data.DataColumn
            Get
                Return Me.columnPrivilegeDescription
            End Get
        End Property


        Public ReadOnly Property UserIsActiveColumn() As System.Data.DataColumn
            Get
                Return Me.columnUserIsActive
            End Get
        End Property


        ''' <summary>
        ''' Values go into ItemArray by position, so the arguments must follow the column order
        ''' UserID, PrivilegeLevel, PrivilegeDescription, UserIsActive; for example (7, 2, "Admin",
        ''' True) fills those columns in turn. Rows.Add raises the changing and changed events and
        ''' throws if a constraint fails.
        ''' </summary>
        Public Function AddxUsersRow(ByVal userID As Long, ByVal privilegeLevel As Integer, ByVal privilegeDescription As String, ByVal userIsActive As Boolean) As xUsersRow
            Dim rowxUsersRow As xUsersRow = CType(Me.NewRow, xUsersRow)
            rowxUsersRow.ItemArray = New Object() {userID, privilegeLevel, privilegeDescription, userIsActive}
            Me.Rows.Add(rowxUsersRow)
            Return rowxUsersRow
        End Function

        ''' <summary>
        ''' Binds by column name, so a renamed or missing column leaves its field Nothing and the
        ''' row properties fail when they use it.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnUserID = Me.Columns("UserID")
            Me.columnPrivilegeLevel = Me.Columns("PrivilegeLevel")
            Me.columnPrivilegeDescription = Me.Columns("PrivilegeDescription")
            Me.columnUserIsActive = Me.Columns("UserIsActive")
        End Sub
        ''' <summary>
        ''' Runs only from the public constructor and defines the four columns in the order
        ''' AddxUsersRow's ItemArray relies on. Each DefaultValue is DBNull, so new rows start null.
        ''' </summary>
        Sub InitClass()

            Me.columnUserID = New System.Data.DataColumn("UserID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnUserID.Caption = "User ID"
            Me.columnUserID.DefaultValue = Convert.DBNull
            Me.columnUserID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnUserID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnUserID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnUserID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnUserID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnUserID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            ' Entries such as AutoNumber, ReadOnly and AllowDBNulls are metadata strings only; the
            ' DataColumn's own AutoIncrement, ReadOnly and AllowDBNull stay at their defaults.
            Me.columnUserID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnUserID.ExtendedProperties.Add("IsKey", "false")
            Me.columnUserID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnUserID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnUserID.ExtendedProperties.Add("Description", "User ID")
            Me.columnUserID.ExtendedProperties.Add("Length", "12")
            Me.columnUserID.ExtendedProperties.Add("Decimals", "0")
            Me.columnUserID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnUserID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnUserID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnUserID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnUserID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnUserID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnUserID.ExtendedProperties.Add("Deklarit.InternalName", "UserID")
            Me.Columns.Add(Me.columnUserID)

            Me.columnPrivilegeLevel = New System.Data.DataColumn("PrivilegeLevel", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnPrivilegeLevel.Caption = "Privilege Level"
            Me.columnPrivilegeLevel.DefaultValue = Convert.DBNull
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("IsKey", "false")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Description", "Privilege Level")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Length", "5")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Decimals", "0")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPrivilegeLevel.ExtendedProperties.Add("Deklarit.InternalName", "PrivilegeLevel")
            Me.Columns.Add(Me.columnPrivilegeLevel)

            Me.columnPrivilegeDescription = New System.Data.DataColumn("PrivilegeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPrivilegeDescription.Caption = "Privilege Description"
            ' MaxLength makes the column reject strings longer than 50 characters when a value is
            ' set, whereas the "Length" entry below is only metadata.
            Me.columnPrivilegeDescription.MaxLength = 50
            Me.columnPrivilegeDescription.DefaultValue = Convert.DBNull
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Description", "Privilege Description")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Length", "50")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("AllowDBNulls", "true")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnPrivilegeDescription.ExtendedProperties.Add("Deklarit.InternalName", "PrivilegeDescription")
            Me.Columns.Add(Me.columnPrivilegeDescription)

            Me.columnUserIsActive = New System.Data.DataColumn("UserIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnUserIsActive.Caption = "User Is Active"
            Me.columnUserIsActive.DefaultValue = Convert.DBNull
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnUserIsActive.ExtendedProperties.Add("IsKey", "false")
            Me.columnUserIsActive.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnUserIsActive.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnUserIsActive.ExtendedProperties.Add("Description", "User Is Active")
            Me.columnUserIsActive.ExtendedProperties.Add("Length", "1")
            Me.columnUserIsActive.ExtendedProperties.Add("Decimals", "0")
            Me.columnUserIsActive.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnUserIsActive.ExtendedProperties.Add("IsInReader", "true")
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnUserIsActive.ExtendedProperties.Add("Deklarit.InternalName", "UserIsActive")
            Me.Columns.Add(Me.columnUserIsActive)

            ' Table-level metadata strings; nothing in this class reads them.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "sLogon")
            Me.ExtendedProperties.Add("Description", "xUsers")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")

        End Sub


        ''' <summary>
        ''' The base handlers run first, then the typed event with the same row and action. This
        ''' override and the three below follow the same pattern.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent xUsersRowChanged(Me, New xUsersRowChangeEvent(CType(e.Row, xUsersRow), e.Action))
        End Sub


        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent xUsersRowChanging(Me, New xUsersRowChangeEvent(CType(e.Row, xUsersRow), e.Action))
        End Sub


        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent xUsersRowDeleted(Me, New xUsersRowChangeEvent(CType(e.Row, xUsersRow), e.Action))
        End Sub


        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent xUsersRowDeleting(Me, New xUsersRowChangeEvent(CType(e.Row, xUsersRow), e.Action))
        End Sub

    End Class


    ''' <summary>
    ''' Typed row whose properties read and write through the owning table's cached columns.
    ''' </summary>
    Public Class xUsersRow
        Inherits System.Data.DataRow

        Private tablexUsers As xUsersDataTable

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is captured once at construction, because every property below goes
            ' through its column fields.
            Me.tablexUsers = CType(Me.Table, xUsersDataTable)
        End Sub


        ''' <summary>
        ''' Reading a null value fails inside CType with InvalidCastException, which is rethrown as
        ''' StrongTypingException, so call IsUserIDNull first when the value may be null.
        ''' </summary>
        Public Property UserID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexUsers.UserIDColumn), Long)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value UserID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexUsers.UserIDColumn) = value
            End Set
        End Property


        ''' <summary>
        ''' Checks the current value by column, so it works even before the row is added to a table.
        ''' </summary>
        Public Function IsUserIDNull() As Boolean
            Return Me.IsNull(Me.tablexUsers.UserIDColumn)
        End Function


        ''' <summary>
        ''' The only way to clear the value, because the Long setter cannot accept Nothing as a
        ''' null.
        ''' </summary>
        Public Sub SetUserIDNull()
            Me(Me.tablexUsers.UserIDColumn) = Convert.DBNull
        End Sub


        ''' <summary>
        ''' Same DBNull rule as UserID: call IsPrivilegeLevelNull before reading a possibly null
        ''' value.
        ''' </summary>
        Public Property PrivilegeLevel() As Integer
            Get
                Try
                    Return CType(Me(Me.tablexUsers.PrivilegeLevelColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value PrivilegeLevel because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.tablexUsers.PrivilegeLevelColumn) = value
            End Set
        End Property


        Public Function IsPrivilegeLevelNull() As Boolean
            Return Me.IsNull(Me.tablexUsers.PrivilegeLevelColumn)
        End Function


        Public Sub SetPrivilegeLevelNull()
            Me(Me.tablexUsers.PrivilegeLevelColumn) = Convert.DBNull
        End Sub


        ''' <summary>
        ''' CType of DBNull to String fails, so a null description throws StrongTypingException
        ''' rather than returning Nothing.
        ''' </summary>
        Public Property PrivilegeDescription() As String
            Get
                Try
                    Return CType(Me(Me.tablexUsers.PrivilegeDescriptionColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value PrivilegeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' Longer than 50 characters is rejected by the column's MaxLength.
                Me(Me.tablexUsers.PrivilegeDescriptionColumn) = value
            End Set
        End Property


        Public Function IsPrivilegeDescriptionNull() As Boolean
            Return Me.IsNull(Me.tablexUsers.PrivilegeDescriptionColumn)
        End Function


        Public Sub SetPrivilegeDescriptionNull()
            Me(Me.tablexUsers.PrivilegeDescriptionColumn) = Convert.DBNull
        End Sub


        ''' <summary>
        ''' The column starts as DBNull, so reading this before it is set throws
        ''' StrongTypingException.
        ''' </summary>
        Public Property UserIsActive() As Boolean
            Get
                Try
                    Return CType(Me(Me.tablexUsers.UserIsActiveColumn), Boolean)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value UserIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tablexUsers.UserIsActiveColumn) = value
            End Set
        End Property


        Public Function IsUserIsActiveNull() As Boolean
            Return Me.IsNull(Me.tablexUsers.UserIsActiveColumn)
        End Function


        Public Sub SetUserIsActiveNull()
            Me(Me.tablexUsers.UserIsActiveColumn) = Convert.DBNull
        End Sub
    End Class


    ''' <summary>
    ''' Event data for the four typed row events: the row affected and the DataRowAction reported by
    ''' the base event. Both values are fixed at construction.
    ''' </summary>
    Public Class xUsersRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As xUsersRow
        Private eventAction As System.Data.DataRowAction


        Public Sub New(ByVal row As xUsersRow, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub


        Public ReadOnly Property Row() As xUsersRow
            Get
                Return Me.eventRow
            End Get
        End Property


        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Signature shared by xUsersRowChanged, xUsersRowChanging, xUsersRowDeleted and
    ''' xUsersRowDeleting; the sender is the raising xUsersDataTable.
    ''' </summary>
    Public Delegate Sub xUsersRowChangeEventHandler(ByVal sender As Object, ByVal e As xUsersRowChangeEvent)
End Class
