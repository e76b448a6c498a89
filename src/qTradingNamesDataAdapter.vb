' Reads and writes rows of the qTradingNames table through a typed qTradingNamesDataSet, acting as
' an IDataAdapter over SQL Server. Each public data method builds a fresh DataStore with
' InitializeMembers, takes a connection bound to the held transaction or the thread-slot
' transaction, and disposes the store in Cleanup. Reads go through a Scan method that builds a
' plain, TOP n or ROW_NUMBER-paged SELECT, and LoadDataQtradingnames then copies each reader row
' into the shared current-row field and adds it to the table. Update walks the changed rows inside
' one database transaction and picks insert, update or delete for each. Updates and deletes get an
' optimistic concurrency check, and every write is bracketed by the Updating and Updated events.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Globalization
Imports Deklarit.EnterpriseLibrary.Security
Imports Deklarit.Data
Imports Deklarit.Utils.DataSetUtil
Imports Deklarit.Utils.StringUtil
Imports Deklarit.Utils.Mode
Imports System.Resources

''' <summary>
''' All working state lives in instance fields shared by the private helpers, so two calls running
''' at once on one instance would overwrite each other's current row, reader and data store.
''' </summary>
Public Class qTradingNamesDataAdapter
    Implements IDataAdapter
    Implements IqTradingNamesDataAdapter

    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' FIELDS
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    Private qTradingNamesSet As qTradingNamesDataSet
    ''' <summary>
    ''' Transaction the connection joins. Initialize replaces it with the thread-slot transaction
    ''' when it is Nothing or its Connection is Nothing.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' The current row. Scan and Load helpers write reader values into it, and Update uses it as
    ''' its loop variable, so ReadRow, Insert, Update and Delete all act on the row being processed.
    ''' </summary>
    Private rowqTradingNames As qTradingNamesDataSet.qTradingNamesRow
    ''' <summary>
    ''' Created once by GetFillParameters and then kept, so a TradingNameID the caller puts in its
    ''' Value is seen later by the parameterless Fill.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list for every scan. ScanLoadQtradingnames reads the reader by ordinals 0 to 3, so
    ''' the order here must match those reads.
    ''' </summary>
    Private ReadOnly m_SelectString48 As String = "TM1.[TradingNameID], " & _
                                                 "TM1.[TradingNameCode], " & _
                                                 "TM1.[TradingNameDescription], " & _
                                                 "TM1.[CompanyID]"
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' EVENTS
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Event qTradingNamesUpdated As qTradingNamesUpdateEventHandler
    ''' <summary>
    ''' Raised after the concurrency check and before the write statement. The handler gets the same
    ''' row object whose values are then bound as parameters, so column values it changes are the
    ''' ones written.
    ''' </summary>
    Public Event qTradingNamesUpdating As qTradingNamesUpdateEventHandler

    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' INSTANCE RESOURCES
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    '**********************************************
    Private RcdFound48 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being written is a deleted one. ReadRowQtradingnames sets it, and Update
    ''' tests it to choose the delete path.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Built anew by every InitializeMembers and disposed by Cleanup, so it is only usable between
    ''' those two calls within one public method.
    ''' </summary>
    Private dsDefault As DataStore
    '**********************************************
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    Private connDefault As ReadWriteConnection
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' TABLE-LEVEL COMMANDS
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    Private cmqTradingNamesSelect1 As ReadWriteCommand
    Private qTradingNamesSelect1 As IDataReader
    Private cmqTradingNamesSelect2 As ReadWriteCommand
    Private qTradingNamesSelect2 As IDataReader
    ''' <summary>
    ''' Shared by all three scans and by ScanNext and ScanLoad. Its HasMoreRows flag tells whether
    ''' the reader is on a row.
    ''' </summary>
    Private cmqTradingNamesSelect5 As ReadWriteCommand
    Private qTradingNamesSelect5 As IDataReader
    ''' <summary>
    ''' Kind of statement for the current row. The concurrency check reads it and skips Insert, and
    ''' it is passed to the Updating event.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode48 As StatementType
    ''' <summary>
    ''' Values captured before a write: the Original version for changed or deleted rows, the
    ''' current values for added rows. The concurrency check compares them with the stored row.
    ''' </summary>
    Private m__TradingNameCodeOriginal As Object
    Private m__TradingNameDescriptionOriginal As Object
    Private m__CompanyIDOriginal As Object

    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' STATIC RESOURCES INITIALIZER
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub InitializeMembers()
        qTradingNamesSet = New qTradingNamesDataSet

        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' PROPERTIES
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    '********************************
    ' Description:
    '   Current transacton
    ' Parameter:
    ' Return:
    '********************************
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value, so Passthrough is always reported.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' As with MissingMappingAction, an assigned value is dropped and Ignore is always returned.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is built on each read, and nothing added to it is kept or used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection()
        End Get
    End Property

    '********************************
    ' Description: FillSchema metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    '   schemaType:
    ' Return:
    '********************************
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables the DataSet already has, in their order. schemaType is not used and
        ' no schema is read from the database. An empty DataSet gives a zero-length array.
        Dim schema(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(schema, 0)
        Return schema
    End Function

    '********************************
    ' Description: Fill metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    '   dataRecord:
    ' Return:
    '********************************
    Public Overridable Overloads Function Fill(ByVal dataSet As qTradingNamesDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' Takes TradingNameID from the record and loads that one row. A DBNull or non-numeric
        ' value fails in CLng before any database work.
        Return Fill(dataSet, CLng(dataRecord.Item("TradingNameID")))
    End Function

    '********************************
    ' Description: Fill metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    '   dataRecord:
    ' Return:
    '********************************
    Public Overridable Overloads Function Fill(ByVal dataSet As qTradingNamesDataSet, ByVal dataRecord As DataRow) As Integer
        ' Same as the IDataRecord overload, with the key read from a DataRow column.
        Return Fill(dataSet, CLng(dataRecord.Item("TradingNameID")))
    End Function

    '********************************
    ' Description: Fill metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    '   tradingNameID:
    ' Return:
    '********************************
    Public Overridable Overloads Function Fill(ByVal dataSet As qTradingNamesDataSet, ByVal tradingNameID As Long) As Integer Implements IqTradingNamesDataAdapter.Fill
        ' FillByTradingNameID returns False when no row has the key, and that becomes a not-found
        ' exception here. Otherwise the result is 0 whatever was loaded.
        If Not FillByTradingNameID(dataSet, tradingNameID) Then
            Throw New qTradingNamesNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qTradingNames")))
        End If
        Return 0
    End Function

    '********************************
    ' Description: Fill metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    ' Return:
    '********************************
    Public Overridable Overloads Function Fill(ByVal dataSet As qTradingNamesDataSet) As Integer Implements IqTradingNamesDataAdapter.Fill
        ' Once the caller has put a TradingNameID in the Value of the first parameter from
        ' GetFillParameters, this loads only that record. A non-numeric Value throws.
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                qTradingNamesSet = dataSet

                ' Without a key, every row of the table is loaded: start 0 and maxRows -1 mean no
                ' page limit.
                LoadChildQtradingnames(0, -1)
                ' Marks the loaded rows Unchanged, so a later Update does not treat them as
                ' inserts.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    '********************************
    ' Description: FillByTradingNameID metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    '   tradingNameID:
    ' Return:
    '********************************
    Public Overridable Function FillByTradingNameID(ByVal dataSet As qTradingNamesDataSet, ByVal tradingNameID As Long) As Boolean Implements IqTradingNamesDataAdapter.FillByTradingNameID
        InitializeMembers()
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            qTradingNamesSet = dataSet
            ' The blank row only carries the key to the scan's parameter. If the record is found,
            ' ScanLoad overwrites it and LoadData adds it. If not, it is never added to the table.
            rowqTradingNames = qTradingNamesSet.qTradingNames.NewqTradingNamesRow()

            rowqTradingNames.TradingNameID = tradingNameID
            LoadByTradingNameID(0, -1)
            dataSet.AcceptChanges()
        Finally

            Cleanup()
        End Try
        ' LoadDataQtradingnames leaves RcdFound48 at 1 when it added at least one row and at 0
        ' when the scan found none, so this tells whether the key exists.
        If RcdFound48 = 0 Then
            Return False
        End If

        Return True
    End Function

    '********************************
    ' Description: FillByCompanyID metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    '   companyID:
    ' Return:
    '********************************
    Public Overridable Function FillByCompanyID(ByVal dataSet As qTradingNamesDataSet, ByVal companyID As Long) As Integer Implements IqTradingNamesDataAdapter.FillByCompanyID
        InitializeMembers()
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            qTradingNamesSet = dataSet
            rowqTradingNames = qTradingNamesSet.qTradingNames.NewqTradingNamesRow()

            ' CompanyID travels to the scan parameter through this detached row, which the first
            ' matching record then overwrites.
            rowqTradingNames.CompanyID = companyID
            LoadByCompanyID(0, -1)
            dataSet.AcceptChanges()
        Finally

            Cleanup()
        End Try
        ' Returns 0 however many rows matched. The table's row count shows how many were loaded.
        Return 0
    End Function

    '********************************
    ' Description: FillPageByCompanyID metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    '   companyID:
    '   startRow:
    '   maxRows:
    ' Return:
    '********************************
    Public Overridable Function FillPageByCompanyID(ByVal dataSet As qTradingNamesDataSet _
                                    , ByVal companyID As Long _
                                    , ByVal startRow As Integer _
                                    , ByVal maxRows As Integer) As Integer Implements IqTradingNamesDataAdapter.FillPageByCompanyID
        InitializeMembers()
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            qTradingNamesSet = dataSet
            rowqTradingNames = qTradingNamesSet.qTradingNames.NewqTradingNamesRow()

            rowqTradingNames.CompanyID = companyID
            ' With startRow 20 and maxRows 10 the scan asks for row numbers 21 to 30, ordered by
            ' TradingNameID. startRow 0 uses TOP 10 instead.
            LoadByCompanyID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally

            Cleanup()
        End Try
        Return 0
    End Function

    '********************************
    ' Description: GetRecordCountByCompanyID metodo di IDataAdapter
    ' Parameter:
    '   companyID:
    ' Return:
    '********************************
    Public Overridable Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer Implements IqTradingNamesDataAdapter.GetRecordCountByCompanyID
        Try
            ' The count touches no DataSet, but the store is still opened and disposed around the
            ' query.
            InitializeMembers()
            Return GetInternalRecordCountByCompanyID(companyID)
        Finally
            Cleanup()
        End Try
    End Function

    '********************************
    ' Description: GetInternalRecordCountByCompanyID
    ' Parameter:
    '   companyID:
    ' Return:
    '********************************
    Private Function GetInternalRecordCountByCompanyID(ByVal companyID As Long) As Integer
        '** Select Command cmqTradingNamesSelect1
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' NOLOCK reads without shared locks, so rows of transactions not yet committed may be
        ' counted.
        cmqTradingNamesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qTradingNames] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
        ' A parameter is added only when the command has none, so a command that already carries
        ' it is not given a second one.
        If cmqTradingNamesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If

        cmqTradingNamesSelect1.SetParameter(0, companyID)


        qTradingNamesSelect1 = cmqTradingNamesSelect1.FetchData()
        ' COUNT(*) yields one row. The DBNull branch maps a null result to 0.
        If qTradingNamesSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qTradingNamesSelect1.GetInt32(0)
        End If
        qTradingNamesSelect1.Close()

        Return recordCount
    End Function

    '********************************
    ' Description: Fill metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    ' Return:
    '********************************
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IqTradingNamesDataAdapter.Fill
        ' Any other DataSet type is filled through a new qTradingNamesDataSet merged into it.
        qTradingNamesSet = TryCast(dataSet, qTradingNamesDataSet)
        If Not (qTradingNamesSet Is Nothing) Then
            Return Fill(qTradingNamesSet)
        Else
            qTradingNamesSet = New qTradingNamesDataSet()
            Fill(qTradingNamesSet)
            dataSet.Merge(qTradingNamesSet)
            Return 0
        End If
    End Function


    '********************************
    ' Description: FillPage metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    '   startRow:
    '   maxRows:
    ' Return:
    '********************************
    Public Overridable Function FillPage(ByVal dataSet As qTradingNamesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqTradingNamesDataAdapter.FillPage
        InitializeMembers()
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            qTradingNamesSet = dataSet
            ' Pages over the whole table in TradingNameID order. maxRows -1 loads every row.
            ' maxRows 0 loads none: TOP 0 at startRow 0, and an empty BETWEEN range otherwise.
            LoadChildQtradingnames(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally

            Cleanup()
        End Try
        Return 0
    End Function


    '********************************
    ' Description: GetRecordCount metodo di IDataAdapter
    ' Parameter:
    ' Return:
    '********************************
    Public Overridable Function GetRecordCount() As Integer Implements IqTradingNamesDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    '********************************
    ' Description: GetInternalRecordCount
    ' Parameter:
    ' Return:
    '********************************
    Private Function GetInternalRecordCount() As Integer
        '** Select Command cmqTradingNamesSelect2
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmqTradingNamesSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [qTradingNames] WITH (NOLOCK) ", False)
        qTradingNamesSelect2 = cmqTradingNamesSelect2.FetchData()
        ' Same null-to-zero handling as the per-company count.
        If qTradingNamesSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qTradingNamesSelect2.GetInt32(0)
        End If

        qTradingNamesSelect2.Close()
        Return recordCount
    End Function

    '********************************
    ' Description: GetFillParameters metodo di IDataAdapter
    ' Parameter:
    ' Return:
    '********************************
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created from the SqlClient provider factory on first call and kept, so repeated calls
        ' return the same parameter object. Its Value starts as Nothing, which makes the
        ' parameterless Fill load every row.
        If fillDataParameters Is Nothing Then
            Dim dbProvider As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = dbProvider.CreateParameter()
            param1.ParameterName = "TradingNameID"
            param1.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {param1}
        End If
        Return fillDataParameters
    End Function

    '********************************
    ' Description: Update metodo di IDataAdapter
    ' Parameter:
    '   dataSet:
    ' Return:
    '********************************
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IqTradingNamesDataAdapter.Update
        ' The cast runs before the data store is made, so a set of another type leaves nothing open.
        Dim typedSet As qTradingNamesDataSet = CType(dataSet, qTradingNamesDataSet)
        ' A Nothing argument passes the cast. The store is then opened before the Nothing check
        ' below, which disposes it and throws ArgumentException.
        InitializeMembers()
        qTradingNamesSet = typedSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not (qTradingNamesSet Is Nothing) Then
            Try
                ' Every row written in this call shares one database transaction, so the writes
                ' commit or roll back together.
                connDefault.BeginTransaction()
                ' The loop variable is the shared field, so each helper below works on the row
                ' reached here.
                For Each rowqTradingNames In qTradingNamesSet.qTradingNames
                    ' Unchanged rows are skipped. The branch then follows RowState for Added rows
                    ' and _Gxremove for Deleted ones, and every other changed row is updated.
                    If Helpers.IsRowChanged(rowqTradingNames) Then
                        ' Must run before the branch. It captures the original values and sets
                        ' Gx_mode. For a Deleted row it swaps in the row returned by
                        ' CloneOriginalDataRow, because a deleted row's current values cannot be
                        ' read.
                        ReadRowQtradingnames()
                        If rowqTradingNames.RowState = DataRowState.Added Then
                            InsertQtradingnames()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateQtradingnames()
                        End If
                    End If
                Next rowqTradingNames
                ' Runs only after every row has been written and committed. A failure on any row,
                ' or of the commit, therefore leaves the DataSet's pending changes in place.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch dbEx As Exception
                ' Any exception, including those from the concurrency, integrity and delete
                ' checks, rolls back every write of this call before it is passed on.
                connDefault.Rollback()
                Throw dbEx
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function


    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' PRIVATE METHODS 
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub LoadRowQtradingnames()
        AddRowQtradingnames()
    End Sub

    '********************************
    ' Description: ReadRowQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub ReadRowQtradingnames()
        Gx_mode = FromRowState(rowqTradingNames.RowState)
        ' Added rows have no Original version, so their current values stand in for it.
        If rowqTradingNames.RowState <> DataRowState.Added Then
            m__TradingNameCodeOriginal = rowqTradingNames("TradingNameCode", DataRowVersion.Original)
            m__TradingNameDescriptionOriginal = rowqTradingNames("TradingNameDescription", DataRowVersion.Original)
            m__CompanyIDOriginal = rowqTradingNames("CompanyID", DataRowVersion.Original)
        Else
            m__TradingNameCodeOriginal = rowqTradingNames("TradingNameCode")
            m__TradingNameDescriptionOriginal = rowqTradingNames("TradingNameDescription")
            m__CompanyIDOriginal = rowqTradingNames("CompanyID")
        End If
        ' Computed after the values are read, while the row is still the caller's own row.
        _Gxremove = (rowqTradingNames.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowqTradingNames = DirectCast(CloneOriginalDataRow(rowqTradingNames), qTradingNamesDataSet.qTradingNamesRow)
        End If
    End Sub

    '********************************
    ' Description: CheckIntegrityErrorsQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub CheckIntegrityErrorsQtradingnames()
        '** Select Command cmqTradingNamesSelect3
        Dim cmqTradingNamesSelect3 As ReadWriteCommand

        ' Runs only after a write reported a foreign-key error, and ends in an exception either
        ' way. If the CompanyID is absent from xCompanies, the company-specific exception is
        ' raised. Otherwise the generic ForeignKeyNotFoundException is raised.
        cmqTradingNamesSelect3 = connDefault.GetCommand("SELECT [CompanyID] FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
        If cmqTradingNamesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If

        cmqTradingNamesSelect3.SetParameter(0, rowqTradingNames("CompanyID"))

        Dim qTradingNamesSelect3 As System.Data.IDataReader
        qTradingNamesSelect3 = cmqTradingNamesSelect3.FetchData()
        If Not cmqTradingNamesSelect3.HasMoreRows Then
            qTradingNamesSelect3.Close()
            Throw New xCompaniesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))
        End If

        qTradingNamesSelect3.Close()
        ' Reached when the company exists, so the failure is reported without naming a table.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub



    '********************************
    ' Description: GetByPrimaryKey
    ' Parameter:
    ' Return:
    '********************************
    Private Sub GetByPrimaryKey()
        Dim qTradingNamesSelectByPK As ReadWriteCommand
        ' Reloads the current row from the table by its key and sets RcdFound48 to 1 or 0. On a
        ' miss the row keeps its values.
        qTradingNamesSelectByPK = connDefault.GetCommand("SELECT [TradingNameID], " & _
                           "[TradingNameCode], " & _
                           "[TradingNameDescription], " & _
                           "[CompanyID] FROM [qTradingNames] WITH (NOLOCK) WHERE [TradingNameID] = @TradingNameID ", False)
        If qTradingNamesSelectByPK.IDbCommand.Parameters.Count = 0 Then
            qTradingNamesSelectByPK.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
        End If

        qTradingNamesSelectByPK.SetParameter(0, rowqTradingNames("TradingNameID"))

        Dim dataReader As IDataReader
        dataReader = qTradingNamesSelectByPK.FetchData()
        If qTradingNamesSelectByPK.HasMoreRows Then
            RcdFound48 = 1
            rowqTradingNames("TradingNameID") = dsDefault.Db.GetInt64(dataReader, 0)
            rowqTradingNames("TradingNameCode") = dsDefault.Db.GetString(dataReader, 1)
            rowqTradingNames("TradingNameDescription") = dsDefault.Db.GetString(dataReader, 2)
            rowqTradingNames("CompanyID") = dsDefault.Db.GetInt64(dataReader, 3)
            sMode48 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode48
        Else
            RcdFound48 = 0
        End If
        dataReader.Close()
    End Sub

    '********************************
    ' Description: CheckOptimisticConcurrencyQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub CheckOptimisticConcurrencyQtradingnames()
        ' An insert has no stored row to compare, so only other modes are checked. Delete sets
        ' Gx_mode to Delete just before calling here.
        If Gx_mode <> StatementType.Insert Then
            '** Select Command cmqTradingNamesSelect4
            Dim cmqTradingNamesSelect4 As ReadWriteCommand

            ' UPDLOCK keeps an update lock on the row until the surrounding transaction ends, so
            ' the row cannot change between this check and the write that follows.
            cmqTradingNamesSelect4 = connDefault.GetCommand("SELECT [TradingNameID], " & _
                               "[TradingNameCode], " & _
                               "[TradingNameDescription], " & _
                               "[CompanyID] FROM [qTradingNames] WITH (UPDLOCK) WHERE [TradingNameID] = @TradingNameID ", False)
            If cmqTradingNamesSelect4.IDbCommand.Parameters.Count = 0 Then
                cmqTradingNamesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
            End If

            cmqTradingNamesSelect4.SetParameter(0, rowqTradingNames("TradingNameID"))

            Dim qTradingNamesSelect4 As IDataReader
            qTradingNamesSelect4 = cmqTradingNamesSelect4.FetchData()
            ' When the command reports the row as locked, a data-locked exception is raised and
            ' nothing is written.
            If cmqTradingNamesSelect4.Locked Then
                qTradingNamesSelect4.Close()
                Throw New qTradingNamesDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("qTradingNames")))
            End If
            ' Each stored column must equal its captured original. Any difference, or a row that
            ' no longer exists, falls through to DataChangedException. Example: a row loaded with
            ' code A and since changed in the database to B fails the first comparison.
            If cmqTradingNamesSelect4.HasMoreRows Then
                If ObjectStringEquals(m__TradingNameCodeOriginal, dsDefault.Db.GetString(qTradingNamesSelect4, 1)) Then
                    If ObjectStringEquals(m__TradingNameDescriptionOriginal, dsDefault.Db.GetString(qTradingNamesSelect4, 2)) Then
                        If m__CompanyIDOriginal.Equals(dsDefault.Db.GetInt64(qTradingNamesSelect4, 3)) Then
                            qTradingNamesSelect4.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If
            qTradingNamesSelect4.Close()
            Throw New qTradingNamesDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("qTradingNames")))
        End If
    End Sub

    '********************************
    ' Description: InsertQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub InsertQtradingnames()
        ' The check does nothing when Gx_mode is Insert. Updating then fires before the parameters
        ' are read, so a handler's edits to the row are inserted.
        CheckOptimisticConcurrencyQtradingnames()
        AfterConfirmQtradingnames()
        '** Insert Command cmqTradingNamesInsert5

        Dim cmqTradingNamesInsert5 As ReadWriteCommand


        ' TradingNameID is left for the database to assign. SCOPE_IDENTITY returns that value in
        ' the same batch.
        cmqTradingNamesInsert5 = connDefault.GetCommand("INSERT INTO [qTradingNames] ([TradingNameCode], " & _
                           "[TradingNameDescription], " & _
                           "[CompanyID]) " & _
                           "VALUES (@TradingNameCode, " & _
                           "@TradingNameDescription, " & _
                           "@CompanyID); SELECT SCOPE_IDENTITY()", False)
        If cmqTradingNamesInsert5.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesInsert5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameCode", DbType.AnsiString, 50))
            cmqTradingNamesInsert5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameDescription", DbType.AnsiString, 50))
            cmqTradingNamesInsert5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If
        ' With these bits set, the code reads the outcome from ForeignKeyError and DupKey below.
        cmqTradingNamesInsert5.ErrorMask = cmqTradingNamesInsert5.ErrorMask Or ErrorMask.FK_Error
        cmqTradingNamesInsert5.ErrorMask = cmqTradingNamesInsert5.ErrorMask Or ErrorMask.DK_Error
        cmqTradingNamesInsert5.SetParameter(0, rowqTradingNames("TradingNameCode"))
        cmqTradingNamesInsert5.SetParameter(1, rowqTradingNames("TradingNameDescription"))
        cmqTradingNamesInsert5.SetParameter(2, rowqTradingNames("CompanyID"))

        Dim qTradingNamesInsert5 As IDataReader
        qTradingNamesInsert5 = cmqTradingNamesInsert5.FetchData()


        If Not cmqTradingNamesInsert5.ForeignKeyError AndAlso Not cmqTradingNamesInsert5.DupKey Then
            ' SCOPE_IDENTITY arrives as a decimal, so it is converted to Int64 and written into
            ' the row. The caller thus sees the new key after Update. A returned 57 becomes
            ' TradingNameID 57.
            rowqTradingNames.TradingNameID = Convert.ToInt64(qTradingNamesInsert5.GetDecimal(0))
            qTradingNamesInsert5.Close()
        Else
            qTradingNamesInsert5.Close()
        End If

        ' CheckIntegrityErrorsQtradingnames always throws, so a foreign-key failure ends the
        ' insert here.
        If cmqTradingNamesInsert5.ForeignKeyError Then
            CheckIntegrityErrorsQtradingnames()
        End If
        ' A duplicate key is reported as a plain ConstraintException with no message.
        If cmqTradingNamesInsert5.DupKey Then
            Throw New ConstraintException()
        End If

        OnqTradingNamesUpdated(New qTradingNamesEventArgs(rowqTradingNames, StatementType.Insert))
        EndLevelQtradingnames()
    End Sub

    '********************************
    ' Description: UpdateQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub UpdateQtradingnames()
        ' Compares the stored row with the originals under an update lock, then raises Updating
        ' before the new values are bound.
        CheckOptimisticConcurrencyQtradingnames()
        AfterConfirmQtradingnames()

        '** Update Command cmqTradingNamesUpdate6
        Dim cmqTradingNamesUpdate6 As ReadWriteCommand

        ' Every column except the key is overwritten from the row's current values, matched by
        ' TradingNameID.
        cmqTradingNamesUpdate6 = connDefault.GetCommand("UPDATE [qTradingNames] SET [TradingNameCode]=@TradingNameCode, " & _
                           "[TradingNameDescription]=@TradingNameDescription, " & _
                           "[CompanyID]=@CompanyID " & _
                           " WHERE [TradingNameID] = @TradingNameID", False)
        If cmqTradingNamesUpdate6.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesUpdate6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameCode", DbType.AnsiString, 50))
            cmqTradingNamesUpdate6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameDescription", DbType.AnsiString, 50))
            cmqTradingNamesUpdate6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
            cmqTradingNamesUpdate6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
        End If
        ' Only foreign-key failures are flagged on update, so there is no DupKey handling in this
        ' path.
        cmqTradingNamesUpdate6.ErrorMask = cmqTradingNamesUpdate6.ErrorMask Or ErrorMask.FK_Error
        cmqTradingNamesUpdate6.SetParameter(0, rowqTradingNames("TradingNameCode"))
        cmqTradingNamesUpdate6.SetParameter(1, rowqTradingNames("TradingNameDescription"))
        cmqTradingNamesUpdate6.SetParameter(2, rowqTradingNames("CompanyID"))
        cmqTradingNamesUpdate6.SetParameter(3, rowqTradingNames("TradingNameID"))

        cmqTradingNamesUpdate6.ExecuteStmt()

        If cmqTradingNamesUpdate6.ForeignKeyError Then
            CheckIntegrityErrorsQtradingnames()
        End If
        OnqTradingNamesUpdated(New qTradingNamesEventArgs(rowqTradingNames, StatementType.Update))
        EndLevelQtradingnames()
    End Sub

    '********************************
    ' Description: DeleteQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub Delete()
        ' Set before the check so that the stored row is compared with the originals captured by
        ' ReadRow.
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyQtradingnames()
        AfterConfirmQtradingnames()

        '** Delete Command cmqTradingNamesDelete7
        Dim cmqTradingNamesDelete7 As ReadWriteCommand

        cmqTradingNamesDelete7 = connDefault.GetCommand("DELETE FROM [qTradingNames] " & _
                           " WHERE [TradingNameID] = @TradingNameID", False)
        If cmqTradingNamesDelete7.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesDelete7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
        End If
        ' A foreign-key failure on delete is checked against qQuote. If a quote refers to the row,
        ' an InvalidDelete exception is raised. If none does, CheckDeleteErrors returns and the
        ' method goes on to raise Updated.
        cmqTradingNamesDelete7.ErrorMask = cmqTradingNamesDelete7.ErrorMask Or ErrorMask.FK_Error
        cmqTradingNamesDelete7.SetParameter(0, rowqTradingNames("TradingNameID"))

        cmqTradingNamesDelete7.ExecuteStmt()

        If cmqTradingNamesDelete7.ForeignKeyError Then
            CheckDeleteErrorsQtradingnames()
        End If

        OnqTradingNamesUpdated(New qTradingNamesEventArgs(rowqTradingNames, StatementType.Delete))
        ' Deletes the row held in the field, which on this path is the object returned by
        ' CloneOriginalDataRow.
        rowqTradingNames.Delete()

        sMode48 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelQtradingnames()
        Gx_mode = sMode48
    End Sub

    '********************************
    ' Description: CheckDeleteErrorsQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub CheckDeleteErrorsQtradingnames()
        '** Select Command cmqTradingNamesSelect8
        Dim cmqTradingNamesSelect8 As ReadWriteCommand

        ' TOP 1 suffices, since one referencing quote is enough to refuse the delete.
        cmqTradingNamesSelect8 = connDefault.GetCommand("SELECT TOP 1 [QuoteID] FROM [qQuote] WITH (NOLOCK) WHERE [TradingNameID] = @TradingNameID ", False)
        If cmqTradingNamesSelect8.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
        End If

        cmqTradingNamesSelect8.SetParameter(0, rowqTradingNames("TradingNameID"))

        Dim qTradingNamesSelect8 As System.Data.IDataReader

        qTradingNamesSelect8 = cmqTradingNamesSelect8.FetchData()
        If cmqTradingNamesSelect8.HasMoreRows Then
            qTradingNamesSelect8.Close()
            Throw New qQuoteInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qQuote"))
        End If

        qTradingNamesSelect8.Close()
    End Sub

    '********************************
    ' Description: EndLevelQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub EndLevelQtradingnames()
        ' Clears the modified flag once a row's write is finished.
        IsModified = 0
    End Sub

    '********************************
    ' Description: ScanByTradingNameID
    ' Parameter:
    '   startRow:
    '   maxRows:
    ' Return:
    '********************************
    Private Sub ScanByTradingNameID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The key is bound as a parameter. Only the integer row limits are written into the SQL
        ' text.
        m_WhereString = " WHERE TM1.[TradingNameID] = @TradingNameID"

        ' A negative maxRows means all rows. Otherwise startRow picks between TOP n and a
        ' ROW_NUMBER range.
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' First page without an offset: maxRows 5 gives SELECT TOP 5 ordered by
                ' TradingNameID.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString48 & _
                                    "  FROM [qTradingNames] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[TradingNameID]"
            Else
                ' Later pages number the rows by TradingNameID and keep a range: startRow 10 and
                ' maxRows 5 give DK_PAGENUM BETWEEN 11 AND 15. DK_PAGENUM comes after the four
                ' data columns, so the ordinal reads are unaffected.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString48 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TradingNameID] ) AS DK_PAGENUM   FROM [qTradingNames] TM1 WITH (NOLOCK) " & _
                    m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()

            End If
        Else
            scmdbuf = "SELECT " & m_SelectString48 + " FROM [qTradingNames] TM1 WITH (NOLOCK)" & m_WhereString + " ORDER BY TM1.[TradingNameID] "

        End If

        '** Select Command cmqTradingNamesSelect5
        cmqTradingNamesSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmqTradingNamesSelect5.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
        End If
        cmqTradingNamesSelect5.SetParameter(0, rowqTradingNames("TradingNameID"))

        qTradingNamesSelect5 = cmqTradingNamesSelect5.FetchData()
        ' Cleared so that ScanLoad alone decides whether a first row exists.
        RcdFound48 = 0
        ScanLoadQtradingnames()

        LoadDataQtradingnames(maxRows)
    End Sub

    '********************************
    ' Description: ScanByCompanyID
    ' Parameter:
    '   startRow:
    '   maxRows:
    ' Return:
    '********************************
    Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Builds the same three query shapes as ScanByTradingNameID, filtered by the CompanyID
        ' held in the current row.
        m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString48 & _
                                    "  FROM [qTradingNames] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[TradingNameID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString48 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TradingNameID] ) AS DK_PAGENUM   FROM [qTradingNames] TM1 WITH (NOLOCK) " & _
                    m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()

            End If
        Else
            scmdbuf = "SELECT " & m_SelectString48 + " FROM [qTradingNames] TM1 WITH (NOLOCK)" & m_WhereString + " ORDER BY TM1.[TradingNameID] "

        End If

        '** Select Command cmqTradingNamesSelect5
        cmqTradingNamesSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmqTradingNamesSelect5.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If
        cmqTradingNamesSelect5.SetParameter(0, rowqTradingNames("CompanyID"))

        qTradingNamesSelect5 = cmqTradingNamesSelect5.FetchData()
        RcdFound48 = 0
        ScanLoadQtradingnames()

        LoadDataQtradingnames(maxRows)
    End Sub

    '********************************
    ' Description: ScanStartQtradingnames
    ' Parameter:
    '   startRow:
    '   maxRows:
    ' Return:
    '********************************
    Private Sub ScanStartQtradingnames(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' No filter and no parameter, so the query covers the whole table.
        m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " & m_SelectString48 & _
                                    "  FROM [qTradingNames] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[TradingNameID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString48 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TradingNameID] ) AS DK_PAGENUM   FROM [qTradingNames] TM1 WITH (NOLOCK) " & _
                    m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()

            End If
        Else
            scmdbuf = "SELECT " & m_SelectString48 + " FROM [qTradingNames] TM1 WITH (NOLOCK)" & m_WhereString + " ORDER BY TM1.[TradingNameID] "

        End If
        '** Select Command cmqTradingNamesSelect5
        cmqTradingNamesSelect5 = connDefault.GetCommand(scmdbuf, False)

        ' Unlike the keyed scans, no parameter is bound before fetching.
        qTradingNamesSelect5 = cmqTradingNamesSelect5.FetchData()
        RcdFound48 = 0
        ScanLoadQtradingnames()
        LoadDataQtradingnames(maxRows)

    End Sub

    ''' <summary>
    ''' Advances the reader and stores the result in HasMoreRows, which ScanLoad reads next. At the
    ''' end of the data RcdFound48 stays 0, ending LoadData's loop.
    ''' </summary>
    Private Sub ScanNextQtradingnames()
        cmqTradingNamesSelect5.HasMoreRows = qTradingNamesSelect5.Read()
        RcdFound48 = 0
        ScanLoadQtradingnames()
    End Sub

    '********************************
    ' Description: ScanLoadQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub ScanLoadQtradingnames()
        ' Copies the reader's current row into the current-row field without adding it to the
        ' table. LoadRow adds it later.
        Gx_mode = StatementType.Select
        If cmqTradingNamesSelect5.HasMoreRows Then
            RcdFound48 = 1
            rowqTradingNames("TradingNameID") = dsDefault.Db.GetInt64(qTradingNamesSelect5, 0)
            rowqTradingNames("TradingNameCode") = dsDefault.Db.GetString(qTradingNamesSelect5, 1)
            rowqTradingNames("TradingNameDescription") = dsDefault.Db.GetString(qTradingNamesSelect5, 2)
            rowqTradingNames("CompanyID") = dsDefault.Db.GetInt64(qTradingNamesSelect5, 3)
        End If
    End Sub

    '********************************
    ' Description: ScanEndQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub ScanEndQtradingnames()
        ' Closes the shared reader once loading stops, whether or not every row was consumed.
        qTradingNamesSelect5.Close()
    End Sub

    '********************************
    ' Description: AfterConfirmQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub AfterConfirmQtradingnames()
        ' Raises Updating with the current row and mode. An exception from a handler aborts the
        ' write, and Update rolls back.
        OnqTradingNamesUpdating(New qTradingNamesEventArgs(rowqTradingNames, Gx_mode))
    End Sub




    '********************************
    ' Description: CreateNewRowQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub CreateNewRowQtradingnames()
        ' Makes a new detached row to receive the next reader row.
        rowqTradingNames = qTradingNamesSet.qTradingNames.NewqTradingNamesRow()
    End Sub

    '********************************
    ' Description: LoadChildQtradingnames
    ' Parameter:
    '   startRow:
    '   maxRows:
    ' Return:
    '********************************
    Private Sub LoadChildQtradingnames(ByVal startRow As Integer, ByVal maxRows As Integer)
        'create a first blank row
        CreateNewRowQtradingnames()

        'disable constraints
        Dim m_enforceConstraints As Boolean = qTradingNamesSet.EnforceConstraints
        ' BeginLoadData suspends notifications, index upkeep and constraints while rows are added.
        ' EndLoadData turns them back on and checks constraints, and EnforceConstraints is then
        ' set back to its earlier value.
        qTradingNamesSet.qTradingNames.BeginLoadData()
        ScanStartQtradingnames(startRow, maxRows)
        qTradingNamesSet.qTradingNames.EndLoadData()
        qTradingNamesSet.EnforceConstraints = m_enforceConstraints

    End Sub

    '********************************
    ' Description: LoadDataQtradingnames
    ' Parameter:
    '   maxRows:
    ' Return:
    '********************************
    Private Sub LoadDataQtradingnames(ByVal maxRows As Integer)
        ' i counts the rows added. The loop stops when the scan runs out or i reaches maxRows, and
        ' a negative maxRows never equals i, so all rows load. Example: maxRows 3 with 5 matches
        ' adds three rows, and the last ScanNext reads a fourth into a detached row that is never
        ' added.
        Dim i As Integer = 0
        If (RcdFound48 <> 0) Then
            ' Reloads the row the scan already sits on, writing the same values again.
            ScanLoadQtradingnames()
            While RcdFound48 <> 0 AndAlso i <> maxRows
                i = i + 1
                LoadRowQtradingnames()

                CreateNewRowQtradingnames()
                ScanNextQtradingnames()
            End While
        End If

        ' The final ScanNext leaves RcdFound48 at 0, so it is set back to 1 when any row was
        ' added. FillByTradingNameID relies on this.
        If i > 0 Then
            RcdFound48 = 1
        End If
        ScanEndQtradingnames()

        ' The last added row becomes the current row again, replacing the blank row left over from
        ' the loop.
        If qTradingNamesSet.qTradingNames.Count > 0 Then
            rowqTradingNames = qTradingNamesSet.qTradingNames.Item(qTradingNamesSet.qTradingNames.Count - 1)
        End If
    End Sub


    '********************************
    ' Description: LoadByTradingNameID
    ' Parameter:
    '   startRow:
    '   maxRows:
    ' Return:
    '********************************
    Private Sub LoadByTradingNameID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same load bracket as LoadChildQtradingnames, here around the key scan.
        Dim m_enforceConstraints As Boolean = qTradingNamesSet.EnforceConstraints
        qTradingNamesSet.qTradingNames.BeginLoadData()
        ScanByTradingNameID(startRow, maxRows)
        qTradingNamesSet.qTradingNames.EndLoadData()
        qTradingNamesSet.EnforceConstraints = m_enforceConstraints

        If qTradingNamesSet.qTradingNames.Count > 0 Then
            rowqTradingNames = qTradingNamesSet.qTradingNames.Item(qTradingNamesSet.qTradingNames.Count - 1)
        End If
    End Sub

    '********************************
    ' Description: LoadByCompanyID
    ' Parameter:
    '   startRow:
    '   maxRows:
    ' Return:
    '********************************
    Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim m_enforceConstraints As Boolean = qTradingNamesSet.EnforceConstraints
        qTradingNamesSet.qTradingNames.BeginLoadData()
        ScanByCompanyID(startRow, maxRows)
        qTradingNamesSet.qTradingNames.EndLoadData()
        qTradingNamesSet.EnforceConstraints = m_enforceConstraints

        If qTradingNamesSet.qTradingNames.Count > 0 Then
            rowqTradingNames = qTradingNamesSet.qTradingNames.Item(qTradingNamesSet.qTradingNames.Count - 1)
        End If
    End Sub

    '********************************
    ' Description: AddRowQtradingnames
    ' Parameter:
    ' Return:
    '********************************
    Private Sub AddRowQtradingnames()
        ' Adds the detached row to the table. It stays Added until the caller's AcceptChanges.
        qTradingNamesSet.qTradingNames.AddqTradingNamesRow(rowqTradingNames)
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' EVENT HANDLERS
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    '********************************
    ' Description: OnqTradingNamesUpdated
    ' Parameter:
    '   e:
    ' Return:
    '********************************
    Private Sub OnqTradingNamesUpdated(ByVal e As qTradingNamesEventArgs)
        RaiseEvent qTradingNamesUpdated(Me, e)
    End Sub

    '********************************
    ' Description: OnqTradingNamesUpdating
    ' Parameter:
    '   e:
    ' Return:
    '********************************
    Private Sub OnqTradingNamesUpdating(ByVal e As qTradingNamesEventArgs)
        RaiseEvent qTradingNamesUpdating(Me, e)
    End Sub

    '********************************
    ' Description: Cleanup
    ' Parameter:
    ' Return:
    '********************************
    Protected Sub Cleanup()
        ' Disposes the store built by InitializeMembers. The public methods call this in a Finally
        ' block or on the error path after using the store.
        dsDefault.Dispose()
    End Sub

    '********************************
    ' Description: Initializer
    ' Parameter:
    ' Return:
    '********************************
    Private Sub Initialize()
        ' instance resources
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table names shown in messages come from the Tables resource of this assembly.
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        RcdFound48 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Placeholders until ReadRowQtradingnames captures real values for a row.
        m__TradingNameCodeOriginal = New Object()
        m__TradingNameDescriptionOriginal = New Object()
        m__CompanyIDOriginal = New Object()
        IsModified = 0
        m_WhereString = ""

        ' When no transaction has been assigned, or the one held has ended, the one stored in the
        ' thread's named data slot is used. Calls on the same thread thus join a transaction opened
        ' elsewhere. GetData returns Nothing for an empty slot, and commands then run without a
        ' transaction.
        If (Me.Transaction Is Nothing) OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = DirectCast((System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))), IDbTransaction)
        End If

    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' INSTANCE COMPONENTS
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    '********************************
    Public Class qTradingNamesEventArgs
        Inherits EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As qTradingNamesDataSet.qTradingNamesRow
        Public Sub New(ByVal row As qTradingNamesDataSet.qTradingNamesRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' The row can be reassigned, but the adapter keeps using its own field after raising the
        ''' event, so assigning a different row here does not change what is written.
        ''' </summary>
        Public Property Row() As qTradingNamesDataSet.qTradingNamesRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As qTradingNamesDataSet.qTradingNamesRow)
                m_dataRow = Value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Thrown by Fill when no row has the requested TradingNameID.
    ''' </summary>
    <Serializable()> Public Class qTradingNamesNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>
        ''' Serialization constructor, so the exception can be rebuilt from serialized data.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when a write fails on a CompanyID that xCompanies does not contain.
    ''' </summary>
    <Serializable()> Public Class xCompaniesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Nested here, so inside this class the name refers to this type rather than its Deklarit base
    ''' of the same name.
    ''' </summary>
    <Serializable()> Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when the concurrency check finds the row locked.
    ''' </summary>
    <Serializable()> Public Class qTradingNamesDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when the stored row differs from the captured originals or no longer exists.
    ''' </summary>
    <Serializable()> Public Class qTradingNamesDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when a delete is refused because a qQuote row refers to the trading name.
    ''' </summary>
    <Serializable()> Public Class qQuoteInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

    End Class

    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' INSTANCE DELEGATES
    '++++++++++++++++++++++++++++++++++++++++++++++++++
    ' qTradingNames events
    Public Delegate Sub qTradingNamesUpdateEventHandler(ByVal sender As Object, ByVal e As qTradingNamesEventArgs)

End Class
