' Loads rows of the qLeadTime table (key, description, active flag) from SQL Server into a typed
' qLeadTimeDataSet and writes changed rows back, behind the IDataAdapter interface. Each public
' method that reaches the database first calls InitializeMembers to reset state and build a new
' DataStore, opens a connection from it, and disposes the store through Cleanup afterwards. Reads
' run a scan cycle: a reader is opened, each record is copied into the shared working row
' rowqLeadTime, that row is added to the table and a fresh one is created. Writes go through
' Update, which runs inserts, updates and deletes for all changed rows in one transaction. Updates
' and deletes first re-read the row to compare it with the original values, and events fire before
' and after each write.
Option Strict Off
Option Explicit On

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.Common
Imports System.Globalization
Imports System.Runtime.Serialization

Public Class qLeadTimeDataAdapter
    Implements IDataAdapter, IqLeadTimeDataAdapter

    ''' <summary>
    ''' Dataset being filled or saved; each operation replaces it with the caller's dataset.
    ''' </summary>
    Private qLeadTimeSet As qLeadTimeDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection; Initialize swaps in the thread-slot
    ''' transaction when this is Nothing or its Connection is Nothing.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Shared working row: scans write reader values into it and write methods take their
    ''' parameters from it. After a load it is repointed to the last row of the table.
    ''' </summary>
    Private rowqLeadTime As qLeadTimeDataSet.qLeadTimeRow
    ''' <summary>
    ''' Created on first call to GetFillParameters; once element 0 has a Value,
    ''' Fill(qLeadTimeDataSet) loads only that key.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Column order matters: ScanLoadQleadtime reads the results by ordinal 0, 1 and 2.
    ''' </summary>
    Private ReadOnly m_SelectString41 As String = "TM1.[LeadTimeID], TM1.[LeadTimeDescription], TM1.[LeadTimeIsActive]"

    ''' <summary>
    ''' Must run before any database access, because Cleanup disposes dsDefault at the end of every
    ''' operation. Initialize runs before the DataStore is built so the thread-slot transaction is
    ''' already in place.
    ''' </summary>
    Private Sub InitializeMembers()
        qLeadTimeSet = New qLeadTimeDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As System.Data.IDbTransaction)
            daCurrentTransaction = value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value, so the adapter always reports Passthrough.
    ''' MissingSchemaAction below likewise always reports Ignore.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is built on every get, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tables As New DataTableMappingCollection
            Return tables
        End Get
    End Property

    ''' <summary>
    ''' Reads nothing from the database and ignores schemaType: it returns the dataset's existing
    ''' tables. Example: with 2 tables it returns an array of 2; with 0 tables the bound of -1 gives
    ''' an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Takes the key from the record's "LeadTimeID" column; CLng throws if that value is DBNull or
    ''' not numeric. The DataRow overload below does the same.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As qLeadTimeDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("LeadTimeID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As qLeadTimeDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("LeadTimeID")))
    End Function

    ''' <summary>
    ''' Loads one row by key and throws qLeadTimeNotFoundException when the key matches nothing;
    ''' returns 0 on success.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As qLeadTimeDataSet, ByVal leadTimeID As Long) As Integer Implements IqLeadTimeDataAdapter.Fill
        If Not FillByLeadTimeID(dataSet, leadTimeID) Then
            Throw New qLeadTimeNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qLeadTime")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Without a fill parameter value, loads the whole table: startRow 0 and maxRows -1 select
    ''' every row with no TOP or paging.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As qLeadTimeDataSet) As Integer Implements IqLeadTimeDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Once GetFillParameters has been called and its Value set, this overload loads
            ' only the row whose key is in the parameter's Value, which must hold a number.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
            Return Nothing
        End If
        Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            qLeadTimeSet = dataSet
            LoadChildQleadtime(0, -1)
            ' Loaded rows are in the Added state until AcceptChanges; without it, a later Update
            ' would insert them again.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns True when at least one row with the key was loaded.
    ''' </summary>
    Public Overridable Function FillByLeadTimeID(ByVal dataSet As qLeadTimeDataSet, ByVal leadTimeID As Long) As Boolean Implements IqLeadTimeDataAdapter.FillByLeadTimeID
        InitializeMembers()
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            qLeadTimeSet = dataSet
            ' The new row is not added to the table: it carries the key that ScanByLeadTimeID
            ' binds as its parameter, and then receives the first record.
            rowqLeadTime = qLeadTimeSet.qLeadTime.NewqLeadTimeRow
            rowqLeadTime.LeadTimeID = leadTimeID
            LoadByLeadTimeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataQleadtime leaves RcdFound41 at 1 when it added any row, and 0 when the reader
        ' was empty.
        If RcdFound41 = 0 Then
            Return False
        End If
        Return True
    End Function

    Function IDataAdapter_Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. For any other DataSet, a temporary typed dataset is
    ''' filled and then merged in, so the caller's DataSet receives a qLeadTime table with the rows.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer
        qLeadTimeSet = TryCast(dataSet, qLeadTimeDataSet)
        If Not qLeadTimeSet Is Nothing Then
            Return Fill(qLeadTimeSet)
        Else
            qLeadTimeSet = New qLeadTimeDataSet
            Fill(qLeadTimeSet)
            dataSet.Merge(qLeadTimeSet)
        End If
        Return Nothing
    End Function

    Function IqLeadTimeDataAdapter_Fill(ByVal dataSet As DataSet) As Integer Implements IqLeadTimeDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    ''' <summary>
    ''' startRow is the number of rows to skip in key order and maxRows is the page size. Example:
    ''' startRow 20, maxRows 10 selects ROW_NUMBER 21 through 30; startRow 0 uses SELECT TOP 10.
    ''' Rows are appended to whatever the table already holds.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As qLeadTimeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqLeadTimeDataAdapter.FillPage
        InitializeMembers()
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            qLeadTimeSet = dataSet
            LoadChildQleadtime(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Private recordCount As Integer

    ''' <summary>
    ''' Needs its own InitializeMembers/Cleanup pair because GetInternalRecordCount assumes
    ''' dsDefault exists.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IqLeadTimeDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without shared locks, so the count can include uncommitted changes from
        ' other transactions.
        cmqLeadTimeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qLeadTime] WITH (NOLOCK) ", False)
        qLeadTimeSelect1 = cmqLeadTimeSelect1.FetchData()
        If qLeadTimeSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qLeadTimeSelect1.GetInt32(0)
        End If
        qLeadTimeSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' The array is built once and the same instance is returned later, so a Value set on element 0
    ''' stays and redirects Fill(qLeadTimeDataSet) to a single-key load.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim LeadTimeIDFillDataParam As DbParameter = factory.CreateParameter
            LeadTimeIDFillDataParam.ParameterName = "LeadTimeID"
            LeadTimeIDFillDataParam.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {LeadTimeIDFillDataParam}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Rows for which Helpers.IsRowChanged is false are skipped. Added rows are inserted, deleted
    ''' rows deleted, and other changed rows updated, all inside one transaction on connDefault. Any
    ''' exception rolls back every write of the call and is rethrown. The dataset keeps its pending
    ''' changes on failure, because AcceptChanges runs only after Commit.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IqLeadTimeDataAdapter.Update
        Dim leadTime As qLeadTimeDataSet.qLeadTimeRow
        InitializeMembers()
        ' CType lets Nothing through, and that case reaches the ArgumentException branch below;
        ' any other non-typed dataset fails here with a cast exception.
        qLeadTimeSet = CType(dataSet, qLeadTimeDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not qLeadTimeSet Is Nothing Then
            Try
                connDefault.BeginTransaction()
                For Each leadTime In qLeadTimeSet.qLeadTime
                    rowqLeadTime = leadTime
                    If Helpers.IsRowChanged(rowqLeadTime) Then
                        ' Must precede the write: it sets Gx_mode, captures the original values
                        ' for the concurrency check and sets _Gxremove.
                        ReadRowQleadtime()
                        If rowqLeadTime.RowState = DataRowState.Added Then
                            InsertQleadtime()
                        Else
                            ' _Gxremove is true only for Deleted rows; rowqLeadTime is then a
                            ' clone that carries the original values.
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateQleadtime()
                            End If
                        End If
                    End If
                Next leadTime
                connDefault.Commit()
                dataSet.AcceptChanges()

            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return Nothing
    End Function

    Private Sub LoadRowQleadtime()
        AddRowQleadtime()
    End Sub

    ''' <summary>
    ''' 1 when the last read step produced a row, 0 otherwise.
    ''' </summary>
    Private RcdFound41 As Short

    ''' <summary>
    ''' Rows that are not Added take the Original version of the two non-key columns, because the
    ''' concurrency check compares them with the database. Added rows have no Original version, so
    ''' their current values are used.
    ''' </summary>
    Private Sub ReadRowQleadtime()
        Gx_mode = Mode.FromRowState(rowqLeadTime.RowState)
        If (Not (rowqLeadTime.RowState = DataRowState.Added)) Then
            _LeadTimeDescription_Description = rowqLeadTime("LeadTimeDescription", DataRowVersion.Original)
            _LeadTimeIsActive_Description = rowqLeadTime("LeadTimeIsActive", DataRowVersion.Original)
        Else
            _LeadTimeDescription_Description = rowqLeadTime("LeadTimeDescription")
            _LeadTimeIsActive_Description = rowqLeadTime("LeadTimeIsActive")
        End If
        _Gxremove = (rowqLeadTime.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' A deleted DataRow's current values cannot be read, so later steps work on a copy of
            ' its original values.
            rowqLeadTime = CType(DataSetUtil.CloneOriginalDataRow(rowqLeadTime), qLeadTimeDataSet.qLeadTimeRow)
        End If
    End Sub

    Private scmdbuf As String

    ''' <summary>
    ''' Reads one row by key into rowqLeadTime and sets RcdFound41 to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmqLeadTime As ReadWriteCommand = connDefault.GetCommand("SELECT [LeadTimeID], [LeadTimeDescription], [LeadTimeIsActive] FROM [qLeadTime] WITH (NOLOCK) WHERE [LeadTimeID] = @LeadTimeID ", False)
        ' Parameters are added only when the command has none, so reusing the command never adds a
        ' second set; every command below does the same.
        If cmqLeadTime.IDbCommand.Parameters.Count = 0 Then
            cmqLeadTime.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        End If
        cmqLeadTime.SetParameter(0, rowqLeadTime("LeadTimeID"))
        Dim qLeadTime As IDataReader = cmqLeadTime.FetchData()
        If cmqLeadTime.HasMoreRows Then
            RcdFound41 = 1
            rowqLeadTime("LeadTimeID") = dsDefault.Db.GetInt64(qLeadTime, 0)
            rowqLeadTime("LeadTimeDescription") = dsDefault.Db.GetString(qLeadTime, 1)
            rowqLeadTime("LeadTimeIsActive") = dsDefault.Db.GetBoolean(qLeadTime, 2)
            sMode41 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode41
        Else
            RcdFound41 = 0
        End If
        qLeadTime.Close()
    End Sub

    ''' <summary>
    ''' Original column values captured by ReadRowQleadtime for comparison in
    ''' CheckOptimisticConcurrencyQleadtime.
    ''' </summary>
    Private _LeadTimeDescription_Description As Object
    Private _LeadTimeIsActive_Description As Object
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Inserts skip the check. For updates and deletes it re-reads the row with UPDLOCK inside
    ''' Update's transaction, so the row stays locked until commit or rollback. It throws
    ''' qLeadTimeDataLockedException if the command reports the row locked. It throws
    ''' qLeadTimeDataChangedException if the row is gone or either column differs from its original
    ''' value. Example: loaded with description "A", changed elsewhere to "B", then saved: "B"
    ''' differs from "A", the exception is thrown, and Update rolls back all rows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyQleadtime()
        If (Not (Gx_mode = StatementType.Insert)) Then
            Dim cmqLeadTime As ReadWriteCommand = connDefault.GetCommand("SELECT [LeadTimeID], [LeadTimeDescription], [LeadTimeIsActive] FROM [qLeadTime] WITH (UPDLOCK) WHERE [LeadTimeID] = @LeadTimeID ", False)
            If cmqLeadTime.IDbCommand.Parameters.Count = 0 Then
                cmqLeadTime.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
            End If
            cmqLeadTime.SetParameter(0, rowqLeadTime("LeadTimeID"))
            Dim qLeadTime As IDataReader = cmqLeadTime.FetchData
            If cmqLeadTime.Locked Then
                qLeadTime.Close()
                Throw New qLeadTimeDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("qLeadTime")))
            End If
            If cmqLeadTime.HasMoreRows = False OrElse ((Not StringUtil.ObjectStringEquals(_LeadTimeDescription_Description, dsDefault.Db.GetString(qLeadTime, 1))) OrElse ((Not _LeadTimeIsActive_Description.Equals(dsDefault.Db.GetBoolean(qLeadTime, 2)))) _
                ) Then
                qLeadTime.Close()
                Throw New qLeadTimeDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("qLeadTime")))
            End If
            qLeadTime.Close()
        End If
    End Sub

    ''' <summary>
    ''' The key comes from the identity column: SCOPE_IDENTITY returns a decimal, so it is converted
    ''' to Int64 and written back to the row. The dataset then holds the database key. The check
    ''' above does nothing here because Gx_mode is Insert.
    ''' </summary>
    Private Sub InsertQleadtime()
        CheckOptimisticConcurrencyQleadtime()
        ' The updating event fires before the parameters are read from the row, so handlers that
        ' change the row change what is written.
        AfterConfirmQleadtime()
        Dim cmqLeadTime As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [qLeadTime] ([LeadTimeDescription], [LeadTimeIsActive]) VALUES (@LeadTimeDescription, @LeadTimeIsActive); SELECT SCOPE_IDENTITY()", False)
        If cmqLeadTime.IDbCommand.Parameters.Count = 0 Then
            cmqLeadTime.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeDescription", DbType.AnsiString, 50))
            cmqLeadTime.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeIsActive", DbType.Boolean))
        End If
        cmqLeadTime.ErrorMask = cmqLeadTime.ErrorMask Or ErrorMask.DuplicateValues
        cmqLeadTime.SetParameter(0, rowqLeadTime("LeadTimeDescription"))
        cmqLeadTime.SetParameter(1, rowqLeadTime("LeadTimeIsActive"))
        Dim qLeadTime As IDataReader = cmqLeadTime.FetchData()
        rowqLeadTime.LeadTimeID = Convert.ToInt64(qLeadTime.GetDecimal(0))
        qLeadTime.Close()
        OnqLeadTimeUpdated(New qLeadTimeEventArgs(rowqLeadTime, StatementType.Insert))
        EndLevelQleadtime()
    End Sub

    ''' <summary>
    ''' The affected-row count is not checked; the concurrency check has just confirmed the row
    ''' exists and holds an update lock on it.
    ''' </summary>
    Private Sub UpdateQleadtime()
        CheckOptimisticConcurrencyQleadtime()
        AfterConfirmQleadtime()
        Dim cmqLeadTime As ReadWriteCommand = connDefault.GetCommand("UPDATE [qLeadTime] SET [LeadTimeDescription]=@LeadTimeDescription, [LeadTimeIsActive]=@LeadTimeIsActive  WHERE [LeadTimeID] = @LeadTimeID", False)
        If cmqLeadTime.IDbCommand.Parameters.Count = 0 Then
            cmqLeadTime.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeDescription", DbType.AnsiString, 50))
            cmqLeadTime.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeIsActive", DbType.Boolean))
            cmqLeadTime.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        End If
        cmqLeadTime.SetParameter(0, rowqLeadTime("LeadTimeDescription"))
        cmqLeadTime.SetParameter(1, rowqLeadTime("LeadTimeIsActive"))
        cmqLeadTime.SetParameter(2, rowqLeadTime("LeadTimeID"))
        cmqLeadTime.ExecuteStmt()
        OnqLeadTimeUpdated(New qLeadTimeEventArgs(rowqLeadTime, StatementType.Update))
        EndLevelQleadtime()
    End Sub

    ''' <summary>
    ''' Gx_mode is set to Delete first so the concurrency check runs. When the database reports a
    ''' foreign-key error, CheckDeleteErrorsQleadtime looks for the referencing table and throws its
    ''' exception. If neither table holds a reference, the delete carries on. Gx_mode is saved
    ''' around EndLevelQleadtime and restored afterwards.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyQleadtime()
        AfterConfirmQleadtime()
        Dim cmqLeadTime As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [qLeadTime]  WHERE [LeadTimeID] = @LeadTimeID", False)
        If cmqLeadTime.IDbCommand.Parameters.Count = 0 Then
            cmqLeadTime.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        End If
        cmqLeadTime.ErrorMask = cmqLeadTime.ErrorMask Or ErrorMask.ForeignKeyConstraint
        cmqLeadTime.SetParameter(0, rowqLeadTime("LeadTimeID"))
        cmqLeadTime.ExecuteStmt()
        If cmqLeadTime.ForeignKeyError Then
            CheckDeleteErrorsQleadtime()
        End If
        OnqLeadTimeUpdated(New qLeadTimeEventArgs(rowqLeadTime, StatementType.Delete))
        rowqLeadTime.Delete()
        sMode41 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelQleadtime()
        Gx_mode = sMode41
    End Sub

    ''' <summary>
    ''' Checks qQuoteItem (column qLeadLeadTimeID) before qItem (column LeadTimeID), so when both
    ''' reference the key, the qQuoteItem exception wins. TOP 1 is used because any single match
    ''' decides.
    ''' </summary>
    Private Sub CheckDeleteErrorsQleadtime()
        Dim cmqItem As ReadWriteCommand
        Dim cmqQuoteItem As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [QuoteItemID] FROM [qQuoteItem] WITH (NOLOCK) WHERE [qLeadLeadTimeID] = @LeadTimeID ", False)
        If cmqQuoteItem.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItem.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        End If
        cmqQuoteItem.SetParameter(0, rowqLeadTime("LeadTimeID"))
        Dim qItem As IDataReader
        Dim qQuoteItem As IDataReader = cmqQuoteItem.FetchData
        If cmqQuoteItem.HasMoreRows Then
            qQuoteItem.Close()
            Throw New qLeadTimeDataAdapter.qQuoteItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qQuoteItem"))
        End If
        qQuoteItem.Close()
        cmqItem = connDefault.GetCommand("SELECT TOP 1 [ItemID] FROM [qItem] WITH (NOLOCK) WHERE [LeadTimeID] = @LeadTimeID ", False)
        If cmqItem.IDbCommand.Parameters.Count = 0 Then
            cmqItem.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        End If
        cmqItem.SetParameter(0, rowqLeadTime("LeadTimeID"))
        qItem = cmqItem.FetchData
        If cmqItem.HasMoreRows Then
            qItem.Close()
            Throw New qLeadTimeDataAdapter.qItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qItem"))
        End If
        qItem.Close()
    End Sub

    Private Sub EndLevelQleadtime()
        IsModified = 0
    End Sub

    Private sMode41 As StatementType

    ''' <summary>
    ''' The key is bound from rowqLeadTime, so the caller must set LeadTimeID first. SQL shape:
    ''' maxRows below 0 means all rows; startRow 0 means TOP maxRows; otherwise a ROW_NUMBER window
    ''' from startRow+1 to startRow+maxRows. Example: startRow 0, maxRows 5 gives SELECT TOP 5.
    ''' </summary>
    Private Sub ScanByLeadTimeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[LeadTimeID] = @LeadTimeID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString41 & "  FROM [qLeadTime] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LeadTimeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString41 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LeadTimeID] ) AS DK_PAGENUM " & _
                  "  FROM [qLeadTime] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString41 & " FROM [qLeadTime] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LeadTimeID] "
        End If
        cmqLeadTimeSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmqLeadTimeSelect4.IDbCommand.Parameters.Count = 0 Then
            cmqLeadTimeSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        End If
        cmqLeadTimeSelect4.SetParameter(0, rowqLeadTime("LeadTimeID"))
        qLeadTimeSelect4 = cmqLeadTimeSelect4.FetchData()
        RcdFound41 = 0
        ScanLoadQleadtime()
        LoadDataQleadtime(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByLeadTimeID but with no WHERE clause, so no parameter is
    ''' bound.
    ''' </summary>
    Private Sub ScanStartQleadtime(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString41 & "  FROM [qLeadTime] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LeadTimeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString41 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LeadTimeID] ) AS DK_PAGENUM " & _
                  "  FROM [qLeadTime] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString41 & " FROM [qLeadTime] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LeadTimeID] "
        End If
        cmqLeadTimeSelect4 = connDefault.GetCommand(scmdbuf, False)
        qLeadTimeSelect4 = cmqLeadTimeSelect4.FetchData()
        RcdFound41 = 0
        ScanLoadQleadtime()
        LoadDataQleadtime(maxRows)
    End Sub

    Private Sub ScanNextQleadtime()
        ' The result of Read becomes the command's HasMoreRows flag, which ScanLoadQleadtime
        ' tests.
        cmqLeadTimeSelect4.HasMoreRows = qLeadTimeSelect4.Read()
        RcdFound41 = 0
        ScanLoadQleadtime()
    End Sub

    ''' <summary>
    ''' At end of data the row is left untouched and RcdFound41 stays 0, which ends the load loop.
    ''' </summary>
    Private Sub ScanLoadQleadtime()
        Gx_mode = StatementType.Select
        If cmqLeadTimeSelect4.HasMoreRows Then
            RcdFound41 = 1
            rowqLeadTime("LeadTimeID") = dsDefault.Db.GetInt64(qLeadTimeSelect4, 0)
            rowqLeadTime("LeadTimeDescription") = dsDefault.Db.GetString(qLeadTimeSelect4, 1)
            rowqLeadTime("LeadTimeIsActive") = dsDefault.Db.GetBoolean(qLeadTimeSelect4, 2)
        End If
    End Sub

    Private Sub ScanEndQleadtime()
        qLeadTimeSelect4.Close()
    End Sub

    Private Sub AfterConfirmQleadtime()
        OnqLeadTimeUpdating(New qLeadTimeEventArgs(rowqLeadTime, Gx_mode))
    End Sub

    Private Sub CreateNewRowQleadtime()
        rowqLeadTime = qLeadTimeSet.qLeadTime.NewqLeadTimeRow()
    End Sub

    ''' <summary>
    ''' The first buffer row is created before scanning. BeginLoadData/EndLoadData suspend
    ''' notifications, index maintenance and constraints while rows are added. EnforceConstraints is
    ''' then restored to its earlier value.
    ''' </summary>
    Private Sub LoadChildQleadtime(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowQleadtime()
        Dim before_EnforceConstraints As Boolean = qLeadTimeSet.EnforceConstraints
        qLeadTimeSet.qLeadTime.BeginLoadData()
        ScanStartQleadtime(startRow, maxRows)
        qLeadTimeSet.qLeadTime.EndLoadData()
        qLeadTimeSet.EnforceConstraints = before_EnforceConstraints
    End Sub

    ''' <summary>
    ''' Each pass adds the current buffer row, creates a fresh one and advances the reader. The loop
    ''' stops at end of data or when iCount equals maxRows; with maxRows -1 it never does. Example
    ''' with 2 records: rows 1 and 2 are added, the third read fails, the loop exits with iCount 2,
    ''' and RcdFound41 is set to 1.
    ''' </summary>
    Private Sub LoadDataQleadtime(ByVal maxRows As Integer)
        Dim iCount As Integer = 0
        If RcdFound41 <> 0 Then
            ScanLoadQleadtime()
            Do While RcdFound41 <> 0 AndAlso iCount <> maxRows
                iCount = iCount + 1
                LoadRowQleadtime()
                CreateNewRowQleadtime()
                ScanNextQleadtime()
            Loop
        End If
        If iCount > 0 Then
            RcdFound41 = 1
        End If
        ScanEndQleadtime()
        ' The spare buffer created after the last add is never added; rowqLeadTime is moved to the
        ' table's last row instead.
        If qLeadTimeSet.qLeadTime.Count > 0 Then
            rowqLeadTime = qLeadTimeSet.qLeadTime(qLeadTimeSet.qLeadTime.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' No buffer row is created here, because FillByLeadTimeID already put the key in rowqLeadTime.
    ''' </summary>
    Private Sub LoadByLeadTimeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim before_EnforceConstraints As Boolean = qLeadTimeSet.EnforceConstraints
        qLeadTimeSet.qLeadTime.BeginLoadData()
        ScanByLeadTimeID(startRow, maxRows)
        qLeadTimeSet.qLeadTime.EndLoadData()
        qLeadTimeSet.EnforceConstraints = before_EnforceConstraints
        If qLeadTimeSet.qLeadTime.Count > 0 Then
            rowqLeadTime = qLeadTimeSet.qLeadTime(qLeadTimeSet.qLeadTime.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' The row must be detached when added, which is why a new buffer row is created after each
    ''' add.
    ''' </summary>
    Private Sub AddRowQleadtime()
        qLeadTimeSet.qLeadTime.AddqLeadTimeRow(rowqLeadTime)
    End Sub

    Public Event qLeadTimeUpdated As qLeadTimeUpdateEventHandler

    Private Sub OnqLeadTimeUpdated(ByVal e As qLeadTimeEventArgs)
        RaiseEvent qLeadTimeUpdated(Me, e)
    End Sub

    Public Event qLeadTimeUpdating As qLeadTimeUpdateEventHandler

    Private Sub OnqLeadTimeUpdating(ByVal e As qLeadTimeEventArgs)
        RaiseEvent qLeadTimeUpdating(Me, e)
    End Sub

    Public Delegate Sub qLeadTimeUpdateEventHandler(ByVal sender As Object, ByVal e As qLeadTimeEventArgs)

    ''' <summary>
    ''' Row is the row being written; for deletes it is the clone holding the original values.
    ''' StatementType is Gx_mode for the updating event and Insert, Update or Delete for the updated
    ''' event.
    ''' </summary>
    Public Class qLeadTimeEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As qLeadTimeDataSet.qLeadTimeRow
        Public Sub New(ByVal row As qLeadTimeDataSet.qLeadTimeRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As qLeadTimeDataSet.qLeadTimeRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As qLeadTimeDataSet.qLeadTimeRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill when the key matches no row.
    ''' </summary>
    <Serializable()> _
    Public Class qLeadTimeNotFoundException
        Inherits DataNotFoundException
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
    ''' Thrown by the concurrency check when the command reports the row locked.
    ''' </summary>
    <Serializable()> _
    Public Class qLeadTimeDataLockedException
        Inherits DataLockedException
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
    ''' Thrown by the concurrency check when the row is missing or its values differ from the
    ''' originals.
    ''' </summary>
    <Serializable()> _
    Public Class qLeadTimeDataChangedException
        Inherits DataChangedException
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
    ''' Thrown by CheckDeleteErrorsQleadtime when a qQuoteItem row still references the key.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteItemInvalidDeleteException
        Inherits InvalidDeleteException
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
    ''' Thrown by CheckDeleteErrorsQleadtime when a qItem row still references the key.
    ''' </summary>
    <Serializable()> _
    Public Class qItemInvalidDeleteException
        Inherits InvalidDeleteException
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

    Private m_WhereString As String
    ''' <summary>
    ''' Recreated by InitializeMembers for each operation and disposed by Cleanup, so it is not
    ''' valid between calls.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' The Select1 pair serves the record count and the Select4 pair serves the scans.
    ''' </summary>
    Private cmqLeadTimeSelect1, cmqLeadTimeSelect4 As ReadWriteCommand
    Private qLeadTimeSelect1, qLeadTimeSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind of the current step; it is passed in the updating event and decides whether
    ''' the concurrency check runs.
    ''' </summary>
    Private Gx_mode As StatementType
    Private IsModified As Short

    ''' <summary>
    ''' Runs in the Finally block of each fill, page and count method, and of Update once the
    ''' connection is obtained.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets per-call state. resourceManagerTables reads the "Tables" resources of this assembly,
    ''' which supply the table name used in exception messages.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound41 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        _LeadTimeDescription_Description = New Object
        _LeadTimeIsActive_Description = New Object
        IsModified = 0
        m_WhereString = ""
        ' With no transaction set, or once the one held has ended, the one stored in the
        ' thread's named data slot is used, so adapters on the same thread can share one
        ' transaction.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
