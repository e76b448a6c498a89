' Gives two ways to reach a table of salutation IDs and names: a forward-only reader that runs
' SELECT queries against SQL Server, and an in-memory typed DataSet with one typed table. The
' reader builds a new data store and connection on each Open call. It takes its transaction from
' the Transaction property or from a thread data slot, and returns the open IDataReader, which
' stays tied to this object until Dispose or Close closes the reader, the connection and the store
' in that order. The DataSet builds its typed table when constructed. InitVars keeps the typed
' table field and the column fields matched to the underlying collections, and it is re-run after
' cloning, deserializing, XML reads and table removals. Rows, row events and event arguments are
' typed wrappers over the base DataRow and DataTable members.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading


'''<summary>
''' Represents a xSalutation dataset that is not updateable.
'''</summary>
Public Class xSalutationDataReader
Implements IDisposable
''' <summary>
''' Transaction the connection is requested with; at each Open, Initialize replaces it from the
''' thread slot when it is Nothing or its Connection is Nothing, so a value set here can be
''' overwritten.
''' </summary>
Private daCurrentTransaction As IDbTransaction

Dim scmdbuf As String
''' <summary>
''' m_Disposed stops Dispose from running twice on one store; m_Closed tells Dispose whether an
''' opened reader still has to be closed.
''' </summary>
Private m_Disposed As Boolean
Private m_Closed As Boolean
''' <summary>
''' A new store is made by every Open call through init_reader and disposed by Cleanup; the
''' connection and the command both come from it.
''' </summary>
Private dsDefault As Deklarit.Data.DataStore
Private connDefault As Deklarit.Data.ReadWriteConnection

Private cmxSalutationSelect5 As Deklarit.Data.ReadWriteCommand
Private xSalutationSelect5 As IDataReader
    ''' <summary>
    ''' Does no work; nothing connects until Open or OpenBySalutationID is called.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Prepares a new store for one query: it releases the earlier one, resets flags and the
    ''' transaction through Initialize, then builds a SQL Server store from the configured
    ''' connection string. m_Closed is left True, so a Dispose before any reader exists skips the
    ''' reader close.
    ''' </summary>
    Private Sub init_reader()
        ' A second Open first releases what the earlier one holds.
        If Me.dsDefault IsNot Nothing Then Dispose()
        ' Must follow the Dispose above: Dispose leaves m_Disposed True, and Initialize clears it
        ' so that the new store can later be disposed.
        Initialize()

        dsDefault = New Deklarit.Data.DataStore( _
    New Deklarit.Data.SqlServer2005Handler, _
    "System.Data.SqlClient", _
    Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

Public Property Transaction() As IDbTransaction
    Get
        Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
        daCurrentTransaction = Value
    End Set
End Property

        ''' <summary>
        ''' Returns all salutation rows ordered by ID. The reader stays open and owned by this
        ''' object; after reading, the caller calls Close or Dispose here, which also closes the
        ''' connection and the store. Each call discards what the previous call opened.
        ''' </summary>
        Public Function Open() As IDataReader

        init_reader()
        m_Closed = False

        ' The connection is requested with the current transaction, which Initialize may have just
        ' taken from the thread slot.
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
     ' WITH (NOLOCK) makes SQL Server read without shared locks, so rows written by uncommitted
     ' transactions can appear.
     Me.cmxSalutationSelect5 = Me.connDefault.GetCommand("SELECT TM1.[SalutationID], TM1.[SalutationName] FROM [xSalutation] TM1 WITH (NOLOCK) ORDER BY TM1.[SalutationID] ", False)
    ' Inside a transaction the default command behaviour is used; outside one, the configured
    ' behaviour. With Option Strict Off, the Object that IIf returns is converted at run time.
    Me.xSalutationSelect5 = Me.cmxSalutationSelect5.ExecuteReader( _
IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
Return Me.xSalutationSelect5
End Function


    ''' <summary>
    ''' Same flow as Open, with a WHERE on SalutationID; an ID with no match yields a reader with no
    ''' rows, not an error.
    ''' </summary>
    Public Function OpenBySalutationID(ByVal salutationID As Long) As IDataReader

        init_reader()
        m_Closed = False

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
     Me.cmxSalutationSelect5 = Me.connDefault.GetCommand("SELECT TM1.[SalutationID], TM1.[SalutationName] FROM [xSalutation] TM1 WITH (NOLOCK) WHERE TM1.[SalutationID] = @SalutationID ORDER BY TM1.[SalutationID] ", False)
        ' The parameter is added only to a command that has none, so a command already carrying
        ' @SalutationID does not get a second one; SetParameter below reaches it at index 0.
        If Me.cmxSalutationSelect5.IDbCommand.Parameters.Count = 0 Then
            Me.cmxSalutationSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
        End If

        Me.cmxSalutationSelect5.SetParameter(0, salutationID)

        Me.xSalutationSelect5 = Me.cmxSalutationSelect5.ExecuteReader( _
    IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return Me.xSalutationSelect5
    End Function

    ''' <summary>
    ''' Runs once per store until init_reader resets m_Disposed. The nested Finally blocks make the
    ''' connection close and the store dispose run even when closing the reader or the connection
    ''' throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Me.m_Disposed Then
            Exit Sub
        End If

        Me.m_Disposed = True

        Try
            If Not Me.m_Closed Then
                If Not Me.xSalutationSelect5 Is Nothing Then
                    Me.m_Closed = True
                    Me.xSalutationSelect5.Close()
                End If
            End If
        Finally
            Try
                If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
            Finally
                Cleanup()
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Same as Dispose; a later Open call builds a new store.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub


    ''' <summary>
    ''' Last step of Dispose. The store reference is kept, so the next init_reader still sees it as
    ''' non-Nothing and calls Dispose, which returns at once because m_Disposed is True.
    ''' </summary>
    Protected Sub Cleanup()

        If Me.dsDefault IsNot Nothing Then Me.dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the flags for a new query and resolves the transaction. With Option Strict Off, the
    ''' slot's Object value is converted to IDbTransaction at run time, so a slot holding some other
    ''' type throws InvalidCastException.
    ''' </summary>
    Private Sub Initialize()
        Me.m_Disposed = False
        Me.m_Closed = False
        Me.scmdbuf = ""

    If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
        ' A transaction not set, or one that has ended, is taken from the thread's named data
        ' slot.
        Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
    End If
    End Sub
End Class

''' <summary>
''' Typed DataSet holding one table named xSalutation; tablexSalutation points at that table and
''' must be refreshed through InitVars whenever the Tables collection is rebuilt.
''' </summary>
<Serializable()> _
Public Class xSalutationDataSet
    Inherits DataSet

    Private tablexSalutation As xSalutationDataTable

    ''' <summary>
    ''' Kept in a field of this class, which is why Clone copies it explicitly.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema


    ''' <summary>
    ''' Becomes Nothing once the table is removed from Tables, because SchemaChanged then re-runs
    ''' InitVars.
    ''' </summary>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xSalutation() As xSalutationDataTable
        Get
            Return Me.tablexSalutation
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit, then listens to both collections so that
    ''' the typed field is re-read after a table or relation is removed.
    ''' </summary>
    Sub New()
        MyBase.New()

        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As _
                   New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()

    End Sub

    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization; the typed xSalutation
    ''' property is serialized as content instead.
    ''' </summary>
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


    ''' <summary>
    ''' Shadowed to attach a DefaultValue of True; reads and writes go straight to the base
    ''' property.
    ''' </summary>
    <DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal Value As Boolean)
            MyBase.EnforceConstraints = Value
        End Set
    End Property


    ''' <summary>
    ''' Override the base DataSet calls for derived types; it rebuilds the name, namespace and
    ''' table, but not the extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base clone gives a new xSalutationDataSet with copied tables; InitVars then points the
    ''' copy's typed fields at the copy's own table and columns, not at this set's.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As xSalutationDataSet = CType(MyBase.Clone, xSalutationDataSet)

        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode

        Return cln
    End Function


    ''' <summary>
    ''' Returning False keeps designer code from writing out these collections and the typed table
    ''' property.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function


    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function


    Private Function ShouldSerializexSalutation() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' When the XML carries its schema, the set is rebuilt. Reset empties it, the XML is loaded
    ''' into a plain DataSet, a typed table is made from that set's xSalutation table, and Merge
    ''' brings in the data. Otherwise the current schema is kept and only the data is read.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema Then
            Me.Reset()

            Dim ds As New DataSet

            ds.ReadXml(reader)

            If (Not ds.Tables("xSalutation") Is Nothing) Then
                ' The typed table made from ds has no columns yet; Merge below adds them through
                ' MissingSchemaAction.Add, and InitVars then binds the column fields.
                Me.Tables.Add(New xSalutationDataTable(ds.Tables("xSalutation")))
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
            ' Only the set's extended properties are cleared; tables and columns keep their
            ' current schema.
            Me.ExtendedProperties.Clear()

            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub


    ''' <summary>
    ''' Writes the schema to a memory stream and parses it back. Position is reset to 0 so that the
    ''' parser starts at the beginning, not at the end of what was written.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0

        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function


    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub


    ''' <summary>
    ''' CType throws InvalidCastException if a table named xSalutation exists but is not the typed
    ''' class; if none exists, the field becomes Nothing and the table step is skipped. Passing
    ''' False skips rebinding the column fields.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)

        Me.tablexSalutation = CType(Me.Tables("xSalutation"), xSalutationDataTable)

        If initTable = True Then
            If Not (Me.tablexSalutation Is Nothing) Then
                Me.tablexSalutation.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals rebind the typed field; the code paths that add tables set or rebind it
    ''' themselves.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)

        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then
            Me.InitVars()
        End If


    End Sub

    ''' <summary>
    ''' Adds this set's schema to the given schema set and returns a complex type whose content is
    ''' any element from the set's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New xSalutationDataSet
        Dim type As New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence

        xs.Add(ds.GetSchemaSerializable)

        Dim any1 As New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function


    ''' <summary>
    ''' The base call with False leaves schema setup to this code. A binary payload has already
    ''' restored the tables, so only the typed field is bound, without the column step. Otherwise
    ''' the schema string is rebuilt as in ReadXmlSerializable, and GetSerializationData then loads
    ''' the rows.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If Me.IsBinarySerialized(info, context) = True Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As _
                    New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1

            Return

        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)

        If Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema Then
            Dim ds As New DataSet()
            Dim schemaReader As New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema))
            ' With no resolver, references in the schema text to outside documents are not
            ' fetched.
            schemaReader.XmlResolver = Nothing
            ds.ReadXmlSchema(schemaReader)

            If (Not ds.Tables("xSalutation") Is Nothing) Then
                Me.Tables.Add(New xSalutationDataTable(ds.Tables("xSalutation")))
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
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub


    ''' <summary>
    ''' Adds the base schema, then set-level extended properties, which are stored on the set and
    ''' carried in its XML schema. PropertyCollection.Add throws on a key that already exists, so
    ''' this must run only once, on a new set.
    ''' </summary>
    Private Sub InitClass()

        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "xSalutationDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2016")
        Me.ExtendedProperties.Add("DataSetName", "xSalutationDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IxSalutationDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "xSalutation")
        Me.ExtendedProperties.Add("ObjectDescription", "xSalutation")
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
    ''' Creates the typed table and adds it under the name xSalutation, the name that InitVars and
    ''' ReadXmlSerializable look up.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "xSalutationDataSet"
        Me.Namespace = "http://www.tempuri.org/xSalutation"

        Me.tablexSalutation = New xSalutationDataTable()
        Me.Tables.Add(Me.tablexSalutation)
    End Sub


    ''' <summary>
    ''' Typed table with two columns: SalutationID, the auto-numbered primary key, and
    ''' SalutationName. The column fields point at the columns and are rebound by InitVars after
    ''' cloning or deserializing.
    ''' </summary>
    <Serializable()> _
    Public Class xSalutationDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnSalutationID As DataColumn
        Private columnSalutationName As DataColumn

        Sub New()
            MyBase.New()
            Me.TableName = "xSalutation"

            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub


        ''' <summary>
        ''' Copies table-level settings from a table that must belong to a DataSet, since its
        ''' DataSet is dereferenced. Case sensitivity, locale and namespace are copied only where
        ''' they differ from that set's values. Columns are not copied.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)

            If (table.CaseSensitive <> CType(table.DataSet, DataSet).CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If

            If (table.Locale.ToString <> CType(table.DataSet, DataSet).Locale.ToString) Then
                Me.Locale = table.Locale
            End If

            If (table.Namespace <> CType(table.DataSet, DataSet).Namespace) Then
                Me.Namespace = table.Namespace
            End If

            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Counts Rows, so rows marked deleted but not yet accepted are included.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Indexes Rows directly, so deleted rows are returned too, and an index outside 0 to
        ''' Count-1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xSalutationRow
            Get
                Return CType(Me.Rows(index), xSalutationRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the same objects as Rows; each is an xSalutationRow, because NewRowFromBuilder
        ''' creates every row.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator _
 Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' InitVars points the clone's column fields at the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xSalutationDataTable = CType(MyBase.Clone, xSalutationDataTable)

            cln.InitVars()

            Return cln
        End Function

        Public Overloads Sub AddxSalutationRow(ByVal row As xSalutationRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row that already has an auto-increment ID and a DBNull
        ''' SalutationName; the name must be set before the row is added, since the column does not
        ''' allow null.
        ''' </summary>
        Public Function NewxSalutationRow() As xSalutationRow
            Dim rowxSalutationRow As xSalutationRow = CType(Me.NewRow, xSalutationRow)

            Return rowxSalutationRow
        End Function

        ''' <summary>
        ''' Makes NewRow build xSalutationRow objects, which every typed cast in this class relies
        ''' on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xSalutationRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xSalutationRow)
        End Function

        Public Sub RemovexSalutationRow(ByVal row As xSalutationRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for schema consumers: any number of XML Schema elements, then one
        ''' diffgram element, plus fixed attributes that carry the set's namespace and this table's
        ''' type name.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence
            Dim ds As New xSalutationDataSet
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
            attribute2.FixedValue = "xSalutationDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores rows and columns; InitVars then rebinds the column fields to them.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property SalutationIDColumn() As DataColumn
            Get
                Return Me.columnSalutationID
            End Get
        End Property

        Public ReadOnly Property SalutationNameColumn() As DataColumn
            Get
                Return Me.columnSalutationName
            End Get
        End Property

        Public Event xSalutationRowChanged As xSalutationRowChangeEventHandler

        Public Event xSalutationRowChanging As xSalutationRowChangeEventHandler

        Public Event xSalutationRowDeleted As xSalutationRowChangeEventHandler

        Public Event xSalutationRowDeleting As xSalutationRowChangeEventHandler


        ''' <summary>
        ''' The ID comes from auto-increment: on a new empty table, the first call gets -1 and the
        ''' second gets -2. A name longer than 50 characters is rejected by the column's MaxLength.
        ''' </summary>
        Public Overloads Function AddxSalutationRow(ByVal salutationName As String) As xSalutationRow
            Dim rowxSalutationRow As xSalutationRow = CType(Me.NewRow, xSalutationRow)

            rowxSalutationRow("SalutationName") = salutationName
            Me.Rows.Add(rowxSalutationRow)
            Return rowxSalutationRow
        End Function

        ''' <summary>
        ''' Uses the primary key set in InitClass; returns Nothing when no row has that ID.
        ''' </summary>
        Public Function FindBySalutationID(ByVal salutationID As Long) As xSalutationRow
            Return CType(Me.Rows.Find(New Object() {salutationID}), xSalutationRow)
        End Function

        ''' <summary>
        ''' Looks the columns up by name; a missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSalutationID = Me.Columns("SalutationID")
            Me.columnSalutationName = Me.Columns("SalutationName")
        End Sub

        ''' <summary>
        ''' Running it a second time on the same table adds columns whose names already exist, and
        ''' DataColumnCollection.Add then throws.
        ''' </summary>
        Public Sub InitClass()
            Me.columnSalutationID = New DataColumn("SalutationID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnSalutationID.AllowDBNull = False
            Me.columnSalutationID.Caption = "Salutation ID"
            Me.columnSalutationID.Unique = True
            Me.columnSalutationID.AutoIncrement = True
            ' A seed and step of -1 give new rows the IDs -1, -2, -3 and so on.
            Me.columnSalutationID.AutoIncrementSeed = -1
            Me.columnSalutationID.AutoIncrementStep = -1
            Me.columnSalutationID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSalutationID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSalutationID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSalutationID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSalutationID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSalutationID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnSalutationID.ExtendedProperties.Add("IsKey", "true")
            Me.columnSalutationID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnSalutationID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnSalutationID.ExtendedProperties.Add("Description", "Salutation ID")
            Me.columnSalutationID.ExtendedProperties.Add("Length", "12")
            Me.columnSalutationID.ExtendedProperties.Add("Decimals", "0")
            Me.columnSalutationID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnSalutationID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnSalutationID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSalutationID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSalutationID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSalutationID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSalutationID.ExtendedProperties.Add("Deklarit.InternalName", "SalutationID")
            Me.Columns.Add(Me.columnSalutationID)
            Me.columnSalutationName = New DataColumn("SalutationName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnSalutationName.AllowDBNull = False
            Me.columnSalutationName.Caption = "Salutation Name"
            Me.columnSalutationName.MaxLength = 50
            ' A DBNull default together with AllowDBNull False means a new row has no valid name
            ' until one is assigned.
            Me.columnSalutationName.DefaultValue = DBNull.Value
            Me.columnSalutationName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnSalutationName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnSalutationName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnSalutationName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnSalutationName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnSalutationName.ExtendedProperties.Add("IsKey", "false")
            Me.columnSalutationName.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnSalutationName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnSalutationName.ExtendedProperties.Add("Description", "Salutation Name")
            Me.columnSalutationName.ExtendedProperties.Add("Length", "50")
            Me.columnSalutationName.ExtendedProperties.Add("Decimals", "0")
            Me.columnSalutationName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnSalutationName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnSalutationName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnSalutationName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnSalutationName.ExtendedProperties.Add("Deklarit.InternalName", "SalutationName")
            Me.Columns.Add(Me.columnSalutationName)
            ' Rows.Find in FindBySalutationID depends on this key.
            Me.PrimaryKey = New DataColumn() {Me.columnSalutationID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "xSalutation")
            Me.ExtendedProperties.Add("Description", "xSalutation")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' Base handlers run first, then the typed event with the row cast to xSalutationRow; the
        ''' other three overrides follow the same pattern.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent xSalutationRowChanged(Me, New xSalutationRowChangeEvent(CType(e.Row, xSalutationRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent xSalutationRowChanging(Me, New xSalutationRowChangeEvent(CType(e.Row, xSalutationRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent xSalutationRowDeleted(Me, New xSalutationRowChangeEvent(CType(e.Row, xSalutationRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent xSalutationRowDeleting(Me, New xSalutationRowChangeEvent(CType(e.Row, xSalutationRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Typed row whose properties read and write through the column fields of its owning table.
    ''' </summary>
    Public Class xSalutationRow
        Inherits DataRow

        Private tablexSalutation As xSalutationDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached at construction; the typed properties depend on its
            ' column fields being bound.
            Me.tablexSalutation = CType(Me.Table, xSalutationDataTable)
        End Sub

        Public Property SalutationID() As Long
            Get
                ' A DBNull value makes CType throw InvalidCastException directly, without the
                ' StrongTypingException wrapping that SalutationName uses.
                Return CType(Me(Me.tablexSalutation.SalutationIDColumn), Long)
            End Get
            Set(ByVal Value As Long)
                Me(Me.tablexSalutation.SalutationIDColumn) = Value
            End Set
        End Property

        Public Function IsSalutationIDNull() As Boolean
            Return Me.IsNull(Me.tablexSalutation.SalutationIDColumn)
        End Function


        Public Property SalutationName() As String
            Get
                ' Check IsSalutationNameNull first; a DBNull value fails the cast, and the failure
                ' is rethrown as StrongTypingException.
                Try
                    Return CType(Me(Me.tablexSalutation.SalutationNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SalutationName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexSalutation.SalutationNameColumn) = Value
            End Set
        End Property

        Public Function IsSalutationNameNull() As Boolean
            Return Me.IsNull(Me.tablexSalutation.SalutationNameColumn)
        End Function

        Public Sub SetSalutationNameNull()
            Me(Me.tablexSalutation.SalutationNameColumn) = DBNull.Value
        End Sub
    End Class

    ''' <summary>
    ''' Carries the row and the action unchanged from the base event for the typed events.
    ''' </summary>
    Public Class xSalutationRowChangeEvent
        Inherits EventArgs

        Private eventRow As xSalutationRow

        Private eventAction As DataRowAction

        Public Sub New(ByVal row As xSalutationRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As xSalutationRow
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

    Public Delegate Sub xSalutationRowChangeEventHandler(ByVal sender As Object, ByVal e As xSalutationRowChangeEvent)
End Class
