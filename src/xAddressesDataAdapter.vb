' Loads rows of the xAddresses SQL Server table into the typed xAddressesDataSet and writes
' changed rows back, acting as an IDataAdapter. Each public entry point runs InitializeMembers to
' build a fresh DataStore and reset shared state, takes a connection for the current transaction,
' does its work, and disposes the store in Cleanup. Fills pass through a Load method, then a Scan
' method that builds the SQL and opens the reader, then LoadDataXaddresses, which copies each
' record into a new row. Update sends each changed row to insert, update or delete inside one
' database transaction, after an optimistic-concurrency check. The Updating and Updated events are
' raised around each statement. Because rowxAddresses, RcdFound13, Gx_mode and the reader fields
' are instance state shared across these steps, calls on one instance have to run one at a time.
#Region "Namespaces"

Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Imports System.Text.RegularExpressions
Imports System.Runtime.Serialization

Imports Deklarit.Data

#End Region

''' <summary>
''' Implements IDataAdapter by hand. Column mapping is fixed, and schema filling only echoes the
''' caller's tables, so all real work is in the Fill, FillPage, GetRecordCount and Update families.
''' </summary>
Public Class xAddressesDataAdapter
    Implements System.Data.IDataAdapter, IxAddressesDataAdapter

    ''' <summary>
    ''' The typed DataSet the current call reads into or writes from. InitializeMembers replaces it
    ''' with a new empty set, so each public method must assign the caller's set only after calling
    ''' InitializeMembers.
    ''' </summary>
    Private xAddressesSet As xAddressesDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' The row being worked on. During a fill it is the blank row that ScanLoadXaddresses writes
    ''' into and LoadRowXaddresses adds to the table, and the ScanBy methods read their filter value
    ''' from it. During Update it is the changed row, or a clone of its original values when the row
    ''' was deleted.
    ''' </summary>
    Private rowxAddresses As xAddressesDataSet.xAddressesRow
    ''' <summary>
    ''' Stays Nothing until GetFillParameters creates it, and that same array is returned on every
    ''' later call. A Value a caller sets on it therefore keeps steering Fill(dataSet) on this
    ''' instance until it is cleared.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    ''' <summary>
    ''' The column order here fixes the reader ordinals 0 to 8 used by ScanLoadXaddresses (AddressID
    ''' at 0, CompanyID at 8). Reordering this list means reordering those reads too.
    ''' </summary>
    Private ReadOnly m_SelectString13 As String
    ''' <summary>
    ''' Set to 1 while the scan reader is on a record and 0 once it runs out. After
    ''' LoadDataXaddresses it is 1 exactly when at least one row was loaded, which is what
    ''' FillByAddressID reports.
    ''' </summary>
    Private RcdFound13 As Short
    Private IsModified As Short
    ''' <summary>
    ''' Holds the result of the last COUNT(*) query; each GetInternalRecordCount method stores into
    ''' it and returns it.
    ''' </summary>
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text built by the Scan methods before it is passed to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' Filter clause spliced into all three query shapes of a scan; it is empty for the whole-table
    ''' scan.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' True while Update is handling a row whose state is Deleted, which routes it to Delete
    ''' instead of UpdateXaddresses.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Carries the result of the first half of the concurrency comparison into the second If in
    ''' CheckOptimisticConcurrencyXaddresses.
    ''' </summary>
    Private _Condition As Boolean
    ''' <summary>
    ''' Built new by every InitializeMembers call and disposed by Cleanup, so one DataStore serves
    ''' exactly one public call. It supplies connections, typed parameters and the Db getters used
    ''' to read columns.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    ''' <summary>
    ''' Supplies the message format strings ("inex", "lock", "waschg", "refinterror", "nulldset").
    ''' resourceManagerTables supplies the table display names formatted into them.
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection taken from dsDefault for the adapter's transaction. Every method that issues SQL
    ''' takes it again after InitializeMembers.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Each cmxAddressesSelectN and xAddressesSelectN pair, for N from 1 to 7, is the command and
    ''' reader of one COUNT(*) query. Each reader is closed before its method returns.
    ''' </summary>
    Private cmxAddressesSelect1 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect1 As System.Data.IDataReader
    Private cmxAddressesSelect2 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect2 As System.Data.IDataReader
    Private cmxAddressesSelect3 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect3 As System.Data.IDataReader
    Private cmxAddressesSelect4 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect4 As System.Data.IDataReader
    Private cmxAddressesSelect5 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect5 As System.Data.IDataReader
    Private cmxAddressesSelect6 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect6 As System.Data.IDataReader
    Private cmxAddressesSelect7 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect7 As System.Data.IDataReader
    ''' <summary>
    ''' Command and reader shared by every Scan method. The reader stays open while
    ''' LoadDataXaddresses walks it and is closed by ScanEndXaddresses.
    ''' </summary>
    Private cmxAddressesSelect10 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect10 As System.Data.IDataReader
    ''' <summary>
    ''' Statement type for the current row. ReadRowXaddresses sets it from the row state, scans set
    ''' it to Select, and Delete forces Delete. CheckOptimisticConcurrencyXaddresses skips inserts
    ''' based on it, and the Updating event reports it.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    ''' <summary>
    ''' Saves Gx_mode while it is temporarily overwritten, so it can be put back afterwards.
    ''' </summary>
    Private sMode13 As System.Data.StatementType
    ''' <summary>
    ''' The values the row held when it was read from the database (its current values for an Added
    ''' row). CheckOptimisticConcurrencyXaddresses compares them with the row as it now stands in
    ''' the table.
    ''' </summary>
    Private m__AddressLine1Original As Object
    Private m__AddressLine2Original As Object
    Private m__SuburbIDOriginal As Object
    Private m__StateIDOriginal As Object
    Private m__AddressTypeIDOriginal As Object
    Private m__PostcodeIDOriginal As Object
    Private m__CountryIDOriginal As Object
    Private m__CompanyIDOriginal As Object

    ''' <summary>
    ''' Only the column list is fixed here. Everything else is rebuilt per call by
    ''' InitializeMembers, so a new adapter needs no further setup before its first Fill or Update.
    ''' </summary>
    Public Sub New()
        m_SelectString13 = "TM1.[AddressID], TM1.[AddressLine1], TM1.[AddressLine2], TM1.[SuburbID], TM1.[StateID], TM1.[AddressTypeID], TM1.[PostcodeID], TM1.[CountryID], TM1.[CompanyID]"
    End Sub

#Region "Custom Exceptions"

    ''' <summary>
    ''' Thrown by Fill(dataSet, addressID) when no xAddresses row has the requested AddressID. Like
    ''' every exception type below, its constructors only pass their arguments to the base class.
    ''' </summary>
    <Serializable()> _
    Public Class xAddressesNotFoundException
        Inherits Deklarit.DataNotFoundException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' The protected serialization constructor lets a Serializable exception be rebuilt when it
        ''' is deserialized, for example after crossing an application-domain boundary.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsXaddresses when the row's AddressTypeID has no matching row in
    ''' xAddressTypes.
    ''' </summary>
    <Serializable()> _
    Public Class xAddressTypesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsXaddresses when the row's SuburbID has no matching row in
    ''' xSuburbs.
    ''' </summary>
    <Serializable()> _
    Public Class xSuburbsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsXaddresses when the row's StateID has no matching row in
    ''' xStates.
    ''' </summary>
    <Serializable()> _
    Public Class xStatesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsXaddresses when the row's PostcodeID has no matching row in
    ''' xPostcodes.
    ''' </summary>
    <Serializable()> _
    Public Class xPostcodesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsXaddresses when the row's CountryID has no matching row in
    ''' xCountries.
    ''' </summary>
    <Serializable()> _
    Public Class xCountriesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsXaddresses when the row's CompanyID has no matching row in
    ''' xCompanies.
    ''' </summary>
    <Serializable()> _
    Public Class xCompaniesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' This type shares its name with its Deklarit base class. Inside this class the unqualified
    ''' name means this nested type. It is thrown when a foreign-key error occurs but every
    ''' referenced row exists, and when a delete hits a foreign-key error.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the concurrency check when the database reports the row as locked while the
    ''' UPDLOCK read is taken.
    ''' </summary>
    <Serializable()> _
    Public Class xAddressesDataLockedException
        Inherits Deklarit.DataLockedException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the concurrency check when the row no longer exists or any of its eight data
    ''' columns differs from the values first read.
    ''' </summary>
    <Serializable()> _
    Public Class xAddressesDataChangedException
        Inherits Deklarit.DataChangedException

        'Constructors
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

#End Region

#Region "Initialization Methods"

    ''' <summary>
    ''' Order matters here. A new set is made first, then Initialize resets state and picks up a
    ''' thread transaction, and only then is the DataStore built, for SQL Server through SqlClient
    ''' with the configured connection string. Every public entry point calls this first, and
    ''' Cleanup disposes the store it creates.
    ''' </summary>
    Private Sub InitializeMembers()
        xAddressesSet = New xAddressesDataSet()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore( _
                    New Deklarit.Data.SqlServer2005Handler(), _
                    "System.Data.SqlClient", _
                    Configuration.ConnectionString, _
                    DeklaritTransaction.TransactionSlotName)

    End Sub

#End Region

#Region "Transaction"

    ''' <summary>
    ''' The transaction given to GetReadWriteConnection on every call. When it is Nothing or has
    ''' ended, Initialize replaces it from the thread's named slot.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

#End Region

#Region "Column Mapping"
    ''' <summary>
    ''' The getter always returns Passthrough and the setter discards its value, so callers cannot
    ''' change how missing mappings are treated.
    ''' </summary>
    Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Ignore and the setter discards its value.
    ''' </summary>
    Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every get. Mappings a caller adds are therefore lost, and
    ''' none ever affect a fill.
    ''' </summary>
    ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property

#End Region

#Region "Fill Schema"

    ''' <summary>
    ''' Touches neither the database nor the schema and ignores schemaType; it only copies the
    ''' tables already in the DataSet into an array. With zero tables the bound is -1, so the result
    ''' is an empty array; with one table it has one element.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

#End Region

#Region "Fill Methods"

    ''' <summary>
    ''' Reads the AddressID column and delegates to the key overload. A DBNull value makes CLng
    ''' throw InvalidCastException, and a key with no row makes the delegate throw
    ''' xAddressesNotFoundException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xAddressesDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("AddressID")))
    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload, but the key is read from a DataRow column.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xAddressesDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("AddressID")))
    End Function

    ''' <summary>
    ''' Always returns 0. The only signal of a missing row is the xAddressesNotFoundException built
    ''' from the "inex" format and the table's display name.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xAddressesDataSet, ByVal addressID As Int64) As Integer Implements IxAddressesDataAdapter.Fill
        If Not FillByAddressID(dataSet, addressID) Then
            Throw New xAddressesNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("xAddresses")}))
        End If
        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As xAddressesDataSet) As Integer Implements IxAddressesDataAdapter.Fill
        ' fillDataParameters is set only by GetFillParameters. Once its Value is set, Fill loads the
        ' single address whose AddressID is in its first parameter. That Value must
        ' parse as Int64.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            ' No key parameter is set, so the whole table is loaded.
            Try
                'Fill the root datatable (should be xAddresses)
                InitializeMembers()
                ' The connection is taken after InitializeMembers, because that call builds the
                ' DataStore the connection comes from.
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                ' Must follow InitializeMembers, which would otherwise replace this set with a new
                ' empty one.
                xAddressesSet = dataSet
                ' startRow 0 with maxRows -1 selects the unpaged query, so every row is read in
                ' AddressID order.
                LoadChildXaddresses(0, -1)
                ' Marks the loaded rows Unchanged, so a later Update does not treat them as
                ' inserts.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Seeds a detached row carrying only the key, which ScanByAddressID reads as its parameter.
    ''' When a record matches, ScanLoadXaddresses fills that row and it is added to the table.
    ''' Returns True only if a row was loaded.
    ''' </summary>
    Public Overridable Function FillByAddressID(ByVal dataSet As xAddressesDataSet, ByVal addressID As Int64) As Boolean Implements IxAddressesDataAdapter.FillByAddressID
        InitializeMembers()
        xAddressesSet = dataSet

        ' NewxAddressesRow gives a row not yet in the table. It is added only if the scan finds a
        ' record, so no blank row is left behind when nothing matches.
        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.AddressID = addressID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByAddressID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' After LoadDataXaddresses, RcdFound13 is 1 only if at least one row was loaded, which
        ' turns it into the found/not-found result.
        If RcdFound13 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every address with the given PostcodeID and returns 0 whatever the count. No match
    ''' leaves the table unchanged and raises no error.
    ''' </summary>
    Public Overridable Function FillByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Int64) As Integer Implements IxAddressesDataAdapter.FillByPostcodeID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.PostcodeID = postcodeID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByPostcodeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is a zero-based offset and maxRows the page size. For example, startRow 20 with
    ''' maxRows 10 loads rows 21 through 30 of the AddressID ordering for that postcode.
    ''' </summary>
    Public Overridable Function FillPageByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByPostcodeID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.PostcodeID = postcodeID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByPostcodeID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' InitializeMembers sits inside the Try, so Cleanup still disposes the store if the count
    ''' query fails.
    ''' </summary>
    Public Overridable Function GetRecordCountByPostcodeID(ByVal postcodeID As Int64) As Integer Implements IxAddressesDataAdapter.GetRecordCountByPostcodeID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByPostcodeID(postcodeID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Takes its own connection because the public wrapper only initialises. FetchData leaves the
    ''' reader on the single row COUNT(*) returns, so column 0 is read at once without checking
    ''' HasMoreRows.
    ''' </summary>
    Private Function GetInternalRecordCountByPostcodeID(ByVal postcodeID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim commandString As String = "SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [PostcodeID] = @PostcodeID "
        cmxAddressesSelect1 = connDefault.GetCommand(commandString, False)

        ' Parameters are added only when the command has none, so a command that comes back
        ' already holding them is not given a second @PostcodeID.
        If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect1.SetParameter(0, postcodeID)
        xAddressesSelect1 = cmxAddressesSelect1.FetchData()
        ' COUNT(*) does not return NULL, but a DBNull value would still map to 0 here instead of
        ' making GetInt32 throw. COUNT(*) is an int, hence GetInt32.
        If xAddressesSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xAddressesSelect1.GetInt32(0)
        End If
        xAddressesSelect1.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads every address with the given AddressTypeID, unpaged, and always returns 0.
    ''' </summary>
    Public Overridable Function FillByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Int64) As Integer Implements IxAddressesDataAdapter.FillByAddressTypeID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.AddressTypeID = addressTypeID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByAddressTypeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The paged form of FillByAddressTypeID. startRow 0 with maxRows 5 becomes a TOP 5 query.
    ''' </summary>
    Public Overridable Function FillPageByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByAddressTypeID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.AddressTypeID = addressTypeID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByAddressTypeID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts xAddresses rows for one AddressTypeID; Cleanup runs even if the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByAddressTypeID(ByVal addressTypeID As Int64) As Integer Implements IxAddressesDataAdapter.GetRecordCountByAddressTypeID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByAddressTypeID(addressTypeID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the PostcodeID count, filtered on AddressTypeID with its own command and
    ''' reader pair.
    ''' </summary>
    Private Function GetInternalRecordCountByAddressTypeID(ByVal addressTypeID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim commandString As String = "SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [AddressTypeID] = @AddressTypeID "
        cmxAddressesSelect2 = connDefault.GetCommand(commandString, False)

        If cmxAddressesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect2.SetParameter(0, addressTypeID)
        xAddressesSelect2 = cmxAddressesSelect2.FetchData()
        If xAddressesSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xAddressesSelect2.GetInt32(0)
        End If
        xAddressesSelect2.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads every address with the given StateID, unpaged, and always returns 0.
    ''' </summary>
    Public Overridable Function FillByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Int64) As Integer Implements IxAddressesDataAdapter.FillByStateID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.StateID = stateID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByStateID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The paged form of FillByStateID; the page bounds are worked out in ScanByStateID.
    ''' </summary>
    Public Overridable Function FillPageByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByStateID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.StateID = stateID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByStateID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts xAddresses rows for one StateID; Cleanup runs even if the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByStateID(ByVal stateID As Int64) As Integer Implements IxAddressesDataAdapter.GetRecordCountByStateID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByStateID(stateID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the PostcodeID count, filtered on StateID.
    ''' </summary>
    Private Function GetInternalRecordCountByStateID(ByVal stateID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim commandString As String = "SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [StateID] = @StateID "
        cmxAddressesSelect3 = connDefault.GetCommand(commandString, False)

        If cmxAddressesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect3.SetParameter(0, stateID)
        xAddressesSelect3 = cmxAddressesSelect3.FetchData()
        If xAddressesSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xAddressesSelect3.GetInt32(0)
        End If
        xAddressesSelect3.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads every address with the given SuburbID, unpaged, and always returns 0.
    ''' </summary>
    Public Overridable Function FillBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Int64) As Integer Implements IxAddressesDataAdapter.FillBySuburbID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.SuburbID = suburbID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadBySuburbID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The paged form of FillBySuburbID; a negative maxRows loads every matching row.
    ''' </summary>
    Public Overridable Function FillPageBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageBySuburbID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.SuburbID = suburbID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadBySuburbID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts xAddresses rows for one SuburbID; Cleanup runs even if the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountBySuburbID(ByVal suburbID As Int64) As Integer Implements IxAddressesDataAdapter.GetRecordCountBySuburbID
        Try
            InitializeMembers()
            Return GetInternalRecordCountBySuburbID(suburbID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the PostcodeID count, filtered on SuburbID.
    ''' </summary>
    Private Function GetInternalRecordCountBySuburbID(ByVal suburbID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim commandString As String = "SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [SuburbID] = @SuburbID "
        cmxAddressesSelect4 = connDefault.GetCommand(commandString, False)

        If cmxAddressesSelect4.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect4.SetParameter(0, suburbID)
        xAddressesSelect4 = cmxAddressesSelect4.FetchData()
        If xAddressesSelect4.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xAddressesSelect4.GetInt32(0)
        End If
        xAddressesSelect4.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads every address with the given CountryID, unpaged, and always returns 0.
    ''' </summary>
    Public Overridable Function FillByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Int64) As Integer Implements IxAddressesDataAdapter.FillByCountryID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.CountryID = countryID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByCountryID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The paged form of FillByCountryID.
    ''' </summary>
    Public Overridable Function FillPageByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByCountryID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.CountryID = countryID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByCountryID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts xAddresses rows for one CountryID; Cleanup runs even if the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByCountryID(ByVal countryID As Int64) As Integer Implements IxAddressesDataAdapter.GetRecordCountByCountryID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCountryID(countryID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the PostcodeID count, filtered on CountryID.
    ''' </summary>
    Private Function GetInternalRecordCountByCountryID(ByVal countryID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim commandString As String = "SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [CountryID] = @CountryID "
        cmxAddressesSelect5 = connDefault.GetCommand(commandString, False)

        If cmxAddressesSelect5.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect5.SetParameter(0, countryID)
        xAddressesSelect5 = cmxAddressesSelect5.FetchData()
        If xAddressesSelect5.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xAddressesSelect5.GetInt32(0)
        End If
        xAddressesSelect5.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Loads every address with the given CompanyID, unpaged, and always returns 0.
    ''' </summary>
    Public Overridable Function FillByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Int64) As Integer Implements IxAddressesDataAdapter.FillByCompanyID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.CompanyID = companyID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByCompanyID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The paged form of FillByCompanyID.
    ''' </summary>
    Public Overridable Function FillPageByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPageByCompanyID
        InitializeMembers()
        xAddressesSet = dataSet

        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
        rowxAddresses.CompanyID = companyID

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByCompanyID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts xAddresses rows for one CompanyID; Cleanup runs even if the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByCompanyID(ByVal companyID As Int64) As Integer Implements IxAddressesDataAdapter.GetRecordCountByCompanyID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCompanyID(companyID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the PostcodeID count, filtered on CompanyID.
    ''' </summary>
    Private Function GetInternalRecordCountByCompanyID(ByVal companyID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim commandString As String = "SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID "
        cmxAddressesSelect6 = connDefault.GetCommand(commandString, False)

        If cmxAddressesSelect6.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect6.SetParameter(0, companyID)
        xAddressesSelect6 = cmxAddressesSelect6.FetchData()
        If xAddressesSelect6.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xAddressesSelect6.GetInt32(0)
        End If
        xAddressesSelect6.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' A DataSet of any other type is filled through a new xAddressesDataSet merged into it.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Int32 Implements IxAddressesDataAdapter.Fill, System.Data.IDataAdapter.Fill
        ' TryCast yields Nothing for any other DataSet type instead of throwing, which selects the
        ' merge branch.
        xAddressesSet = TryCast(dataSet, xAddressesDataSet)
        If Not xAddressesSet Is Nothing Then
            ' Overload resolution sends the typed set to Fill(xAddressesDataSet), so the key in
            ' fillDataParameters is honoured here too.
            Return Fill(xAddressesSet)
        Else
            xAddressesSet = New xAddressesDataSet()
            Fill(xAddressesSet)
            ' The rows were already accepted inside Fill, so they arrive in the caller's set as
            ' Unchanged rows.
            dataSet.Merge(xAddressesSet)
            Return 0
        End If
    End Function

#End Region

#Region "FillPage Methods"

    ''' <summary>
    ''' Pages over the whole table in AddressID order. For example, startRow 0 with maxRows 50 is a
    ''' TOP 50 query, and startRow 50 with maxRows 50 covers rows 51 to 100.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xAddressesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressesDataAdapter.FillPage
        InitializeMembers()
        xAddressesSet = dataSet
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadChildXaddresses(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts every row in xAddresses; Cleanup runs even if the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IxAddressesDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' The unfiltered count has no parameter, so none is added before FetchData.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim commandString As String = "SELECT COUNT(*) FROM [xAddresses] WITH (NOLOCK) "
        cmxAddressesSelect7 = connDefault.GetCommand(commandString, False)

        xAddressesSelect7 = cmxAddressesSelect7.FetchData()
        If xAddressesSelect7.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xAddressesSelect7.GetInt32(0)
        End If
        xAddressesSelect7.Close()

        Return recordCount
    End Function

#End Region

#Region "Get Fill Parameters"
    ''' <summary>
    ''' Creates the parameter once, through the SqlClient factory, as an Int64 named AddressID with
    ''' no value. A caller sets its Value, and Fill(dataSet) then loads that single address.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = factory.CreateParameter()
            param1.ParameterName = "AddressID"
            param1.DbType = System.Data.DbType.Int64

            fillDataParameters = New DbParameter() {param1}
        End If
        Return fillDataParameters
    End Function
#End Region

#Region "Update Methods"

    ''' <summary>
    ''' Writes every changed row of the xAddresses table in one database transaction and returns 0.
    ''' Rows that IsRowChanged reports as unchanged are skipped.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Int32 Implements IxAddressesDataAdapter.Update, System.Data.IDataAdapter.Update
        Dim xAddressesRow As xAddressesDataSet.xAddressesRow

        InitializeMembers()

        ' CType throws InvalidCastException for a DataSet of another type, so the Nothing branch
        ' below is reached only when the argument itself is Nothing.
        xAddressesSet = CType(dataSet, xAddressesDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not xAddressesSet Is Nothing Then
            Try
                ' One transaction spans all rows, so a failure on any row undoes the rows already
                ' written in this call.
                connDefault.BeginTransaction()

                For Each xAddressesRow In xAddressesSet.xAddresses
                    rowxAddresses = xAddressesRow
                    'Update the rowset
                    If Deklarit.Data.Helpers.IsRowChanged(rowxAddresses) Then

                        ' Must run before the branch, because it sets Gx_mode, captures the
                        ' original values the concurrency check needs, and swaps a deleted row for
                        ' a readable clone.
                        ReadRowXaddresses()
                        ' An Added row is inserted. Any other changed row is deleted or updated,
                        ' depending on the _Gxremove flag set just above.
                        If rowxAddresses.RowState = DataRowState.Added Then
                            InsertXaddresses()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateXaddresses()
                            End If
                        End If
                    End If
                Next xAddressesRow
                ' AcceptChanges runs only after every row succeeded and the commit went through.
                ' On failure the DataSet keeps its pending changes.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' Rolls back everything written in this call and rethrows; Cleanup still runs in
                ' the Finally block.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' Reached only for a Nothing argument. The store is disposed before the
            ' ArgumentException, with its "nulldset" message, is thrown.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return 0
    End Function

#End Region

#Region "Mofied Methods"
    ''' <summary>
    ''' Adds the row filled by ScanLoadXaddresses to the table.
    ''' </summary>
    Private Sub LoadRowXaddresses()
        AddRowXaddresses()
    End Sub

    ''' <summary>
    ''' An Added row has no Original version (reading one throws VersionNotFoundException), so its
    ''' current values stand in as the originals. For an insert the concurrency check is skipped
    ''' anyway.
    ''' </summary>
    Private Sub ReadRowXaddresses()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxAddresses.RowState)
        If rowxAddresses.RowState <> DataRowState.Added Then
            m__AddressLine1Original = rowxAddresses("AddressLine1", DataRowVersion.Original)
            m__AddressLine2Original = rowxAddresses("AddressLine2", DataRowVersion.Original)
            m__SuburbIDOriginal = rowxAddresses("SuburbID", DataRowVersion.Original)
            m__StateIDOriginal = rowxAddresses("StateID", DataRowVersion.Original)
            m__AddressTypeIDOriginal = rowxAddresses("AddressTypeID", DataRowVersion.Original)
            m__PostcodeIDOriginal = rowxAddresses("PostcodeID", DataRowVersion.Original)
            m__CountryIDOriginal = rowxAddresses("CountryID", DataRowVersion.Original)
            m__CompanyIDOriginal = rowxAddresses("CompanyID", DataRowVersion.Original)
        Else
            m__AddressLine1Original = rowxAddresses("AddressLine1")
            m__AddressLine2Original = rowxAddresses("AddressLine2")
            m__SuburbIDOriginal = rowxAddresses("SuburbID")
            m__StateIDOriginal = rowxAddresses("StateID")
            m__AddressTypeIDOriginal = rowxAddresses("AddressTypeID")
            m__PostcodeIDOriginal = rowxAddresses("PostcodeID")
            m__CountryIDOriginal = rowxAddresses("CountryID")
            m__CompanyIDOriginal = rowxAddresses("CompanyID")
        End If
        ' A Deleted row's current values cannot be read, so later steps work on a clone holding
        ' its original values; Delete reads AddressID from that clone.
        _Gxremove = (rowxAddresses.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowxAddresses = DirectCast(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowxAddresses), xAddressesDataSet.xAddressesRow)
        End If
    End Sub

    ''' <summary>
    ''' Called only after an INSERT or UPDATE reports a foreign-key error. It checks the referenced
    ''' tables in a fixed order (address types, suburbs, states, postcodes, countries, companies)
    ''' and throws for the first one missing the row's key. If all are present, it throws the
    ''' generic exception at the end, so it never returns normally.
    ''' </summary>
    Private Sub CheckIntegrityErrorsXaddresses()
        Dim cmdAddressTypeCheck, cmdSuburbCheck, cmdStateCheck, cmdPostcodeCheck, cmdCountryOrCompanyCheck As Deklarit.Data.ReadWriteCommand
        Dim resultSetxAddressTypes, resultSetxSuburbs, resultSetxStates, resultSetxPostcodes, resultSetxCountries, resultSetxCompanies As IDataReader
        Dim error_message As Object()
        Dim fkError As Int32

        ' xAddresses -> xAddressTypes
        cmdAddressTypeCheck = connDefault.GetCommand("SELECT [AddressTypeID] FROM [xAddressTypes] WITH (NOLOCK) WHERE [AddressTypeID] = @AddressTypeID ", False)

        If cmdAddressTypeCheck.IDbCommand.Parameters.Count = 0 Then
            cmdAddressTypeCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", System.Data.DbType.Int64))
        End If
        cmdAddressTypeCheck.SetParameter(0, rowxAddresses("AddressTypeID"))

        resultSetxAddressTypes = cmdAddressTypeCheck.FetchData()
        ' HasMoreRows is False when no referenced row matched, which sets fkError to 1.
        fkError = CInt(IIf(Not cmdAddressTypeCheck.HasMoreRows, 1, 0))
        resultSetxAddressTypes.Close()

        If (fkError <> 0) Then
            error_message = New Object() {resourceManagerTables.GetString("xAddressTypes")}
            Throw New xAddressTypesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), error_message))
        End If

        ' xAddresses -> xSuburbs
        cmdSuburbCheck = connDefault.GetCommand("SELECT [SuburbID] FROM [xSuburbs] WITH (NOLOCK) WHERE [SuburbID] = @SuburbID ", False)

        If cmdSuburbCheck.IDbCommand.Parameters.Count = 0 Then
            cmdSuburbCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", System.Data.DbType.Int64))
        End If
        cmdSuburbCheck.SetParameter(0, rowxAddresses("SuburbID"))

        resultSetxSuburbs = cmdSuburbCheck.FetchData()
        fkError = CInt(IIf(Not cmdSuburbCheck.HasMoreRows, 1, 0))
        resultSetxSuburbs.Close()

        If (fkError <> 0) Then
            error_message = New Object() {resourceManagerTables.GetString("xSuburbs")}
            Throw New xSuburbsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), error_message))
        End If

        ' xAddresses -> xStates
        cmdStateCheck = connDefault.GetCommand("SELECT [StateID] FROM [xStates] WITH (NOLOCK) WHERE [StateID] = @StateID ", False)

        If cmdStateCheck.IDbCommand.Parameters.Count = 0 Then
            cmdStateCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
        End If
        cmdStateCheck.SetParameter(0, rowxAddresses("StateID"))

        resultSetxStates = cmdStateCheck.FetchData()
        fkError = CInt(IIf(Not cmdStateCheck.HasMoreRows, 1, 0))
        resultSetxStates.Close()

        If (fkError <> 0) Then
            error_message = New Object() {resourceManagerTables.GetString("xStates")}
            Throw New xStatesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), error_message))
        End If

        ' xAddresses -> xPostcodes
        cmdPostcodeCheck = connDefault.GetCommand("SELECT [PostcodeID] FROM [xPostcodes] WITH (NOLOCK) WHERE [PostcodeID] = @PostcodeID ", False)

        If cmdPostcodeCheck.IDbCommand.Parameters.Count = 0 Then
            cmdPostcodeCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))
        End If
        cmdPostcodeCheck.SetParameter(0, rowxAddresses("PostcodeID"))

        resultSetxPostcodes = cmdPostcodeCheck.FetchData()
        fkError = CInt(IIf(Not cmdPostcodeCheck.HasMoreRows, 1, 0))
        resultSetxPostcodes.Close()

        If (fkError <> 0) Then
            error_message = New Object() {resourceManagerTables.GetString("xPostcodes")}
            Throw New xPostcodesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), error_message))
        End If

        ' xAddresses -> xCountries
        cmdCountryOrCompanyCheck = connDefault.GetCommand("SELECT [CountryID] FROM [xCountries] WITH (NOLOCK) WHERE [CountryID] = @CountryID ", False)

        If cmdCountryOrCompanyCheck.IDbCommand.Parameters.Count = 0 Then
            cmdCountryOrCompanyCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", System.Data.DbType.Int64))
        End If
        cmdCountryOrCompanyCheck.SetParameter(0, rowxAddresses("CountryID"))

        resultSetxCountries = cmdCountryOrCompanyCheck.FetchData()
        fkError = CInt(IIf(Not cmdCountryOrCompanyCheck.HasMoreRows, 1, 0))
        resultSetxCountries.Close()

        If (fkError <> 0) Then
            error_message = New Object() {resourceManagerTables.GetString("xCountries")}
            Throw New xCountriesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), error_message))
        End If

        ' xAddresses -> xCompanies
        cmdCountryOrCompanyCheck = connDefault.GetCommand("SELECT [CompanyID] FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)

        If cmdCountryOrCompanyCheck.IDbCommand.Parameters.Count = 0 Then
            cmdCountryOrCompanyCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
        End If
        cmdCountryOrCompanyCheck.SetParameter(0, rowxAddresses("CompanyID"))

        resultSetxCompanies = cmdCountryOrCompanyCheck.FetchData()
        fkError = CInt(IIf(Not cmdCountryOrCompanyCheck.HasMoreRows, 1, 0))
        resultSetxCompanies.Close()

        If (fkError <> 0) Then
            error_message = New Object() {resourceManagerTables.GetString("xCompanies")}
            Throw New xCompaniesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), error_message))
        End If

        ' Every referenced key was found, yet the statement still reported a foreign-key error, so
        ' only the general referential-integrity message can be given.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one row by AddressID into rowxAddresses, sets RcdFound13 to 1 when it exists and 0
    ''' otherwise, and closes the reader either way.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim commandText As String = "SELECT [AddressID], [AddressLine1], [AddressLine2], [SuburbID], [StateID], [AddressTypeID], [PostcodeID], [CountryID], [CompanyID] FROM [xAddresses] WITH (NOLOCK) WHERE [AddressID] = @AddressID "
        Dim command As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand(commandText, False)

        If command.IDbCommand.Parameters.Count = 0 Then
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressID", System.Data.DbType.Int64))
        End If
        command.SetParameter(0, rowxAddresses("AddressID"))

        Dim resultSet As IDataReader = command.FetchData()

        If command.HasMoreRows Then
            'Row was found
            RcdFound13 = 1
            ' The ordinals follow the order of the SELECT list above.
            rowxAddresses("AddressID") = dsDefault.Db.GetInt64(resultSet, 0)
            rowxAddresses("AddressLine1") = dsDefault.Db.GetString(resultSet, 1)
            rowxAddresses("AddressLine2") = dsDefault.Db.GetString(resultSet, 2)
            rowxAddresses("SuburbID") = dsDefault.Db.GetInt64(resultSet, 3)
            rowxAddresses("StateID") = dsDefault.Db.GetInt64(resultSet, 4)
            rowxAddresses("AddressTypeID") = dsDefault.Db.GetInt64(resultSet, 5)
            rowxAddresses("PostcodeID") = dsDefault.Db.GetInt64(resultSet, 6)
            rowxAddresses("CountryID") = dsDefault.Db.GetInt64(resultSet, 7)
            rowxAddresses("CompanyID") = dsDefault.Db.GetInt64(resultSet, 8)
            sMode13 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode13
        Else
            RcdFound13 = 0
        End If
        resultSet.Close()
    End Sub

    ''' <summary>
    ''' Uses an UPDLOCK read, which holds an update lock until the transaction ends, so no other
    ''' writer can change the row between this check and the UPDATE or DELETE that follows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyXaddresses()
        'Allow concurrent insert
        If Gx_mode <> StatementType.Insert Then
            Dim cmdCheck As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [AddressID], [AddressLine1], [AddressLine2], [SuburbID], [StateID], [AddressTypeID], [PostcodeID], [CountryID], [CompanyID] FROM [xAddresses] WITH (UPDLOCK) WHERE [AddressID] = @AddressID ", False)
            If cmdCheck.IDbCommand.Parameters.Count = 0 Then
                cmdCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressID", System.Data.DbType.Int64))
            End If
            cmdCheck.SetParameter(0, rowxAddresses("AddressID"))
            Dim resultSet As IDataReader = cmdCheck.FetchData()
            ' A locked row ends the check with xAddressesDataLockedException, and the reader is
            ' closed before throwing.
            If cmdCheck.Locked Then
                resultSet.Close()
                Throw New xAddressesDataLockedException( _
                String.Format( _
                CultureInfo.InvariantCulture, _
                resourceManager.GetString("lock"), _
                New Object() {resourceManagerTables.GetString("xAddresses")}))
            End If
            _Condition = False
            ' Not HasMoreRows comes first, so OrElse stops before any column is read from an empty
            ' reader. A vanished row therefore counts as changed. The strings are compared with
            ' ObjectStringEquals, and the keys with Equals on the boxed originals; for example, an
            ' original SuburbID of 5 against 7 in the database fails the check.
            If (Not cmdCheck.HasMoreRows) _
                OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__AddressLine1Original, dsDefault.Db.GetString(resultSet, 1))) _
                OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__AddressLine2Original, dsDefault.Db.GetString(resultSet, 2))) _
                OrElse (Not m__SuburbIDOriginal.Equals(dsDefault.Db.GetInt64(resultSet, 3))) _
                OrElse (Not m__StateIDOriginal.Equals(dsDefault.Db.GetInt64(resultSet, 4))) _
                OrElse (Not m__AddressTypeIDOriginal.Equals(dsDefault.Db.GetInt64(resultSet, 5))) Then
                _Condition = True
            End If
            ' _Condition is checked first, so a missing row never reaches the column reads here
            ' either.
            If _Condition _
                OrElse (Not m__PostcodeIDOriginal.Equals(dsDefault.Db.GetInt64(resultSet, 6))) _
                OrElse (Not m__CountryIDOriginal.Equals(dsDefault.Db.GetInt64(resultSet, 7))) _
                OrElse (Not m__CompanyIDOriginal.Equals(dsDefault.Db.GetInt64(resultSet, 8))) Then
                resultSet.Close()
                Throw New xAddressesDataChangedException( _
                String.Format( _
                CultureInfo.InvariantCulture, _
                resourceManager.GetString("waschg"), _
                New Object() {resourceManagerTables.GetString("xAddresses")}))
            End If
            resultSet.Close()
        End If
    End Sub

    ''' <summary>
    ''' The concurrency check does nothing for an insert, because Gx_mode is Insert. Next the
    ''' Updating event fires, then one batch inserts the row and returns the new identity.
    ''' Duplicate-key and foreign-key failures come back as flags and are then turned into
    ''' exceptions.
    ''' </summary>
    Private Sub InsertXaddresses()

        CheckOptimisticConcurrencyXaddresses()
        AfterConfirmXaddresses()

        'Insert RowXaddresses
        'Error checking statement

        Dim command1 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xAddresses] ([AddressLine1], [AddressLine2], [SuburbID], [StateID], [AddressTypeID], [PostcodeID], [CountryID], [CompanyID]) VALUES (@AddressLine1, @AddressLine2, @SuburbID, @StateID, @AddressTypeID, @PostcodeID, @CountryID, @CompanyID); SELECT SCOPE_IDENTITY()", False)

        If (command1.IDbCommand.Parameters.Count = 0) Then
            command1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressLine1", System.Data.DbType.AnsiString, 250))
            command1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressLine2", System.Data.DbType.AnsiString, 250))
            command1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", System.Data.DbType.Int64))
            command1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
            command1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", System.Data.DbType.Int64))
            command1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))
            command1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", System.Data.DbType.Int64))
            command1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
        End If

        ' With these error bits added, a duplicate key or a missing reference is reported through
        ' DupKey and ForeignKeyError after FetchData, which the code below checks.
        command1.ErrorMask = DirectCast(command1.ErrorMask Or ErrorMask.ForeignKeyError Or ErrorMask.KeyError, Deklarit.Data.ErrorMask)

        command1.SetParameter(0, rowxAddresses("AddressLine1"))
        command1.SetParameter(1, rowxAddresses("AddressLine2"))
        command1.SetParameter(2, rowxAddresses("SuburbID"))
        command1.SetParameter(3, rowxAddresses("StateID"))
        command1.SetParameter(4, rowxAddresses("AddressTypeID"))
        command1.SetParameter(5, rowxAddresses("PostcodeID"))
        command1.SetParameter(6, rowxAddresses("CountryID"))
        command1.SetParameter(7, rowxAddresses("CompanyID"))

        ' FetchData is used rather than ExecuteStmt because the batch ends with a SELECT whose
        ' single value is the new key.
        Dim resultSet As IDataReader = command1.FetchData()

        If Not command1.ForeignKeyError AndAlso Not command1.DupKey Then
            ' SCOPE_IDENTITY() comes back as a decimal, so it is read with GetDecimal and
            ' narrowed; for example, 1234D becomes the Int64 1234. It is read only when no error
            ' flag is set.
            rowxAddresses.AddressID = Convert.ToInt64(resultSet.GetDecimal(0))
        End If
        ' The reader is closed before either exception is thrown.
        resultSet.Close()

        If command1.DupKey Then
            Throw New System.Data.ConstraintException()
        End If

        If command1.ForeignKeyError Then
            CheckIntegrityErrorsXaddresses()
        End If

        ' The Updated event runs inside the still-open transaction and already sees the new
        ' AddressID on the row.
        OnxAddressesUpdated(New xAddressesEventArgs(rowxAddresses, StatementType.Insert))

        EndLevelXaddresses()

    End Sub

    ''' <summary>
    ''' Runs the concurrency check and the Updating event, then writes all eight data columns by
    ''' AddressID, whether or not each one changed.
    ''' </summary>
    Private Sub UpdateXaddresses()

        CheckOptimisticConcurrencyXaddresses()
        AfterConfirmXaddresses()

        'Updating current group in table xAddresses
        Dim command As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [xAddresses] SET [AddressLine1]=@AddressLine1, [AddressLine2]=@AddressLine2, [SuburbID]=@SuburbID, [StateID]=@StateID, [AddressTypeID]=@AddressTypeID, [PostcodeID]=@PostcodeID, [CountryID]=@CountryID, [CompanyID]=@CompanyID  WHERE [AddressID] = @AddressID", False)
        ' The parameter order defines the SetParameter indices below: 0 to 7 are the data columns
        ' and 8 is the AddressID in the WHERE clause.
        If (command.IDbCommand.Parameters.Count = 0) Then
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressLine1", System.Data.DbType.AnsiString, 250))
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressLine2", System.Data.DbType.AnsiString, 250))
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", System.Data.DbType.Int64))
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", System.Data.DbType.Int64))
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", System.Data.DbType.Int64))
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressID", System.Data.DbType.Int64))
        End If

        'Return error code 2 in case of Foreign Key violation
        command.ErrorMask = DirectCast(command.ErrorMask Or ErrorMask.ForeignKeyError, Deklarit.Data.ErrorMask)

        command.SetParameter(0, rowxAddresses("AddressLine1"))
        command.SetParameter(1, rowxAddresses("AddressLine2"))
        command.SetParameter(2, rowxAddresses("SuburbID"))
        command.SetParameter(3, rowxAddresses("StateID"))
        command.SetParameter(4, rowxAddresses("AddressTypeID"))
        command.SetParameter(5, rowxAddresses("PostcodeID"))
        command.SetParameter(6, rowxAddresses("CountryID"))
        command.SetParameter(7, rowxAddresses("CompanyID"))
        command.SetParameter(8, rowxAddresses("AddressID"))

        ' ExecuteStmt runs the UPDATE without opening a reader, since the statement returns no
        ' rows.
        command.ExecuteStmt()

        ' A foreign-key error means one of the new IDs points nowhere;
        ' CheckIntegrityErrorsXaddresses names the table and throws.
        If command.ForeignKeyError Then
            CheckIntegrityErrorsXaddresses()
        End If

        OnxAddressesUpdated(New xAddressesEventArgs(rowxAddresses, StatementType.Update))
        EndLevelXaddresses()

    End Sub

    ''' <summary>
    ''' Forces Gx_mode to Delete before the concurrency check, so the check runs and the Updating
    ''' event reports a delete. rowxAddresses is the clone made by ReadRowXaddresses.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyXaddresses()
        AfterConfirmXaddresses()
        Dim command As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xAddresses]  WHERE [AddressID] = @AddressID", False)
        If command.IDbCommand.Parameters.Count = 0 Then
            command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressID", System.Data.DbType.Int64))
        End If

        'Return error code 2 in case of Foreign Key violation
        command.ErrorMask = DirectCast(command.ErrorMask Or ErrorMask.ForeignKeyError, Deklarit.Data.ErrorMask)
        command.SetParameter(0, rowxAddresses("AddressID"))
        command.ExecuteStmt()

        ' A foreign-key error on DELETE means some other row still references this address, which
        ' is reported with the general referential-integrity message.
        If command.ForeignKeyError Then
            Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
        End If

        OnxAddressesUpdated(New xAddressesEventArgs(rowxAddresses, StatementType.Delete))
        ' This deletes the clone. The caller's row is already Deleted and is removed from its
        ' table when Update calls AcceptChanges.
        rowxAddresses.Delete()
        ' Gx_mode is saved, set to Delete for EndLevelXaddresses, and then put back.
        sMode13 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelXaddresses()
        Gx_mode = sMode13
    End Sub

    Private Sub EndLevelXaddresses()
        IsModified = 0
    End Sub

#End Region

#Region "Scan Methods"
    ''' <summary>
    ''' Builds one of three query shapes. A negative maxRows gives an unpaged SELECT, startRow 0
    ''' gives TOP maxRows, and any other start wraps the query in ROW_NUMBER. ScanLoadXaddresses
    ''' then copies the first record, and LoadDataXaddresses copies the rest.
    ''' </summary>
    Private Sub ScanByAddressID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[AddressID] = @AddressID"
        If maxRows >= 0 Then
            ' When maxRows is 0, the query becomes TOP 0, and the loop in LoadDataXaddresses also
            ' stops before adding anything.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString13 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID]"
            Else
                ' For example, startRow 20 with maxRows 10 gives BETWEEN 21 AND 30. DK_PAGENUM is
                ' an extra tenth column, so ordinals 0 to 8 still line up with ScanLoadXaddresses.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString13 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString13 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID] "
        End If
        cmxAddressesSelect10 = connDefault.GetCommand(scmdbuf, False)
        If (cmxAddressesSelect10.IDbCommand.Parameters.Count = 0) Then
            cmxAddressesSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressID", System.Data.DbType.Int64))
        End If
        ' The key is taken from the row FillByAddressID seeded, not from a method argument.
        cmxAddressesSelect10.SetParameter(0, rowxAddresses("AddressID"))
        xAddressesSelect10 = cmxAddressesSelect10.FetchData()
        ' Cleared before the first record is inspected, so an empty result leaves it at 0.
        RcdFound13 = 0
        ScanLoadXaddresses()
        LoadDataXaddresses(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByAddressID, filtered on CompanyID, whose value comes from
    ''' the row FillByCompanyID or FillPageByCompanyID seeded.
    ''' </summary>
    Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString13 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString13 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString13 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID] "
        End If
        cmxAddressesSelect10 = connDefault.GetCommand(scmdbuf, False)
        If (cmxAddressesSelect10.IDbCommand.Parameters.Count = 0) Then
            cmxAddressesSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect10.SetParameter(0, rowxAddresses("CompanyID"))
        xAddressesSelect10 = cmxAddressesSelect10.FetchData()
        RcdFound13 = 0
        ScanLoadXaddresses()
        LoadDataXaddresses(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByAddressID, filtered on CountryID, whose value comes from
    ''' the seeded row.
    ''' </summary>
    Private Sub ScanByCountryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[CountryID] = @CountryID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString13 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString13 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString13 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID] "
        End If
        cmxAddressesSelect10 = connDefault.GetCommand(scmdbuf, False)
        If (cmxAddressesSelect10.IDbCommand.Parameters.Count = 0) Then
            cmxAddressesSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect10.SetParameter(0, rowxAddresses("CountryID"))
        xAddressesSelect10 = cmxAddressesSelect10.FetchData()
        RcdFound13 = 0
        ScanLoadXaddresses()
        LoadDataXaddresses(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByAddressID, filtered on SuburbID, whose value comes from the
    ''' seeded row.
    ''' </summary>
    Private Sub ScanBySuburbID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[SuburbID] = @SuburbID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString13 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString13 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString13 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID] "
        End If
        cmxAddressesSelect10 = connDefault.GetCommand(scmdbuf, False)
        If (cmxAddressesSelect10.IDbCommand.Parameters.Count = 0) Then
            cmxAddressesSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect10.SetParameter(0, rowxAddresses("SuburbID"))
        xAddressesSelect10 = cmxAddressesSelect10.FetchData()
        RcdFound13 = 0
        ScanLoadXaddresses()
        LoadDataXaddresses(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByAddressID, filtered on StateID, whose value comes from the
    ''' seeded row.
    ''' </summary>
    Private Sub ScanByStateID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[StateID] = @StateID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString13 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString13 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString13 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID] "
        End If
        cmxAddressesSelect10 = connDefault.GetCommand(scmdbuf, False)
        If (cmxAddressesSelect10.IDbCommand.Parameters.Count = 0) Then
            cmxAddressesSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect10.SetParameter(0, rowxAddresses("StateID"))
        xAddressesSelect10 = cmxAddressesSelect10.FetchData()
        RcdFound13 = 0
        ScanLoadXaddresses()
        LoadDataXaddresses(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByAddressID, filtered on AddressTypeID, whose value comes
    ''' from the seeded row.
    ''' </summary>
    Private Sub ScanByAddressTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[AddressTypeID] = @AddressTypeID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString13 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString13 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString13 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID] "
        End If
        cmxAddressesSelect10 = connDefault.GetCommand(scmdbuf, False)
        If (cmxAddressesSelect10.IDbCommand.Parameters.Count = 0) Then
            cmxAddressesSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect10.SetParameter(0, rowxAddresses("AddressTypeID"))
        xAddressesSelect10 = cmxAddressesSelect10.FetchData()
        RcdFound13 = 0
        ScanLoadXaddresses()
        LoadDataXaddresses(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByAddressID, filtered on PostcodeID, whose value comes from
    ''' the seeded row.
    ''' </summary>
    Private Sub ScanByPostcodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PostcodeID] = @PostcodeID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString13 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString13 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString13 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID] "
        End If
        cmxAddressesSelect10 = connDefault.GetCommand(scmdbuf, False)
        If (cmxAddressesSelect10.IDbCommand.Parameters.Count = 0) Then
            cmxAddressesSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))
        End If
        cmxAddressesSelect10.SetParameter(0, rowxAddresses("PostcodeID"))
        xAddressesSelect10 = cmxAddressesSelect10.FetchData()
        RcdFound13 = 0
        ScanLoadXaddresses()
        LoadDataXaddresses(maxRows)
    End Sub

    ''' <summary>
    ''' The unfiltered scan has no parameter, so the row it writes into only needs to exist;
    ''' LoadChildXaddresses creates it first.
    ''' </summary>
    Private Sub ScanStartXaddresses(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString13 & "  FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID]"
            Else
                ' With an empty filter, the inner query numbers every row in the table.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString13 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AddressID] ) AS DK_PAGENUM   FROM [xAddresses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString13 & " FROM [xAddresses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressID] "
        End If
        cmxAddressesSelect10 = connDefault.GetCommand(scmdbuf, False)
        xAddressesSelect10 = cmxAddressesSelect10.FetchData()
        RcdFound13 = 0
        ScanLoadXaddresses()
        LoadDataXaddresses(maxRows)
    End Sub

    ''' <summary>
    ''' The result of Read is stored in HasMoreRows, so ScanLoadXaddresses sees the end of the
    ''' reader. RcdFound13 is cleared first, so it stays 0 once the records run out.
    ''' </summary>
    Private Sub ScanNextXaddresses()
        cmxAddressesSelect10.HasMoreRows = xAddressesSelect10.Read()
        RcdFound13 = 0
        ScanLoadXaddresses()
    End Sub

    ''' <summary>
    ''' Copies the current reader record into rowxAddresses only when one is present. Otherwise it
    ''' leaves the row untouched and RcdFound13 as it was.
    ''' </summary>
    Private Sub ScanLoadXaddresses()
        Gx_mode = StatementType.Select

        If cmxAddressesSelect10.HasMoreRows Then
            RcdFound13 = 1
            rowxAddresses("AddressID") = dsDefault.Db.GetInt64(xAddressesSelect10, 0)
            rowxAddresses("AddressLine1") = dsDefault.Db.GetString(xAddressesSelect10, 1)
            rowxAddresses("AddressLine2") = dsDefault.Db.GetString(xAddressesSelect10, 2)
            rowxAddresses("SuburbID") = dsDefault.Db.GetInt64(xAddressesSelect10, 3)
            rowxAddresses("StateID") = dsDefault.Db.GetInt64(xAddressesSelect10, 4)
            rowxAddresses("AddressTypeID") = dsDefault.Db.GetInt64(xAddressesSelect10, 5)
            rowxAddresses("PostcodeID") = dsDefault.Db.GetInt64(xAddressesSelect10, 6)
            rowxAddresses("CountryID") = dsDefault.Db.GetInt64(xAddressesSelect10, 7)
            rowxAddresses("CompanyID") = dsDefault.Db.GetInt64(xAddressesSelect10, 8)
        End If
    End Sub

    ''' <summary>
    ''' Closes the shared scan reader once LoadDataXaddresses has finished with it.
    ''' </summary>
    Private Sub ScanEndXaddresses()
        xAddressesSelect10.Close()
    End Sub


#End Region

#Region "After Confirm Methods"

    ''' <summary>
    ''' Fires before any SQL is sent. Parameter values are read from the row afterwards, so a
    ''' handler that edits e.Row's fields changes what is written, and an exception from a handler
    ''' makes Update roll back.
    ''' </summary>
    Private Sub AfterConfirmXaddresses()
        OnxAddressesUpdating(New xAddressesEventArgs(rowxAddresses, Gx_mode))
    End Sub

#End Region

#Region "CreateNewRow Methods"
    ''' <summary>
    ''' Gives ScanLoadXaddresses a fresh detached row to fill, so the row just added to the table is
    ''' not overwritten.
    ''' </summary>
    Private Sub CreateNewRowXaddresses()
        rowxAddresses = xAddressesSet.xAddresses.NewxAddressesRow()
    End Sub

#End Region

#Region "LoadChild methods"
    ''' <summary>
    ''' The whole-table scan has no seeded row, so a blank one is created first. BeginLoadData
    ''' suspends constraint checks during the load, and EndLoadData turns them back on, throwing if
    ''' the loaded rows break a constraint.
    ''' </summary>
    Private Sub LoadChildXaddresses(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowXaddresses()

        Dim saveEnforceConstraints As Boolean = xAddressesSet.EnforceConstraints
        xAddressesSet.xAddresses.BeginLoadData()
        ScanStartXaddresses(startRow, maxRows)
        xAddressesSet.xAddresses.EndLoadData()
        ' Puts back the caller's EnforceConstraints setting.
        xAddressesSet.EnforceConstraints = saveEnforceConstraints
    End Sub

    ''' <summary>
    ''' The loop adds the current row, makes a new blank one and advances until the reader ends or
    ''' maxRows rows are added. A negative maxRows is never equal to rowCount, so it never stops the
    ''' loop. For example, with three records and maxRows -1, three rows are added; with maxRows 2,
    ''' the loop stops after two.
    ''' </summary>
    Private Sub LoadDataXaddresses(ByVal maxRows As Integer)
        Dim rowCount As Integer = 0
        If RcdFound13 = 1 Then
            ' Copies the current record into rowxAddresses again; the Scan method has already done
            ' so, so the values are the same.
            ScanLoadXaddresses()
            Do While (RcdFound13 = 1 AndAlso rowCount <> maxRows)
                rowCount += 1
                LoadRowXaddresses()
                CreateNewRowXaddresses()
                ScanNextXaddresses()
            Loop
        End If

        ' ScanNextXaddresses left RcdFound13 at 0 when the reader ran out; this turns it back into
        ' "at least one row loaded".
        If rowCount > 0 Then
            RcdFound13 = 1
        End If
        ScanEndXaddresses()
        ' Points rowxAddresses at the last row in the table. If nothing was loaded, that can be a
        ' row that was there before the fill.
        If xAddressesSet.xAddresses.Count > 0 Then
            rowxAddresses = xAddressesSet.xAddresses(xAddressesSet.xAddresses.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads with constraints suspended, restores the EnforceConstraints setting, and points
    ''' rowxAddresses at the last row of the table.
    ''' </summary>
    Private Sub LoadByAddressID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforceConstraints As Boolean = xAddressesSet.EnforceConstraints
        xAddressesSet.xAddresses.BeginLoadData()
        ScanByAddressID(startRow, maxRows)
        xAddressesSet.xAddresses.EndLoadData()
        xAddressesSet.EnforceConstraints = saveEnforceConstraints
        If xAddressesSet.xAddresses.Count > 0 Then
            rowxAddresses = xAddressesSet.xAddresses(xAddressesSet.xAddresses.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapper as LoadByAddressID, around ScanByPostcodeID.
    ''' </summary>
    Private Sub LoadByPostcodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforceConstraints As Boolean = xAddressesSet.EnforceConstraints
        xAddressesSet.xAddresses.BeginLoadData()
        ScanByPostcodeID(startRow, maxRows)
        xAddressesSet.xAddresses.EndLoadData()
        xAddressesSet.EnforceConstraints = saveEnforceConstraints
        If xAddressesSet.xAddresses.Count > 0 Then
            rowxAddresses = xAddressesSet.xAddresses(xAddressesSet.xAddresses.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapper as LoadByAddressID, around ScanByAddressTypeID.
    ''' </summary>
    Private Sub LoadByAddressTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforceConstraints As Boolean = xAddressesSet.EnforceConstraints
        xAddressesSet.xAddresses.BeginLoadData()
        ScanByAddressTypeID(startRow, maxRows)
        xAddressesSet.xAddresses.EndLoadData()
        xAddressesSet.EnforceConstraints = saveEnforceConstraints
        If xAddressesSet.xAddresses.Count > 0 Then
            rowxAddresses = xAddressesSet.xAddresses(xAddressesSet.xAddresses.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapper as LoadByAddressID, around ScanByStateID.
    ''' </summary>
    Private Sub LoadByStateID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforceConstraints As Boolean = xAddressesSet.EnforceConstraints
        xAddressesSet.xAddresses.BeginLoadData()
        ScanByStateID(startRow, maxRows)
        xAddressesSet.xAddresses.EndLoadData()
        xAddressesSet.EnforceConstraints = saveEnforceConstraints
        If xAddressesSet.xAddresses.Count > 0 Then
            rowxAddresses = xAddressesSet.xAddresses(xAddressesSet.xAddresses.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapper as LoadByAddressID, around ScanBySuburbID.
    ''' </summary>
    Private Sub LoadBySuburbID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforceConstraints As Boolean = xAddressesSet.EnforceConstraints
        xAddressesSet.xAddresses.BeginLoadData()
        ScanBySuburbID(startRow, maxRows)
        xAddressesSet.xAddresses.EndLoadData()
        xAddressesSet.EnforceConstraints = saveEnforceConstraints
        If xAddressesSet.xAddresses.Count > 0 Then
            rowxAddresses = xAddressesSet.xAddresses(xAddressesSet.xAddresses.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapper as LoadByAddressID, around ScanByCountryID.
    ''' </summary>
    Private Sub LoadByCountryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforceConstraints As Boolean = xAddressesSet.EnforceConstraints
        xAddressesSet.xAddresses.BeginLoadData()
        ScanByCountryID(startRow, maxRows)
        xAddressesSet.xAddresses.EndLoadData()
        xAddressesSet.EnforceConstraints = saveEnforceConstraints
        If xAddressesSet.xAddresses.Count > 0 Then
            rowxAddresses = xAddressesSet.xAddresses(xAddressesSet.xAddresses.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapper as LoadByAddressID, around ScanByCompanyID.
    ''' </summary>
    Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforceConstraints As Boolean = xAddressesSet.EnforceConstraints
        xAddressesSet.xAddresses.BeginLoadData()
        ScanByCompanyID(startRow, maxRows)
        xAddressesSet.xAddresses.EndLoadData()
        xAddressesSet.EnforceConstraints = saveEnforceConstraints
        If xAddressesSet.xAddresses.Count > 0 Then
            rowxAddresses = xAddressesSet.xAddresses(xAddressesSet.xAddresses.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Attaches the detached row to the table; its state stays Added until the fill calls
    ''' AcceptChanges.
    ''' </summary>
    Private Sub AddRowXaddresses()
        xAddressesSet.xAddresses.AddxAddressesRow(rowxAddresses)
    End Sub

#End Region

#Region "Table Events"
    ''' <summary>
    ''' Carries the affected row and its statement type to Updating and Updated handlers. Replacing
    ''' Row only changes this object; the adapter keeps writing its own row reference.
    ''' </summary>
    Public Class xAddressesEventArgs
        Inherits EventArgs

        Public Sub New(ByVal row As xAddressesDataSet.xAddressesRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Private m_dataRow As xAddressesDataSet.xAddressesRow

        Private m_statementType As StatementType

        Public Property Row() As xAddressesDataSet.xAddressesRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As xAddressesDataSet.xAddressesRow)
                m_dataRow = value
            End Set
        End Property
    End Class

    Public Delegate Sub xAddressesUpdateEventHandler(ByVal sender As Object, ByVal e As xAddressesEventArgs)

    ''' <summary>
    ''' Raised after an insert, update or delete succeeds, but before the transaction commits, so
    ''' handlers see work that a later failing row can still roll back.
    ''' </summary>
    Public Event xAddressesUpdated As xAddressesUpdateEventHandler

    Private Sub OnxAddressesUpdated(ByVal e As xAddressesEventArgs)
        ' xAddressesUpdatedEvent is the hidden field Visual Basic declares for the event; it is
        ' Nothing while no handler is attached.
        If Not xAddressesUpdatedEvent Is Nothing Then
            RaiseEvent xAddressesUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each insert, update or delete, through AfterConfirmXaddresses.
    ''' </summary>
    Public Event xAddressesUpdating As xAddressesUpdateEventHandler

    Private Sub OnxAddressesUpdating(ByVal e As xAddressesEventArgs)
        If Not xAddressesUpdatingEvent Is Nothing Then
            RaiseEvent xAddressesUpdating(Me, e)
        End If
    End Sub
#End Region

#Region "Clean-up"
    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers; every public method calls this in its
    ''' Finally block.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region

#Region "Initialize member variables"
    ''' <summary>
    ''' Resets the per-call state, so nothing from an earlier call (found flag, originals, delete
    ''' flag, filter) carries into the next one.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table display names for messages come from the "Tables" resource of this assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
        RcdFound13 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Fresh objects equal no database value, so the originals cannot pass the concurrency
        ' comparison until ReadRowXaddresses sets them.
        m__AddressLine1Original = New Object()
        m__AddressLine2Original = New Object()
        m__SuburbIDOriginal = New Object()
        m__StateIDOriginal = New Object()
        m__AddressTypeIDOriginal = New Object()
        m__PostcodeIDOriginal = New Object()
        m__CountryIDOriginal = New Object()
        m__CompanyIDOriginal = New Object()
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' With no transaction set on the adapter, or one that has ended, the one stored in the
        ' thread's named data slot is picked up, so work on the same thread can share it.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If

    End Sub
#End Region

End Class
