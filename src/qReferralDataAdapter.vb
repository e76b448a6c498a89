' Loads rows of the qReferral table (ReferralID, ReferralDescription, ReferralIsActive) from SQL
' Server into a typed qReferralDataSet, and writes added, changed and deleted rows back. Each
' public entry point first calls InitializeMembers to build a fresh DataStore, then gets a
' connection bound to the current transaction, does its work, and disposes the store in Cleanup.
' Reads go through a scan chain: a SELECT is built, each record is copied into the shared field
' rowqReferral, and that row is added to the table. Update walks the changed rows inside one
' transaction. For each row it re-checks the database values under an update lock, raises
' qReferralUpdating, runs the INSERT, UPDATE or DELETE, and raises qReferralUpdated. The helpers
' share the current row, a found flag and a statement mode through fields, so they must run in the
' order the public methods call them.
Option Strict Off

Imports System
Imports System.Collections
Imports System.Data
Imports System.Reflection
Imports System.Resources
Imports System.Configuration
Imports System.Data.Common
Imports System.Threading
Imports System.Runtime.Serialization

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class qReferralDataAdapter
    Implements IDataAdapter
    Implements IqReferralDataAdapter

#Region " Members "
    ' Declarations
    ' The production DataSet
    Private qReferralSet As qReferralDataSet

    ' The current transaction. If this field is not nothing, it indicates
    '  that any commands executed by this DataAdapter should be executed
    '  within the scope of this transaction.
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' The row every private helper reads from or writes into. Scans fill it from the reader,
    ''' Update points it at each changed row in turn, and after a load it is set to the last row of
    ''' the table.
    ''' </summary>
    Private rowqReferral As qReferralDataSet.qReferralRow
    ''' <summary>
    ''' Created once by GetFillParameters and kept. When its first parameter has a Value,
    ''' Fill(qReferralDataSet) loads only that key.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Column order here fixes the reader ordinals used in ScanLoadQreferral: 0 is ReferralID, 1 is
    ''' ReferralDescription, 2 is ReferralIsActive.
    ''' </summary>
    Private ReadOnly m_SelectString25 As String = "TM1.[ReferralID], TM1.[ReferralDescription], TM1.[ReferralIsActive]"
    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE statement has run. qReferralUpdating is raised
    ''' just before the statement, through AfterConfirmQreferral. A handler that throws inside
    ''' Update makes the whole batch roll back.
    ''' </summary>
    Public Event qReferralUpdated As qReferralUpdateEventHandler
    Public Event qReferralUpdating As qReferralUpdateEventHandler
    ' Table qReferral
    Private RcdFound25 As Int16
    Private IsModified As Int16
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while Update is handling a row whose RowState is Deleted. It sends that row to Delete
    ''' instead of UpdateQreferral.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Rebuilt by every InitializeMembers call and disposed by Cleanup, so no connection outlives a
    ''' single public call.
    ''' </summary>
    Private dsDefault As DataStore
    Private m_resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmqReferralSelect1 As ReadWriteCommand
    Private qReferralSelect1 As IDataReader
    Private cmqReferralSelect4 As ReadWriteCommand
    Private qReferralSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind for the current row. It comes from the row state in ReadRowQreferral, is
    ''' forced to Delete in Delete, and is set to Select while scanning.
    ''' CheckOptimisticConcurrencyQreferral skips its check only when this is Insert.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode25 As StatementType
    ' ConcurrentPredicate 
    Private m__ReferralDescriptionOriginal As Object
    Private m__ReferralIsActiveOriginal As Object
#End Region
#Region " Constructor "
#End Region
#Region " InitializeMembers "
    ''' <summary>
    ''' Runs at the start of every public operation. It discards the previous typed set and data
    ''' store, so callers must assign their own DataSet to qReferralSet after this call, never
    ''' before.
    ''' </summary>
    Private Sub InitializeMembers()
        qReferralSet = New qReferralDataSet
        ' Member variables initialization
        Initialize()
        ' Initializes datastore objects
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

#End Region
#Region " TransactionHelper "
    ''' <summary>
    ''' The current transaction. If this field is not nothing, it indicates
    ''' that any commands executed by this DataAdapter should be executed
    ''' within the scope of this transaction.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

#End Region


#Region " IDataAdapter Methods "
    ''' <summary>
    ''' Required method implemented to support the IDataAdapter interface.
    ''' This method is not implemented by this DataAdapter.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores its value, so this always reports Passthrough.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Required method implemented to support the IDataAdapter interface.
    ''' This method is not implemented by this DataAdapter.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Required method implemented to support the IDataAdapter interface.
    ''' This method is not implemented by this DataAdapter.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each access, so mappings added to it are not
            ' kept.
            Dim tableMappingCollection As New DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Required method implemented to support the IDataAdapter interface.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' No schema is read from the database and schemaType is not used. The tables already in
        ' dataSet are returned; an empty set gives a zero-length array because the upper bound is
        ' -1.
        Dim tableArray(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tableArray, 0)
        Return tableArray
    End Function

    ''' <summary>
    ''' Fills the DataSet for the qReferral table with data from the current data recod of
    ''' the DataReader.
    ''' </summary>
    ''' <param name="dataSet">The DataSet to fill with data.</param>
    ''' <param name="dataRecord">The DataReader from which to retrieve data.</param>
    Public Overridable Function Fill(ByVal dataSet As qReferralDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' The key column is converted with CLng and the work is handed to Fill(dataSet, Long). A
        ' record whose key is not in the table therefore raises qReferralNotFoundException.
        Return Fill(dataSet, CLng(dataRecord.Item("ReferralID")))
    End Function
    Public Overridable Function Fill(ByVal dataSet As qReferralDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("ReferralID")))
    End Function
    Public Overridable Function Fill(ByVal dataSet As qReferralDataSet, ByVal referralID As Long) As Integer Implements IqReferralDataAdapter.Fill
        ' FillByReferralID returns False when the scan found no record. The message comes from the
        ' "inex" resource, formatted with the table's display name from the Tables resources.
        If Not FillByReferralID(dataSet, referralID) Then
            Throw New qReferralNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, m_resourceManager.GetString("inex"), resourceManagerTables.GetString("qReferral")))
        End If
        ' Returns 0 whatever the number of rows loaded. Callers learn about a missing row only
        ' through the exception above.
        Return 0
    End Function

    ''' <summary>
    ''' Fills the DataSet for the qReferral table with data.  The data is selected
    ''' by the current values for the primary key, or if the primary key is empty,
    ''' all records are selected.  
    ''' </summary>
    ''' <param name="dataSet">The DataSet to fill with data.</param>
    Public Overridable Function Fill(ByVal dataSet As qReferralDataSet) As Integer Implements IqReferralDataAdapter.Fill
        ' Once the parameter from GetFillParameters has a Value, Fill loads only the single row whose key is in
        ' the first parameter. That parameter's Value must be something that parses as a
        ' Long.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Going through Fill(dataSet, Long) means a key with no matching row throws
            ' qReferralNotFoundException instead of leaving the table empty.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' Member variables initialization
                InitializeMembers()
                ' Obtains the default connection to fill the DataSet
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Assigned after InitializeMembers, which would otherwise overwrite it with a new
                ' empty set.
                qReferralSet = dataSet
                ' Start row 0 and maxRows -1 select the unpaged branch of ScanStartQreferral, and
                ' LoadDataQreferral's index never equals -1. For example, 7 rows in the table
                ' means all 7 are read, ordered by ReferralID.
                LoadChildQreferral(0, -1)
                ' Loaded rows would otherwise stay in the Added state, and a later Update would
                ' INSERT them again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0

    End Function

    ''' <summary>
    ''' Loads an instance of qReferralDataSet with the row in qReferral whose 
    '''  primary key matches the DataSet's current primary key values.
    ''' </summary>
    ''' <param name="dataSet">The DataSet to fill with a row.</param>
    Public Overridable Function FillByReferralID(ByVal dataSet As qReferralDataSet, ByVal referralID As Long) As Boolean Implements IqReferralDataAdapter.FillByReferralID
        ' Member variables initialization
        InitializeMembers()
        Try
            ' Obtains the default connection to fill the DataSet
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            qReferralSet = dataSet

            ' This detached row only carries the key into ScanByReferralID's @ReferralID
            ' parameter. The scan then fills it in and LoadDataQreferral adds it to the table.
            rowqReferral = qReferralSet.qReferral.NewqReferralRow

            rowqReferral.ReferralID = referralID

            ' Start row 0 with maxRows -1 gives the unpaged SELECT with WHERE ReferralID =
            ' @ReferralID.
            LoadByReferralID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' Returns whether a record was found or not.
        If RcdFound25 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Required method implemented to support the IDataAdapter interface.
    ''' </summary>
    ''' <param name="dataSet">The strongly typed or generic DataSet to fill with data.</param>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IqReferralDataAdapter.Fill
        ' A typed set is filled directly. Any other DataSet receives the rows through Merge from a
        ' temporary typed set, so its own schema decides how they are mapped.
        qReferralSet = TryCast(dataSet, qReferralDataSet)
        If Not qReferralSet Is Nothing Then
            Return Fill(qReferralSet)
        Else
            qReferralSet = New qReferralDataSet
            Fill(qReferralSet)
            dataSet.Merge(CType(qReferralSet, System.Data.DataSet))
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Fills the DataSet for the qReferral table with data.  The data is selected
    ''' by the current values for the primary key.
    ''' </summary>
    ''' <param name="dataSet">The DataSet to fill with data.</param>
    ''' <param name="startRow">The starting row to return in the page.</param>
    ''' <param name="maxRows">The number of rows to return from the result.</param>
    Public Overridable Function FillPage(ByVal dataSet As qReferralDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqReferralDataAdapter.FillPage
        ' Member variables initialization
        InitializeMembers()
        Try
            ' Obtains the default connection to fill the DataSet
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            qReferralSet = dataSet
            LoadChildQreferral(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the number of rows that the qReferral table contains.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IqReferralDataAdapter.GetRecordCount
        ' InitializeMembers runs inside Try so the data store it created is disposed even if the
        ' count query fails.
        Try
            ' Member variables initialization
            InitializeMembers()
            Return (GetInternalRecordCount())
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        ' Obtains the default connection to fill the DataSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads at read-uncommitted level. The count does not wait on rows other
        ' transactions hold locked, and may include rows they have not committed.
        cmqReferralSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qReferral] WITH (NOLOCK) ", False)
        qReferralSelect1 = cmqReferralSelect1.FetchData()
        ' A NULL first column is counted as 0. Otherwise the value is read as an Int32, which is
        ' the type COUNT(*) returns.
        If (qReferralSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = qReferralSelect1.GetInt32(0)
        End If
        qReferralSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Return the primary key parameters used for fill commands.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The array is built on the first call and the same instance is returned afterwards. A
        ' caller sets Value on this parameter to make Fill(qReferralDataSet) load a single key.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim prm1 As DbParameter = factory.CreateParameter
            prm1.ParameterName = "ReferralID"
            prm1.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {prm1}
        End If
        Return fillDataParameters
    End Function

#End Region
#Region " Update method "

    ''' <summary>
    ''' Required method implemented to support the IDataAdapter interface.
    ''' </summary>
    ''' <param name="dataSet">The DataSet with data to update.</param>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IqReferralDataAdapter.Update

        ' InitializeMembers replaces qReferralSet with a new empty set, so the caller's DataSet
        ' must be assigned after it. With Option Strict Off, a DataSet that is not a
        ' qReferralDataSet fails with a cast error on the next line, before any data store is
        ' made, while Nothing falls through to the ArgumentException below.
        Dim typedSet As qReferralDataSet = dataSet
        InitializeMembers()
        qReferralSet = typedSet
        ' Obtains the default transactional connection to execute the command.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not qReferralSet Is Nothing Then
            Try
                ' One transaction covers every row. If any row fails its concurrency check,
                ' constraint or statement, the catch below rolls back all rows already written in
                ' this call.
                connDefault.BeginTransaction()
                ' The loop writes into the shared field rowqReferral, which is how the helpers
                ' below find the current row. Rows for which Helpers.IsRowChanged returns false
                ' are skipped.
                For Each rowqReferral In qReferralSet.qReferral
                    If Helpers.IsRowChanged(rowqReferral) Then
                        ReadRowQreferral()
                        ' Added rows are tested first. A row that is neither Added nor flagged for
                        ' removal by ReadRowQreferral goes to UpdateQreferral.
                        If rowqReferral.RowState = DataRowState.Added Then
                            InsertQreferral()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateQreferral()
                        End If
                    End If
                Next
                ' AcceptChanges only runs when every row succeeded and the commit went through. It
                ' drops deleted rows and marks the rest Unchanged, so a second Update call does not
                ' write them again.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch e As Exception
                ' Rolls back the transaction opened above, then rethrows the exception, so the
                ' DataSet keeps its pending changes.
                connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New System.ArgumentException(m_resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

#End Region
#Region " Load procedures "
    Private Sub LoadRowQreferral()
        AddRowQreferral()
    End Sub
    Private Sub ReadRowQreferral()
        ' Sets the statement kind from the row state before the originals are captured; the
        ' concurrency check and the Updating event read it later.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowqReferral.RowState)
        If rowqReferral.RowState <> DataRowState.Added Then
            ' Only rows that were loaded or accepted have an Original version; ADO.NET throws when
            ' Original is read on an Added row. Added rows therefore use their current values.
            m__ReferralDescriptionOriginal = rowqReferral("ReferralDescription", DataRowVersion.Original)
            m__ReferralIsActiveOriginal = rowqReferral("ReferralIsActive", DataRowVersion.Original)
        Else
            m__ReferralDescriptionOriginal = rowqReferral("ReferralDescription")
            m__ReferralIsActiveOriginal = rowqReferral("ReferralIsActive")
        End If
        _Gxremove = rowqReferral.RowState = DataRowState.Deleted
        If _Gxremove Then
            ' The current values of a deleted DataRow cannot be read, so a row built from the
            ' original values takes its place. Delete can then read ReferralID and pass the row to
            ' the events.
            rowqReferral = DataSetUtil.CloneOriginalDataRow(rowqReferral)
        End If
    End Sub

#End Region
#Region " Primary Key procedures "
    Private Sub GetByPrimaryKey()
        Dim cmd As ReadWriteCommand
        Dim dataReader As IDataReader
        cmd = connDefault.GetCommand("SELECT [ReferralID], [ReferralDescription], [ReferralIsActive] FROM [qReferral] WITH (NOLOCK) WHERE [ReferralID] = @ReferralID ", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowqReferral("ReferralID"))
        dataReader = cmd.FetchData()
        If (cmd.HasMoreRows) Then
            RcdFound25 = 1
            rowqReferral("ReferralID") = dsDefault.Db.GetInt64(dataReader, 0)
            rowqReferral("ReferralDescription") = dsDefault.Db.GetString(dataReader, 1)
            rowqReferral("ReferralIsActive") = dsDefault.Db.GetBoolean(dataReader, 2)
            sMode25 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode25
        Else
            RcdFound25 = 0
        End If
        dataReader.Close()

    End Sub
#End Region
#Region " Concurrent Check procedures "
    ''' <summary>
    ''' The UPDLOCK select keeps the row locked for the rest of the transaction, so it cannot change
    ''' between this check and the write that follows. For example, a row loaded with description A
    ''' that another user changed to B in the database fails the comparison, and the write is
    ''' refused.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyQreferral()

        If (Gx_mode <> StatementType.Insert) Then

            Dim cmd As ReadWriteCommand
            Dim dataReader As IDataReader
            cmd = connDefault.GetCommand("SELECT [ReferralID], [ReferralDescription], [ReferralIsActive] FROM [qReferral] WITH (UPDLOCK) WHERE [ReferralID] = @ReferralID ", False)
            If (cmd.IDbCommand.Parameters.Count = 0) Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
            End If
            cmd.SetParameter(0, rowqReferral("ReferralID"))
            dataReader = cmd.FetchData()
            ' A lock held by another session raises qReferralDataLockedException before any values
            ' are compared.
            If (cmd.Locked) Then
                dataReader.Close()
                Throw New qReferralDataLockedException(String.Format(Globalization.CultureInfo.InvariantCulture, m_resourceManager.GetString("lock"), resourceManagerTables.GetString("qReferral")))
            End If
            ' A row that no longer exists also counts as changed. The description is compared
            ' through StringUtil.ObjectStringEquals and the flag through Object.Equals on the
            ' boxed Boolean.
            If (Not cmd.HasMoreRows) OrElse Not (StringUtil.ObjectStringEquals(m__ReferralDescriptionOriginal, dsDefault.Db.GetString(dataReader, 1)) AndAlso m__ReferralIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(dataReader, 2))) Then
                dataReader.Close()
                Throw New qReferralDataChangedException(String.Format(Globalization.CultureInfo.InvariantCulture, m_resourceManager.GetString("waschg"), resourceManagerTables.GetString("qReferral")))
            End If
            dataReader.Close()
        End If
    End Sub
#End Region
#Region " Insert, Update, Delete procedures "
    Private Sub InsertQreferral()
        ' When Gx_mode is Insert the check returns at once, so inserts cost no extra query.
        CheckOptimisticConcurrencyQreferral()

        ' qReferralUpdating is raised here, before the statement runs, with the current row and
        ' statement kind.
        AfterConfirmQreferral()
        Dim cmd As ReadWriteCommand
        Dim dataReader As IDataReader

        ' ReferralID is not sent; the database assigns it. SCOPE_IDENTITY in the same batch
        ' returns the new value as the first column of the reader.
        cmd = connDefault.GetCommand("INSERT INTO [qReferral] ([ReferralDescription], [ReferralIsActive]) VALUES (@ReferralDescription, @ReferralIsActive); SELECT SCOPE_IDENTITY()", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralDescription", DbType.AnsiString, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralIsActive", DbType.Boolean))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or CType(16, ErrorMask)
        cmd.SetParameter(0, rowqReferral("ReferralDescription"))
        cmd.SetParameter(1, rowqReferral("ReferralIsActive"))
        dataReader = cmd.FetchData()
        ' A duplicate-key failure is surfaced as a ConstraintException after the reader is closed,
        ' and Update's catch rolls back the batch.
        If cmd.DupKey Then
            dataReader.Close()
            Throw New System.Data.ConstraintException()
        End If
        ' SCOPE_IDENTITY returns a numeric value, read here as Decimal and converted. Writing it
        ' into the row makes the DataSet hold the key the database chose.
        rowqReferral.ReferralID = Convert.ToInt64(dataReader.GetDecimal(0))
        dataReader.Close()
        OnqReferralUpdated(New qReferralEventArgs(rowqReferral, StatementType.Insert))
        EndLevelQreferral()
    End Sub

    Private Sub UpdateQreferral()
        CheckOptimisticConcurrencyQreferral()

        AfterConfirmQreferral()
        Dim cmd As ReadWriteCommand

        ' Parameters are positional: the SetParameter indexes 0, 1 and 2 below follow the order of
        ' the Add calls, with the key last to match the WHERE clause.
        cmd = connDefault.GetCommand("UPDATE [qReferral] SET [ReferralDescription]=@ReferralDescription, [ReferralIsActive]=@ReferralIsActive " & _
     " WHERE [ReferralID] = @ReferralID", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralDescription", DbType.AnsiString, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralIsActive", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowqReferral("ReferralDescription"))
        cmd.SetParameter(1, rowqReferral("ReferralIsActive"))
        cmd.SetParameter(2, rowqReferral("ReferralID"))
        cmd.ExecuteStmt()
        OnqReferralUpdated(New qReferralEventArgs(rowqReferral, StatementType.Update))
        EndLevelQreferral()
    End Sub

    Private Sub Delete()
        ' Forcing Delete makes the concurrency check run, and makes qReferralUpdating report
        ' Delete rather than the mode taken from the row state.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyQreferral()

        AfterConfirmQreferral()
        Dim cmd As ReadWriteCommand

        cmd = connDefault.GetCommand("DELETE FROM [qReferral] " & _
     " WHERE [ReferralID] = @ReferralID", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or CType(2, ErrorMask)
        cmd.SetParameter(0, rowqReferral("ReferralID"))
        cmd.ExecuteStmt()
        ' Only when the delete hits a foreign-key error does the code look for a referencing
        ' qQuote row. If one is found, qQuoteInvalidDeleteException is thrown and Update rolls
        ' back.
        If (cmd.ForeignKeyError) Then
            CheckDeleteErrorsQreferral()
        End If
        OnqReferralUpdated(New qReferralEventArgs(rowqReferral, StatementType.Delete))
        rowqReferral.Delete()
        sMode25 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelQreferral()
        Gx_mode = sMode25
    End Sub
    Private Sub CheckDeleteErrorsQreferral()
        Dim cmd As ReadWriteCommand
        Dim dataReader As IDataReader
        ' TOP 1 is enough: the existence of a single referencing quote decides the exception.
        cmd = connDefault.GetCommand("SELECT TOP 1 [QuoteID] FROM [qQuote] WITH (NOLOCK) WHERE [ReferralID] = @ReferralID ", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowqReferral("ReferralID"))
        dataReader = cmd.FetchData()
        If (cmd.HasMoreRows) Then
            dataReader.Close()
            Throw New qQuoteInvalidDeleteException(String.Format(m_resourceManager.GetString("del"), "qQuote"))
        End If
        dataReader.Close()
    End Sub
#End Region
#Region " End Level procedures "
    Private Sub EndLevelQreferral()
        IsModified = 0
    End Sub
#End Region
#Region " Scan procedures "
    ''' <summary>
    ''' The WHERE clause uses the key held in rowqReferral, so the caller must set ReferralID on
    ''' that row first. The paging branches are the same as in ScanStartQreferral.
    ''' </summary>
    Private Sub ScanByReferralID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[ReferralID] = @ReferralID"
        If maxRows >= 0 Then
            If (startRow = 0) Then
                ' A maxRows of 0 builds TOP 0, which returns no rows.
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString25 + "  FROM [qReferral] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ReferralID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString25 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ReferralID] ) AS DK_PAGENUM " + "  FROM [qReferral] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString25 + " FROM [qReferral] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ReferralID] "
        End If
        cmqReferralSelect4 = connDefault.GetCommand(scmdbuf, False)
        If (cmqReferralSelect4.IDbCommand.Parameters.Count = 0) Then
            cmqReferralSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
        End If
        cmqReferralSelect4.SetParameter(0, rowqReferral("ReferralID"))
        qReferralSelect4 = cmqReferralSelect4.FetchData()
        ' The flag is cleared before the first record is copied, so a query that returns nothing
        ' leaves it at 0.
        RcdFound25 = 0
        ScanLoadQreferral()
        LoadDataQreferral(maxRows)

    End Sub
    ''' <summary>
    ''' The unfiltered scan has no parameters, so none are added to the command.
    ''' </summary>
    Private Sub ScanStartQreferral(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString25 + "  FROM [qReferral] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ReferralID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString25 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ReferralID] ) AS DK_PAGENUM " + "  FROM [qReferral] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString25 + " FROM [qReferral] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ReferralID] "
        End If
        cmqReferralSelect4 = connDefault.GetCommand(scmdbuf, False)
        qReferralSelect4 = cmqReferralSelect4.FetchData()
        RcdFound25 = 0
        ScanLoadQreferral()
        LoadDataQreferral(maxRows)
    End Sub
    Private Sub ScanNextQreferral()
        ' Advances the reader, and stores the result on the command so ScanLoadQreferral knows
        ' whether a record is there. The values go into whatever row rowqReferral points to, which
        ' is the fresh row made by CreateNewRowQreferral.
        cmqReferralSelect4.HasMoreRows = qReferralSelect4.Read()
        RcdFound25 = 0
        ScanLoadQreferral()
    End Sub
    Private Sub ScanLoadQreferral()

        ' Marks the mode as Select while loading, so rows read here are not treated as pending
        ' writes by the helpers.
        Gx_mode = StatementType.Select
        If (cmqReferralSelect4.HasMoreRows) Then
            RcdFound25 = 1
            rowqReferral("ReferralID") = dsDefault.Db.GetInt64(qReferralSelect4, 0)
            rowqReferral("ReferralDescription") = dsDefault.Db.GetString(qReferralSelect4, 1)
            rowqReferral("ReferralIsActive") = dsDefault.Db.GetBoolean(qReferralSelect4, 2)
        End If
    End Sub
    Private Sub ScanEndQreferral()
        qReferralSelect4.Close()
    End Sub
#End Region
#Region " AfterConfirm procedures "
    Private Sub AfterConfirmQreferral()
        OnqReferralUpdating(New qReferralEventArgs(rowqReferral, Gx_mode))
    End Sub
#End Region
#Region " CreateNew procedures "
    Private Sub CreateNewRowQreferral()
        rowqReferral = qReferralSet.qReferral.NewqReferralRow
    End Sub
#End Region
#Region " LoadChild procedures "
    ''' <summary>
    ''' A blank row is created first so that ScanLoadQreferral has a target for the first record.
    ''' BeginLoadData suspends notifications, index upkeep and constraints during the bulk add. The
    ''' EnforceConstraints setting is saved and put back afterwards.
    ''' </summary>
    Private Sub LoadChildQreferral(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowQreferral()
        Dim enforceConstraints As Boolean = qReferralSet.EnforceConstraints
        qReferralSet.qReferral.BeginLoadData()

        ScanStartQreferral(startRow, maxRows)
        qReferralSet.qReferral.EndLoadData()
        qReferralSet.EnforceConstraints = enforceConstraints
    End Sub
    ''' <summary>
    ''' Each pass adds the filled row, makes a new blank row and reads the next record into it. The
    ''' loop stops when no record was read or when the count reaches maxRows. For example, maxRows 2
    ''' over 5 records adds 2 rows; maxRows -1 adds all 5.
    ''' </summary>
    Private Sub LoadDataQreferral(ByVal maxRows As Integer)
        Dim index As Integer = 0
        If RcdFound25 <> 0 Then
            ' Copies the current record again into the same row before the loop starts, so the
            ' first row added matches the reader position.
            ScanLoadQreferral()
            While ((RcdFound25 <> 0) AndAlso (index <> maxRows))
                index = index + 1

                LoadRowQreferral()
                CreateNewRowQreferral()

                ScanNextQreferral()
            End While
        End If
        ' The last ScanNextQreferral leaves the flag at 0, so it is restored to 1 whenever at
        ' least one row was added.
        If (index > 0) Then
            RcdFound25 = 1
        End If

        ScanEndQreferral()
        If qReferralSet.qReferral.Count > 0 Then
            ' Points the shared row at the last row added rather than at the detached blank one
            ' made by the final pass.
            rowqReferral = qReferralSet.qReferral(qReferralSet.qReferral.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Unlike LoadChildQreferral this makes no blank row first: FillByReferralID has already
    ''' created the row that carries the key.
    ''' </summary>
    Private Sub LoadByReferralID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean = qReferralSet.EnforceConstraints
        qReferralSet.qReferral.BeginLoadData()

        ScanByReferralID(startRow, maxRows)
        qReferralSet.qReferral.EndLoadData()
        qReferralSet.EnforceConstraints = enforceConstraints
        If qReferralSet.qReferral.Count > 0 Then
            rowqReferral = qReferralSet.qReferral(qReferralSet.qReferral.Count - 1)
        End If
    End Sub

#End Region
#Region " Dataset procedures "
    Private Sub AddRowQreferral()
        ' Attaching the row places it in the Added state until the caller's AcceptChanges marks it
        ' Unchanged.
        qReferralSet.qReferral.AddqReferralRow(rowqReferral)
    End Sub
#End Region
#Region " Events "

    Private Sub OnqReferralUpdated(ByVal e As qReferralEventArgs)
        ' qReferralUpdatedEvent is the backing field Visual Basic creates for the event; it is
        ' Nothing when no handler is attached.
        If Not qReferralUpdatedEvent Is Nothing Then
            RaiseEvent qReferralUpdated(Me, e)
        End If
    End Sub

    Private Sub OnqReferralUpdating(ByVal e As qReferralEventArgs)
        If Not qReferralUpdatingEvent Is Nothing Then
            RaiseEvent qReferralUpdating(Me, e)
        End If
    End Sub

#Region " EventArgs Class "
    ''' <summary>
    ''' Provides data for the qReferralUpdating and qReferralUpdated events.
    ''' </summary>
    Public Class qReferralEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As qReferralDataSet.qReferralRow
        Public Sub New(ByVal row As qReferralDataSet.qReferralRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As qReferralDataSet.qReferralRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As qReferralDataSet.qReferralRow)
                m_dataRow = Value
            End Set
        End Property
    End Class
#End Region

    ''' <summary>
    ''' Signature shared by qReferralUpdating and qReferralUpdated.
    ''' </summary>
    Public Delegate Sub qReferralUpdateEventHandler(ByVal sender As Object, ByVal e As qReferralEventArgs)
#End Region
#Region " Dispose Method "

    ''' <summary>
    ''' Called in a Finally block by the public operations. Because InitializeMembers creates a new
    ''' store on each call, the adapter can be used again after this.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

#End Region
#Region " Initializes the variables "
    Private Sub Initialize()
        m_resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table display names used in exception messages come from the "Tables" resources of this
        ' assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        RcdFound25 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' New Object placeholders equal no column value, so a concurrency check that ran before
        ' ReadRowQreferral set the originals would see a mismatch.
        m__ReferralDescriptionOriginal = New Object
        m__ReferralIsActiveOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' Without an explicitly set transaction, or once the one held has ended, the adapter
        ' picks up the one stored in the thread's named data slot.
        If (Me.Transaction Is Nothing) OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

#End Region

#Region " Exceptions"

''' <summary>
''' Thrown by Fill(dataSet, Long) when FillByReferralID finds no row with the requested key.
''' </summary>
<Serializable()> _
Public Class qReferralNotFoundException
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
    ''' <summary>
    ''' The protected serialization constructor lets a [Serializable] exception be rebuilt when it
    ''' is deserialized, for example across an application domain boundary.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
''' <summary>
''' Thrown by the concurrency check when the UPDLOCK select reports the row as locked by another
''' session.
''' </summary>
<Serializable()> _
Public Class qReferralDataLockedException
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
''' Thrown by the concurrency check when the row is gone or its description or active flag differs
''' from the loaded values.
''' </summary>
<Serializable()> _
Public Class qReferralDataChangedException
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
''' Thrown by CheckDeleteErrorsQreferral when a qQuote row still references the referral being
''' deleted.
''' </summary>
<Serializable()> _
Public Class qQuoteInvalidDeleteException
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

#End Region
End Class
