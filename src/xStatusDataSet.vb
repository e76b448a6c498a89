' A typed DataSet holding one table, xStatus, with a unique, non-null Int64 key StatusID and a
' required StatusName of at most 50 characters, plus typed row and event-argument classes. The
' constructor runs InitClass, which builds the table through InitClassBase and attaches
' descriptive extended properties. The typed field tablexStatus is rebound by InitVars wherever
' the table may have been replaced: after Clone, XML reading, deserialization or removal of a
' table. The schema-including read paths create an empty typed table from a scratch DataSet and
' then merge columns and rows into it. Row events of the table are re-raised as typed events that
' carry an xStatusRow.
Option Strict On
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports System.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel

<Serializable()> _
Public Class xStatusDataSet
    Inherits DataSet


    Private tablexStatus As xStatusDataTable

    ''' <summary>
    ''' Starts as IncludeSchema, so unless changed the serialized form carries the schema and the
    ''' XML-reading paths below take their schema-rebuilding branch.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xStatus() As xStatusDataTable
        Get
            Return tablexStatus
        End Get
    End Property
    ''' <summary>
    ''' BeginInit and EndInit bracket the table setup, and the handlers are attached afterwards so
    ''' that later removal of a table clears the typed field.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.BeginInit()
        InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        MyBase.EndInit()
    End Sub
    ''' <summary>
    ''' The mode is kept in a private field, which is why Clone copies it across explicitly.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    <DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property
    ''' <summary>
    ''' Builds only the table and its name and namespace through InitClassBase, so on this path the
    ''' set-level extended properties added by InitClass are not present.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        MyBase.BeginInit()
        InitClassBase()
        MyBase.EndInit()
    End Sub
    ''' <summary>
    ''' The base Clone produces a new xStatusDataSet whose cloned table is not yet bound to its
    ''' typed field; InitVars binds it, and the schema mode is copied because it lives in a private
    ''' field.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As xStatusDataSet = CType(MyBase.Clone, xStatusDataSet)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    ''' <summary>
    ''' No need to serialize tables and relations
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from serializing the xStatus property separately from the
    ''' set.
    ''' </summary>
    Private Function ShouldSerializexStatus() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With an included schema the set is reset, the XML is read into a scratch DataSet, and a
    ''' typed table is created from its xStatus table. Set-level settings are then copied and the
    ''' data merged with MissingSchemaAction.Add. Without one, the XML is read straight into this
    ''' set. Both branches finish with InitVars.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            ' If the XML has no xStatus table no typed table is made, and tablexStatus is Nothing
            ' after InitVars.
            If Not (ds.Tables("xStatus") Is Nothing) Then
                ' The table constructor copies only table-level settings and creates no columns;
                ' the Merge below adds the columns, because missing schema is added, and then the
                ' rows.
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
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The schema is written into memory and the stream rewound to position 0 so that
    ''' XmlSchema.Read parses it from the start.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' The table registered as xStatus must be an xStatusDataTable or the cast throws. Passing
    ''' False binds only the table field and leaves the table's column fields as they are, which the
    ''' binary deserialization path relies on.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tablexStatus = CType(Me.Tables("xStatus"), xStatusDataTable)
        If initTable = True Then
            If Not (Me.tablexStatus Is Nothing) Then
                Me.tablexStatus.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals rebind; after the xStatus table is removed the lookup by name yields Nothing,
    ''' so tablexStatus no longer points at a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If e.Action = CollectionChangeAction.Remove Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds this set's full schema to xs and returns a complex type whose only content is an xs:any
    ''' element in the set's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New xStatusDataSet()
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    Public Delegate Sub xStatusRowChangeEventHandler(ByVal sender As Object, ByVal e As xStatusRowChangeEvent)


    ''' <summary>
    ''' For binary data the base constructor has already restored tables and rows, so only the typed
    ''' field is rebound and the handlers are attached before returning. Otherwise the schema string
    ''' is rebuilt as in ReadXmlSerializable and the data is loaded afterwards.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If Me.IsBinarySerialized(info, context) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The serialization info must contain an XmlSchema entry of type String.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If Not (ds.Tables("xStatus") Is Nothing) Then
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
        ' Data is loaded only after the schema, so incoming rows find their columns already
        ' defined.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' The extended properties are added with Add, which throws on a key that already exists, so
    ''' this must run only once per instance, as the public constructor does.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "xStatusDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2006")
        Me.ExtendedProperties.Add("DataSetName", "xStatusDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IxStatusDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "xStatus")
        Me.ExtendedProperties.Add("ObjectDescription", "xStatus")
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
    ''' Shared by InitClass and InitializeDerivedDataSet; it creates a fully configured table
    ''' through the typed table's public constructor.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "xStatusDataSet"
        Me.Namespace = "http://www.tempuri.org/xStatus"
        Me.tablexStatus = New xStatusDataTable()
        Me.Tables.Add(Me.tablexStatus)
    End Sub

    ''' <summary>
    ''' Typed table that keeps direct references to its two columns. It offers typed indexing,
    ''' lookup and add methods, and turns every row it creates into an xStatusRow.
    ''' </summary>
    <Serializable()> _
    Public Class xStatusDataTable

        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnStatusID As DataColumn
        Private columnStatusName As DataColumn


        ''' <summary>
        ''' Setting the name before BeginInit and building the columns inside BeginInit/EndInit lets
        ''' the primary key and column settings be applied as one batch.
        ''' </summary>
        Public Sub New()
            Me.TableName = "xStatus"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub
        ''' <summary>
        ''' Case sensitivity, locale and namespace are copied only when the source table overrides
        ''' its DataSet's values; otherwise the new table takes them from the set it joins. The
        ''' source table must belong to a DataSet, and no columns are created here.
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
        ''' Browsable(False) hides the count from designer property grids; it counts rows in every
        ''' state, deleted ones included.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row of this table an xStatusRow; an
        ''' index outside the row range throws from the underlying collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xStatusRow
            Get
                Return CType(MyBase.Rows(index), xStatusRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the rows as Object, each of them an xStatusRow instance.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' TableClone: is used by the DataSet.Clone() function to create a structure copy of this 
        ''' table.
        ''' </summary>

        Public Overrides Function Clone() As DataTable
            ' Without InitVars the clone's column fields would still refer to the original table's
            ' columns.
            Dim cln As xStatusDataTable = CType(MyBase.Clone, xStatusDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxStatusRow(ByVal row As xStatusRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached: StatusID is already filled by auto-increment, but the row
        ''' is not yet in the table until it is passed to AddxStatusRow.
        ''' </summary>
        Public Function NewxStatusRow() As xStatusRow
            Dim rowxStatusRow As xStatusRow = CType(Me.NewRow, xStatusRow)
            Return rowxStatusRow
        End Function

        ''' <summary>
        ''' This override is what makes NewRow, and therefore every typed cast in this file, produce
        ''' xStatusRow objects.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xStatusRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatusRow)
        End Function

        Public Sub RemovexStatusRow(ByVal row As xStatusRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' The returned type allows any number of inline XML Schema elements, processed laxly,
        ''' followed by one required diffgram element. Fixed attributes record the set's namespace
        ''' and the table type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
            Dim ds As xStatusDataSet = New xStatusDataSet
            xs.Add(ds.GetSchemaSerializable)
			
            Dim any1 As XmlSchemaAny = New XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)

            Dim any2 As XmlSchemaAny = New XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)

            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "xStatusDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns from the stream, and InitVars then binds the
        ''' typed column fields to them.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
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

        Public Event xStatusRowChanged As xStatusRowChangeEventHandler

        Public Event xStatusRowChanging As xStatusRowChangeEventHandler

        Public Event xStatusRowDeleted As xStatusRowChangeEventHandler


        Public Event xStatusRowDeleting As xStatusRowChangeEventHandler


        ''' <summary>
        ''' StatusID is left to auto-increment: in a fresh table the first row added this way gets
        ''' -1 and the second -2. The name must be non-null and no longer than 50 characters to
        ''' satisfy the column rules.
        ''' </summary>
        Public Function AddxStatusRow(ByVal statusName As String) As xStatusRow
            Dim rowxStatusRow As xStatusRow = CType(Me.NewRow, xStatusRow)

            rowxStatusRow("StatusName") = statusName
            Me.Rows.Add(rowxStatusRow)
            Return rowxStatusRow
        End Function

        ''' <summary>
        ''' Looks the value up through the primary key set in InitClass, and returns Nothing when no
        ''' row has that StatusID.
        ''' </summary>
        Public Function FindByStatusID(ByVal statusID As Int64) As xStatusRow
            Return CType(Me.Rows.Find(New Object() {statusID}), xStatusRow)
        End Function


        ''' <summary>
        ''' Rebinds the column fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnStatusID = MyBase.Columns("StatusID")
            Me.columnStatusName = MyBase.Columns("StatusName")
        End Sub 'InitVars

        Public Sub InitClass()

            Me.columnStatusID = New DataColumn("StatusID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnStatusID.AllowDBNull = False
            Me.columnStatusID.Caption = "Status ID"
            Me.columnStatusID.Unique = True
            ' Seed -1 and step -1 give locally created rows the keys -1, -2, -3 and so on,
            ' counting down.
            Me.columnStatusID.AutoIncrement = True
            Me.columnStatusID.AutoIncrementSeed = -1
            Me.columnStatusID.AutoIncrementStep = -1
     
            ' These extended properties are descriptive strings; no code in this file reads them
            ' back.
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStatusID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStatusID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnStatusID.ExtendedProperties.Add("IsKey", "true")
            Me.columnStatusID.ExtendedProperties.Add("ReadOnly", "false")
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
            Me.Columns.Add(Me.columnStatusID)
            Me.columnStatusName = New DataColumn("StatusName", GetType(System.String), "", System.Data.MappingType.Element)
            ' The column disallows nulls yet defaults to DBNull, so every new row starts with a
            ' null name. A name must therefore be assigned before the row is added, or the add
            ' fails.
            Me.columnStatusName.AllowDBNull = False
            Me.columnStatusName.Caption = "Status Name"
            Me.columnStatusName.MaxLength = 50
            Me.columnStatusName.DefaultValue = System.Convert.DBNull
     
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStatusName.ExtendedProperties.Add("IsKey", "false")
            Me.columnStatusName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnStatusName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnStatusName.ExtendedProperties.Add("Description", "Status Name")
            Me.columnStatusName.ExtendedProperties.Add("Length", "50")
            Me.columnStatusName.ExtendedProperties.Add("Decimals", "0")
            Me.columnStatusName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnStatusName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStatusName.ExtendedProperties.Add("Deklarit.InternalName", "StatusName")
            Me.Columns.Add(Me.columnStatusName)

            ' The single-column key is what Rows.Find in FindByStatusID searches on.
            Me.PrimaryKey = New DataColumn() {Me.columnStatusID}

            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "xStatus")
            Me.ExtendedProperties.Add("Description", "xStatus")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")

        End Sub

        ''' <summary>
        ''' The base handler runs first; the typed event is then raised only when a handler is
        ''' attached, so no event argument is built otherwise. The three overrides below follow the
        ''' same pattern.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.xStatusRowChangedEvent) Is Nothing) Then
                RaiseEvent xStatusRowChanged(Me, New xStatusRowChangeEvent(CType(e.Row, xStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.xStatusRowChangingEvent) Is Nothing) Then
                RaiseEvent xStatusRowChanging(Me, New xStatusRowChangeEvent(CType(e.Row, xStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.xStatusRowDeletedEvent) Is Nothing) Then
                RaiseEvent xStatusRowDeleted(Me, New xStatusRowChangeEvent(CType(e.Row, xStatusRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.xStatusRowDeletingEvent) Is Nothing) Then
                RaiseEvent xStatusRowDeleting(Me, New xStatusRowChangeEvent(CType(e.Row, xStatusRow), e.Action))
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Typed row that caches its table at construction, so each property reads its column through
    ''' the table's column fields.
    ''' </summary>
    Public Class xStatusRow
        Inherits DataRow

        Private tablexStatus As xStatusDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexStatus = CType(Me.Table, xStatusDataTable)
        End Sub

        Public Property StatusID() As Int64
            Get
                ' The cast throws if the value is DBNull; the column disallows nulls, but
                ' IsStatusIDNull can check a row first.
                Return CType(Me(Me.tablexStatus.StatusIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexStatus.StatusIDColumn) = Value
            End Set
        End Property

        Public Function IsStatusIDNull() As Boolean
            Return Me.IsNull(Me.tablexStatus.StatusIDColumn)
        End Function

        Public Property StatusName() As String
            Get
                Try
                    ' A DBNull value makes the cast throw InvalidCastException, which is rethrown
                    ' as StrongTypingException; callers can test IsStatusNameNull first.
                    Return CType(Me(Me.tablexStatus.StatusNameColumn), String)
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
    ''' Event argument pairing the affected typed row with the DataRowAction taken from the
    ''' underlying row event; both are fixed at construction.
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

End Class
