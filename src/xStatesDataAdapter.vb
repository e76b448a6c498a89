' Reads and writes rows of the xStates table (StateID, StateName) on SQL Server through a Deklarit
' DataStore, filling a typed xStatesDataSet and saving its changes back. Each loading or saving
' method first calls InitializeMembers, which builds a new DataStore and picks up a thread-bound
' transaction. It then gets a connection and works through the shared rowxStates field and the
' scan reader fields, and ends by disposing the store in Cleanup. Loading runs a scan query,
' copies each record into a detached row and adds it to the table. Update walks the changed rows
' inside one transaction and re-checks each existing row's StateName under UPDLOCK before writing,
' raising xStatesUpdating before and xStatesUpdated after each statement.
Imports Deklarit.Configuration
Imports Deklarit
Imports Deklarit.Security
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Resources
Imports System.Configuration
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.Serialization

#Region "xStatesDataAdapter"
''' <summary>
''' Per-call state such as the current row, readers, mode and found flag is kept in instance fields,
''' so each public call resets it through InitializeMembers before use.
''' </summary>
Public Class xStatesDataAdapter
    Implements System.Data.IDataAdapter
    Implements IxStatesDataAdapter
    ''' <summary>
    ''' The dataset loaded rows go into and whose changes Update saves; each Fill replaces it with
    ''' the caller's dataset.
    ''' </summary>
    Private xStatesSet As xStatesDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection on every call; Initialize replaces it from the thread slot
    ''' when it is Nothing or its connection is gone.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' Cursor row shared by the scan, load and update steps. During loads it is a detached row that
    ''' ScanLoadXstates fills and AddRowXstates then adds to the table.
    ''' </summary>
    Private rowxStates As xStatesDataSet.xStatesRow
    ''' <summary>
    ''' Created by GetFillParameters; when its first entry has a Value, Fill(dataSet) loads only
    ''' that StateID.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list reused by every scan query shape; TM1 is the table alias those queries declare.
    ''' </summary>
    Private ReadOnly m_SelectString10 As String = "TM1.[StateID], TM1.[StateName]"

    ' Events :
    Public Event xStatesUpdated As xStatesUpdateEventHandler
    ''' <summary>
    ''' Raised through AfterConfirmXstates before each insert, update or delete, carrying the
    ''' current Gx_mode; xStatesUpdated is raised after the statement runs.
    ''' </summary>
    Public Event xStatesUpdating As xStatesUpdateEventHandler
    ''' <summary>
    ''' Set to 1 when the last read produced a record, else 0; FillByStateID turns it into its
    ''' Boolean result.
    ''' </summary>
    Private RcdFound10 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while Update is handling a row whose RowState is Deleted.
    ''' </summary>
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Private m_resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxStatesSelect1 As ReadWriteCommand
    Private xStatesSelect1 As IDataReader
    Private cmxStatesSelect4 As ReadWriteCommand
    Private xStatesSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind for the current row, derived from RowState in ReadRowXstates; the concurrency
    ''' check skips the database read when it is Insert.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode10 As StatementType
    ''' <summary>
    ''' StateName as it was before edits, compared with the database value to detect a concurrent
    ''' change.
    ''' </summary>
    Private m__StateNameOriginal As Object

    ''' <summary>
    ''' A fresh dataset and DataStore are built on every call because Cleanup disposes the previous
    ''' store; Initialize runs first so the transaction is resolved before the connection is
    ''' requested.
    ''' </summary>
    Private Sub InitializeMembers()
        xStatesSet = New xStatesDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting this before a call makes the adapter work inside that transaction; Initialize may
    ''' replace it when it has no connection.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reports Passthrough; the setter ignores the value it is given.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter ignores the value it is given.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tbMap As New System.Data.Common.DataTableMappingCollection()
            Return tbMap
        End Get
    End Property

    ''' <summary>
    ''' Adds no schema: it copies the tables already in dataSet into an array and ignores
    ''' schemaType. A dataset with 2 tables gives an array with upper bound 1, holding both tables.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim resultDataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(resultDataTables, 0)
        Return resultDataTables
    End Function

    ''' <summary>
    ''' The StateID column is converted with CLng, so a DBNull or non-numeric value throws before
    ''' any query runs.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As xStatesDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("StateID")))
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As xStatesDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("StateID")))
    End Function
    ''' <summary>
    ''' Returns 0 rather than a row count; when no row has this StateID the message comes from
    ''' resource "inex" formatted with the localized table name.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Integer Implements IxStatesDataAdapter.Fill

        If (Not FillByStateID(dataSet, stateID)) Then
            Throw New xStatesNotFoundException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("inex"), resourceManagerTables.GetString("xStates")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Once the first parameter from GetFillParameters has a Value, only that StateID is
    ''' loaded. The text of that value must parse as a Long. Otherwise every row is loaded.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As xStatesDataSet) As Integer Implements IxStatesDataAdapter.Fill

        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            ' Goes through the StateID overload, so a StateID with no row raises
            ' xStatesNotFoundException.
            Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                xStatesSet = dataSet
                ' startRow 0 with maxRows -1 selects the unpaged query, loading the whole table
                ' ordered by StateID.
                LoadChildXstates(0, -1)
                ' Marks loaded rows Unchanged so a later Update does not try to insert them again.
                dataSet.AcceptChanges()

            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function
    Public Overridable Overloads Function FillByStateID(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Boolean Implements IxStatesDataAdapter.FillByStateID
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xStatesSet = dataSet
        rowxStates = xStatesSet.xStates.NewxStatesRow()
        rowxStates.StateID = stateID

            LoadByStateID(0, -1)
            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        ' LoadDataXstates leaves RcdFound10 at 1 whenever at least one row was added.
        If (RcdFound10 = 0) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other dataset gets a temporary xStatesDataSet that
    ''' is filled and then merged in; 0 is returned either way.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxStatesDataAdapter.Fill

        xStatesSet = TryCast(dataSet, xStatesDataSet)

        If (Not (xStatesSet) Is Nothing) Then
            Return Fill(xStatesSet)
        End If

        xStatesSet = New xStatesDataSet()
        Fill(xStatesSet)
        dataSet.Merge(xStatesSet)
        Return 0
    End Function


    ''' <summary>
    ''' startRow is the number of rows to skip and maxRows the number to load, in StateID order. For
    ''' example, startRow 20 and maxRows 10 load rows 21 to 30, while a negative maxRows loads every
    ''' row and ignores startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxStatesDataAdapter.FillPage

        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xStatesSet = dataSet
            LoadChildXstates(startRow, maxRows)
            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Counts every row with NOLOCK, so rows of uncommitted transactions can be included; the store
    ''' is disposed in Finally after the count has been read.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IxStatesDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxStatesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xStates] WITH (NOLOCK) ", False)
        xStatesSelect1 = cmxStatesSelect1.FetchData

        ' A DBNull count is treated as 0.
        If (xStatesSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = xStatesSelect1.GetInt32(0)
        End If
        xStatesSelect1.Close()

        Return recordCount
    End Function
    ''' <summary>
    ''' Builds one Int64 parameter named StateID through the SqlClient factory on first use. The
    ''' same array is returned afterwards, so setting its Value changes what Fill(dataSet) loads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (Me.fillDataParameters Is Nothing) Then
            Dim Factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim sqlParam As DbParameter = Factory.CreateParameter()
            sqlParam.ParameterName = "StateID"
            sqlParam.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {sqlParam}

        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' CType throws InvalidCastException for a dataset of another type, and Nothing leads to an
    ''' ArgumentException with the "nulldset" message. On success it returns 0, not a count.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxStatesDataAdapter.Update

        InitializeMembers()
        xStatesSet = CType(dataSet, xStatesDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If (Not (xStatesSet) Is Nothing) Then
            Try

                ' All rows share one transaction, so any failure rolls back every write made so
                ' far in this call.
                connDefault.BeginTransaction()
                ' The loop variable is the rowxStates field itself, so the helper methods below
                ' see the current row through it.
                For Each rowxStates In xStatesSet.xStates
                    If Helpers.IsRowChanged(rowxStates) Then
                        'Row has changed


                        ReadRowXstates()
                        ' Added rows are inserted. Otherwise the _Gxremove flag set by
                        ' ReadRowXstates chooses between delete for Deleted rows and update for
                        ' Modified rows.
                        If (rowxStates.RowState = DataRowState.Added) Then 'Insert Record                              

                            InsertXstates()

                        Else


                            If (_Gxremove) Then 'Delete Record
                                Delete()
                            Else
                                'Update Record

                                UpdateXstates()

                            End If

                        End If
                    End If
                Next
                connDefault.Commit()
                ' Runs only after Commit succeeds, so the dataset matches the database, including
                ' identity values written back by InsertXstates.
                dataSet.AcceptChanges()
            Catch e As Exception
                ' Undoes every row written in this call before the exception reaches the caller.
                connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try
            Return 0
        End If

        ' Reached only when the cast yielded Nothing; the store is disposed before the exception
        ' is thrown.
        Cleanup()
        Throw New ArgumentException(m_resourceManager.GetString("nulldset"))
    End Function

    Private Sub LoadRowXstates()
        AddRowXstates()
    End Sub
    ''' <summary>
    ''' Sets Gx_mode from RowState and captures the original StateName for the concurrency check; an
    ''' Added row has no original version, so its current value is used. Deleted rows cannot be read
    ''' through their current version, so they are replaced by a copy built from the original
    ''' values.
    ''' </summary>
    Private Sub ReadRowXstates()

        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxStates.RowState)
        If (rowxStates.RowState <> DataRowState.Added) Then
            m__StateNameOriginal = rowxStates("StateName", DataRowVersion.Original)
        Else
            m__StateNameOriginal = rowxStates("StateName")
        End If

        _Gxremove = (rowxStates.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' Later steps read StateID from this copy rather than from the deleted row in the
            ' table.
            rowxStates = CType(DataSetUtil.CloneOriginalDataRow(rowxStates), xStatesDataSet.xStatesRow)
        End If

    End Sub
    ''' <summary>
    ''' Reads the row whose StateID is in rowxStates and overwrites both columns, setting RcdFound10
    ''' to 1 on a hit or 0 on a miss; Gx_mode is saved and restored around the read.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [StateID], [StateName] FROM [xStates] WITH (NOLOCK) WHERE [StateID] = @StateID ", False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them is used as is.
        If (cmd.IDbCommand.Parameters.Count = 0) Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
        cmd.SetParameter(0, rowxStates("StateID"))
        Dim xStatesSelect2 As System.Data.IDataReader = cmd.FetchData

        If (cmd.HasMoreRows) Then
            RcdFound10 = 1
            rowxStates("StateID") = dsDefault.Db.GetInt64(xStatesSelect2, 0)
            rowxStates("StateName") = dsDefault.Db.GetString(xStatesSelect2, 1)
            sMode10 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode10
        Else : RcdFound10 = 0
        End If
        xStatesSelect2.Close()


    End Sub

    ''' <summary>
    ''' Skipped for inserts. Otherwise the row is re-read with UPDLOCK so it stays locked until the
    ''' transaction ends. A lock reported by the command raises xStatesDataLockedException, and a
    ''' missing row or different StateName raises xStatesDataChangedException: a row loaded as
    ''' "Ohio" and changed by another session to "OH" fails here.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyXstates()
        If Gx_mode <> StatementType.Insert Then

            Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [StateID], [StateName] FROM [xStates] WITH (UPDLOCK) WHERE [StateID] = @StateID ", False)
            If (cmd.IDbCommand.Parameters.Count = 0) Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
            cmd.SetParameter(0, rowxStates("StateID"))
            Dim xStatesSelect3 As System.Data.IDataReader = cmd.FetchData
            If cmd.Locked Then
                xStatesSelect3.Close()
                Throw New xStatesDataLockedException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("lock"), resourceManagerTables.GetString("xStates")))
            End If
            ' Only StateName is compared, because StateID is the lookup key and matches by
            ' construction.
            If Not cmd.HasMoreRows OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__StateNameOriginal, dsDefault.Db.GetString(xStatesSelect3, 1)) Then
                xStatesSelect3.Close()
                Throw New xStatesDataChangedException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("waschg"), resourceManagerTables.GetString("xStates")))
            End If
            xStatesSelect3.Close()
        End If
    End Sub


    ''' <summary>
    ''' Raises xStatesUpdating before the statement, so handlers see the row while its StateID is
    ''' still unassigned. The INSERT and SCOPE_IDENTITY run as one batch, so the reader returns the
    ''' identity generated by this insert.
    ''' </summary>
    Private Sub InsertXstates()
        CheckOptimisticConcurrencyXstates()
        Call AfterConfirmXstates()


        ' StateID is not inserted; the database assigns it.
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xStates] ([StateName]) VALUES (@StateName); SELECT SCOPE_IDENTITY()", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateName", System.Data.DbType.AnsiString, 50))
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.UniqueCiException

        cmd.SetParameter(0, rowxStates("StateName"))
        Dim result As System.Data.IDataReader = cmd.FetchData
        ' SCOPE_IDENTITY returns a decimal, so a new key of 42 comes back as 42D and is stored in
        ' the row as 42L.
        rowxStates.StateID = Convert.ToInt64(result.GetDecimal(0))
        result.Close()
        OnxStatesUpdated(New xStatesEventArgs(rowxStates, StatementType.Insert))
        Call EndLevelXstates()
    End Sub

    ''' <summary>
    ''' Writes only StateName, keyed by StateID, after the concurrency check confirmed the database
    ''' still holds the original name.
    ''' </summary>
    Private Sub UpdateXstates()
        CheckOptimisticConcurrencyXstates()
        Call AfterConfirmXstates()

        Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xStates] SET [StateName]=@StateName  WHERE [StateID] = @StateID", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateName", System.Data.DbType.AnsiString, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
        End If
        cmd.SetParameter(0, rowxStates("StateName"))
        cmd.SetParameter(1, rowxStates("StateID"))
        cmd.ExecuteStmt()
        OnxStatesUpdated(New xStatesEventArgs(rowxStates, StatementType.Update))
        Call EndLevelXstates()
    End Sub

    ''' <summary>
    ''' Gx_mode is forced to Delete so the concurrency check reads the row. When the delete reports
    ''' a foreign-key error, xAddresses is searched for a referencing row before the Updated event
    ''' is raised.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyXstates()
        Call AfterConfirmXstates()


        Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xStates]  WHERE [StateID] = @StateID", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
        ' With this flag the command records a foreign-key violation in ForeignKeyError, which is
        ' checked after execution.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyException
        cmd.SetParameter(0, rowxStates("StateID"))
        cmd.ExecuteStmt()

        If cmd.ForeignKeyError Then CheckDeleteErrorsXstates()

        OnxStatesUpdated(New xStatesEventArgs(rowxStates, StatementType.Delete))

        rowxStates.Delete()
        sMode10 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelXstates()
        Gx_mode = sMode10
    End Sub

    ''' <summary>
    ''' Finds any xAddresses row that still uses this StateID and, if one exists, throws
    ''' xAddressesInvalidDeleteException with the "del" message, which rolls back the whole Update.
    ''' </summary>
    Private Sub CheckDeleteErrorsXstates()
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [AddressID] FROM [xAddresses] WITH (NOLOCK) WHERE [StateID] = @StateID ", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
        cmd.SetParameter(0, rowxStates("StateID"))
        Dim xStatesSelect5 As System.Data.IDataReader = cmd.FetchData
        If cmd.HasMoreRows Then
            xStatesSelect5.Close()
            Throw New xAddressesInvalidDeleteException(String.Format(m_resourceManager.GetString("del"), "xAddresses"))
        End If

        xStatesSelect5.Close()

    End Sub

    ''' <summary>
    ''' Clears only the IsModified flag at the end of each row write.
    ''' </summary>
    Private Sub EndLevelXstates()

        Me.IsModified = 0
    End Sub

    ''' <summary>
    ''' Uses the same three query shapes as ScanStartXstates, limited by a WHERE on the StateID
    ''' taken from rowxStates. A negative maxRows gives all rows, startRow 0 gives TOP maxRows, and
    ''' any other start uses ROW_NUMBER: startRow 10 and maxRows 5 select page numbers 11 through
    ''' 15.
    ''' </summary>
    Private Sub ScanByStateID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE TM1.[StateID] = @StateID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = String.Concat("SELECT TOP ", maxRows.ToString(), "  ", m_SelectString10, "  FROM [xStates] TM1 WITH (NOLOCK)", Me.m_WhereString, " ORDER BY TM1.[StateID]")
            Else
                ' The page bounds are Integers turned into text, so only digits reach the SQL.
                Me.scmdbuf = String.Concat(" SELECT * FROM ( SELECT  ", m_SelectString10, ", ROW_NUMBER() OVER  (  ORDER BY TM1.[StateID] ) AS DK_PAGENUM   FROM [xStates] TM1 WITH (NOLOCK) ", Me.m_WhereString, " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN ", (startRow + 1).ToString(), " AND ", (startRow + maxRows).ToString())
            End If
        Else
            Me.scmdbuf = String.Concat("SELECT ", m_SelectString10, " FROM [xStates] TM1 WITH (NOLOCK)", Me.m_WhereString, " ORDER BY TM1.[StateID] ")
        End If

        cmxStatesSelect4 = connDefault.GetCommand(scmdbuf, False)
        If (cmxStatesSelect4.IDbCommand.Parameters.Count = 0) Then cmxStatesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StateID", System.Data.DbType.Int64))
        cmxStatesSelect4.SetParameter(0, rowxStates("StateID"))
        xStatesSelect4 = cmxStatesSelect4.FetchData()


        ' Cleared here; ScanLoadXstates sets it to 1 if the reader is positioned on a record.
        Me.RcdFound10 = 0
        ScanLoadXstates()
        LoadDataXstates(maxRows)
    End Sub

    ''' <summary>
    ''' Builds the unfiltered query in one of the three paging shapes, opens its reader into the
    ''' shared fields, then loads the first record and the rest through LoadDataXstates.
    ''' </summary>
    Private Sub ScanStartXstates(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = ""
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = String.Concat("SELECT TOP ", maxRows.ToString(), "  ", m_SelectString10, "  FROM [xStates] TM1 WITH (NOLOCK)", Me.m_WhereString, " ORDER BY TM1.[StateID]")
            Else
                Me.scmdbuf = String.Concat(" SELECT * FROM ( SELECT  ", m_SelectString10, ", ROW_NUMBER() OVER  (  ORDER BY TM1.[StateID] ) AS DK_PAGENUM   FROM [xStates] TM1 WITH (NOLOCK) ", Me.m_WhereString, " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN ", (startRow + 1).ToString(), " AND ", (startRow + maxRows).ToString())
            End If
        Else
            Me.scmdbuf = String.Concat("SELECT ", m_SelectString10, " FROM [xStates] TM1 WITH (NOLOCK)", Me.m_WhereString, " ORDER BY TM1.[StateID] ")
        End If

        cmxStatesSelect4 = connDefault.GetCommand(scmdbuf, False)
        xStatesSelect4 = cmxStatesSelect4.FetchData()

        Me.RcdFound10 = 0
        ScanLoadXstates()
        LoadDataXstates(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the shared reader, stores whether a record was read in HasMoreRows, and loads that
    ''' record into rowxStates.
    ''' </summary>
    Private Sub ScanNextXstates()
        cmxStatesSelect4.HasMoreRows = xStatesSelect4.Read
        Me.RcdFound10 = 0
        ScanLoadXstates()
    End Sub

    ''' <summary>
    ''' Copies the reader's current record into rowxStates; when no record is left, the row is
    ''' untouched and RcdFound10 stays 0.
    ''' </summary>
    Private Sub ScanLoadXstates()
        Gx_mode = StatementType.Select
        If cmxStatesSelect4.HasMoreRows Then
            RcdFound10 = 1
            rowxStates("StateID") = dsDefault.Db.GetInt64(xStatesSelect4, 0)
            rowxStates("StateName") = dsDefault.Db.GetString(xStatesSelect4, 1)
        End If
    End Sub
    Private Sub ScanEndXstates()
        xStatesSelect4.Close()
    End Sub

    ''' <summary>
    ''' Called before every write so Updating handlers see the row and the statement kind about to
    ''' run.
    ''' </summary>
    Private Sub AfterConfirmXstates()
        OnxStatesUpdating(New xStatesEventArgs(rowxStates, Gx_mode))
    End Sub

    Private Sub CreateNewRowXstates()
        rowxStates = xStatesSet.xStates.NewxStatesRow()
    End Sub
    ''' <summary>
    ''' Starts with a fresh detached row for the first record. BeginLoadData suspends notifications,
    ''' index maintenance and constraints during the bulk add, and EnforceConstraints is restored to
    ''' its earlier value afterwards.
    ''' </summary>
    Private Sub LoadChildXstates(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowXstates()
        Dim currentConstraint As Boolean = xStatesSet.EnforceConstraints
        xStatesSet.xStates.BeginLoadData()
        ScanStartXstates(startRow, maxRows)
        xStatesSet.xStates.EndLoadData()
        xStatesSet.EnforceConstraints = currentConstraint
    End Sub


    ''' <summary>
    ''' Each pass adds the filled row, creates a new detached row and advances the reader. The loop
    ''' stops when records run out or currentCount reaches maxRows; with maxRows -1 the count never
    ''' matches, so every record is read. For example, maxRows 3 over 5 records adds 3 rows.
    ''' </summary>
    Private Sub LoadDataXstates(ByVal maxRows As Integer)
        Dim currentCount As Integer = 0

        If (Me.RcdFound10 <> 0) Then
            ScanLoadXstates()
            Do While ((Me.RcdFound10 <> 0) AndAlso (currentCount <> maxRows))
                currentCount = (currentCount + 1)
                LoadRowXstates()
                CreateNewRowXstates()
                ScanNextXstates()
            Loop

        End If
        ' When the loop ends because records ran out, RcdFound10 is 0, so it is set back to 1 here
        ' whenever any row was added.
        If (currentCount > 0) Then
            Me.RcdFound10 = 1
        End If
        ScanEndXstates()
        ' Points rowxStates at the last added row instead of the unused detached row left by the
        ' loop.
        If xStatesSet.xStates.Count > 0 Then rowxStates = xStatesSet.xStates.Item(xStatesSet.xStates.Count - 1)
    End Sub


    Private Sub LoadByStateID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim currentConstraint As Boolean = xStatesSet.EnforceConstraints
        xStatesSet.xStates.BeginLoadData()
        ScanByStateID(startRow, maxRows)
        xStatesSet.xStates.EndLoadData()
        xStatesSet.EnforceConstraints = currentConstraint
        If xStatesSet.xStates.Count > 0 Then rowxStates = xStatesSet.xStates.Item(xStatesSet.xStates.Count - 1)
    End Sub

    ''' <summary>
    ''' Attaches the detached current row to the xStates table.
    ''' </summary>
    Private Sub AddRowXstates()
        xStatesSet.xStates.AddxStatesRow(rowxStates)
    End Sub

    Private Sub OnxStatesUpdated(ByVal e As xStatesEventArgs)
        RaiseEvent xStatesUpdated(Me, e)
    End Sub

    Private Sub OnxStatesUpdating(ByVal e As xStatesEventArgs)
        RaiseEvent xStatesUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the DataStore built by InitializeMembers; the next public call builds a new one.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' Resets per-call fields. Messages come from the Deklarit resource manager and localized table
    ''' names from the "Tables" resources of this assembly.
    ''' </summary>
    Private Sub Initialize()
        m_resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
        RcdFound10 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__StateNameOriginal = New Object

        IsModified = 0

        m_WhereString = ""


        ' When no transaction was set, or the one held has ended, the one stored in the named
        ' thread slot is taken, so this adapter joins a transaction begun elsewhere on the same
        ' thread.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If


    End Sub

    ''' <summary>
    ''' Carries the row being written and the statement kind to the xStatesUpdating and
    ''' xStatesUpdated handlers.
    ''' </summary>
    Public Class xStatesEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As xStatesDataSet.xStatesRow
        Public Sub New(ByVal row As xStatesDataSet.xStatesRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As xStatesDataSet.xStatesRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As xStatesDataSet.xStatesRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, stateID) when no row has that StateID.
    ''' </summary>
    <Serializable()> Public Class xStatesNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown when the UPDLOCK read in the concurrency check reports the row as locked.
    ''' </summary>
    <Serializable()> Public Class xStatesDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown when a row being updated or deleted is missing or its StateName differs from the
    ''' original value.
    ''' </summary>
    <Serializable()> Public Class xStatesDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown when deleting a state that an xAddresses row still references.
    ''' </summary>
    <Serializable()> Public Class xAddressesInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Signature shared by the xStatesUpdating and xStatesUpdated events.
    ''' </summary>
    Public Delegate Sub xStatesUpdateEventHandler(ByVal sender As Object, ByVal e As xStatesEventArgs)
End Class
#End Region
