' Moves rows of the xConfigurations table (a key with a value and a PC column) between SQL Server
' and a typed data set. Read methods open a connection through a DataStore and build a SELECT for
' all rows, one page or one key. A scan loop then copies each reader row into a shared current
' row, adds it to the table and accepts the changes. Update handles the changed rows in one
' transaction and picks insert, update or delete from each row's state. Before each update or
' delete it compares the stored values under an update lock. Each public call resets the shared
' instance fields, and Cleanup disposes the DataStore at the end, so calls on one instance must
' not overlap.
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection

Public Class xConfigurationsDataAdapter
    Implements System.Data.IDataAdapter
    Implements IxConfigurationsDataAdapter


    Private xConfigurationsSet As xConfigurationsDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' The row every step reads or writes. Load methods replace it with a fresh row per record, and
    ''' Update points it at each changed row in turn, or at a copy of the original values when the
    ''' row is deleted.
    ''' </summary>
    Private rowxConfigurations As xConfigurationsDataSet.xConfigurationsRow
    Private fillDataParameters() As DbParameter
    Private ReadOnly m_SelectString3 As String = "TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC]"
    Public Event xConfigurationsUpdated As xConfigurationsUpdateEventHandler
    Public Event xConfigurationsUpdating As xConfigurationsUpdateEventHandler
    ''' <summary>
    ''' Found flag: 1 when the last fetch or scan produced a row, otherwise 0.
    ''' FillByConfigurationKey returns its value after the load.
    ''' </summary>
    Private RcdFound3 As Short
    Private IsModified As Short
    Private recordCount As Int32
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmxConfigurationsSelect1 As ReadWriteCommand
    ''' <summary>
    ''' Reader for the count query. It is closed as soon as its single value is read.
    ''' </summary>
    Private xConfigurationsSelect1 As IDataReader
    Private cmxConfigurationsSelect4 As ReadWriteCommand
    ''' <summary>
    ''' Reader shared by ScanStart/ScanByConfigurationKey, ScanNext and ScanEnd. It stays open
    ''' across the whole load loop.
    ''' </summary>
    Private xConfigurationsSelect4 As IDataReader
    ''' <summary>
    ''' Statement mode of the current row. CheckOptimisticConcurrencyXconfigurations uses it to
    ''' decide whether to check, and the Updating event reports it.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode3 As StatementType
    ''' <summary>
    ''' Values the row held when it was loaded, compared with the database before a write. Added
    ''' rows use their current values instead.
    ''' </summary>
    Private m__ConfigurationValueOriginal As Object
    Private m__ConfigurationPCOriginal As Object

    ''' <summary>
    ''' Must run before any connection is taken, because Cleanup disposes the DataStore that the
    ''' previous call created. Each public operation builds a fresh one here.
    ''' </summary>
    Private Sub InitializeMembers()
        Me.xConfigurationsSet = New xConfigurationsDataSet
        Initialize()
        Me.dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter ignores its value, so the getter always returns Passthrough. MissingSchemaAction
    ''' below behaves the same way with Ignore.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property
    ''' <summary>
    ''' A new empty collection is returned on every read, so mappings added by a caller are not kept
    ''' and have no effect on Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property
    ''' <summary>
    ''' Reads no schema from the database. It returns the tables already present in the data set, in
    ''' their current order; an empty data set gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dta(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dta, 0)
        Return dta
    End Function
    ''' <summary>
    ''' Both record overloads read only the ConfigurationKey column. A DBNull there makes CStr throw
    ''' before any database work.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xConfigurationsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Me.Fill(dataSet, CStr(dataRecord.Item("ConfigurationKey")))
    End Function
    Public Overridable Function Fill(ByVal dataSet As xConfigurationsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Me.Fill(dataSet, CStr(dataRecord.Item("ConfigurationKey")))
    End Function

    ''' <summary>
    ''' Unlike FillByConfigurationKey, a missing key throws NotFoundException here rather than
    ''' returning False. The return value is 0 in every case.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Integer Implements IxConfigurationsDataAdapter.Fill
        If FillByConfigurationKey(dataSet, configurationKey) Then
        Else
            Throw New xConfigurationsDataAdapter.xConfigurationsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xConfigurations")))
        End If
        Return 0
    End Function
    Public Overridable Function Fill(ByVal dataSet As xConfigurationsDataSet) As Integer Implements IxConfigurationsDataAdapter.Fill
        ' Once the parameter from GetFillParameters has a Value, Fill loads only the key held in the first
        ' parameter's Value instead of the whole table.
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            Me.Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Try
                ' Reset happens inside the Try, so Cleanup still disposes the new DataStore if
                ' opening the connection fails.
                Me.InitializeMembers()
                Me.connDefault = dsDefault.GetReadWriteConnection(Transaction)
                Me.xConfigurationsSet = dataSet
                ' A startRow of 0 and a maxRows of -1 load every row, with no TOP or paging
                ' clause.
                Me.LoadChildXconfigurations(0, -1)
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return 0
    End Function
    Public Overridable Function FillByConfigurationKey(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Boolean Implements IxConfigurationsDataAdapter.FillByConfigurationKey
        ' The key is placed in a detached new row, which ScanByConfigurationKey reads as its
        ' parameter. The row is added to the table only if the scan finds a match.
        Me.InitializeMembers()
        Try
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)
        Me.xConfigurationsSet = dataSet
        rowxConfigurations = Me.xConfigurationsSet.xConfigurations.NewxConfigurationsRow
        rowxConfigurations.ConfigurationKey = configurationKey
            Me.LoadByConfigurationKey(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        ' RcdFound3 is read after Cleanup, which disposes only the DataStore, so the flag from the
        ' scan is still valid.
        If Me.RcdFound3 = 0 Then
            Return False
        End If
        Return True
    End Function
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill, IxConfigurationsDataAdapter.Fill
        ' A typed set is filled directly. Any other DataSet is filled through a temporary typed
        ' set whose tables are then merged into it.
        Me.xConfigurationsSet = TryCast(dataSet, xConfigurationsDataSet)
        If Not Me.xConfigurationsSet Is Nothing Then
            Return Me.Fill(Me.xConfigurationsSet)
        End If
        Me.xConfigurationsSet = New xConfigurationsDataSet
        Fill(Me.xConfigurationsSet)
        dataSet.Merge(Me.xConfigurationsSet)
        Return 0

    End Function
    ''' <summary>
    ''' Pages through the table by key order. For example, startRow 20 and maxRows 10 produce rows
    ''' 21 to 30. A maxRows of -1 returns everything from the start.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxConfigurationsDataAdapter.FillPage
        Me.InitializeMembers()
        Try
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Transaction)
        Me.xConfigurationsSet = dataSet
            Me.LoadChildXconfigurations(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function
    Public Overridable Function GetRecordCount() As Integer Implements IxConfigurationsDataAdapter.GetRecordCount
        Dim returnRecordCount As Integer
        Try
            InitializeMembers()
            returnRecordCount = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return returnRecordCount
    End Function
    Private Function GetInternalRecordCount() As Integer
        Me.connDefault = dsDefault.GetReadWriteConnection(Transaction)
        ' NOLOCK reads without waiting on writers, so uncommitted rows from other transactions can
        ' be counted.
        Me.cmxConfigurationsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xConfigurations] WITH (NOLOCK) ", False)
        Me.xConfigurationsSelect1 = cmxConfigurationsSelect1.FetchData

        ' A null count is treated as zero.
        If xConfigurationsSelect1.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = xConfigurationsSelect1.GetInt32(0)
        End If

        Me.xConfigurationsSelect1.Close()
        Return Me.recordCount
    End Function

    ''' <summary>
    ''' Created once and cached. Setting Value on the returned parameter makes Fill(dataSet) load
    ''' only that key and throw if the key is absent.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim ConfigurationKeyParameter As DbParameter
            Dim factory As System.Data.Common.DbProviderFactory
            factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            ConfigurationKeyParameter = factory.CreateParameter()
            ConfigurationKeyParameter.ParameterName = "ConfigurationKey"
            ConfigurationKeyParameter.DbType = DbType.AnsiString
            Me.fillDataParameters = New DbParameter() {ConfigurationKeyParameter}
        End If
        Return Me.fillDataParameters
    End Function
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxConfigurationsDataAdapter.Update
        ' A data set of another type makes CType throw before any setup. Nothing passes through as
        ' Nothing and ends in the ArgumentException below.
        Dim updateSet As xConfigurationsDataSet = CType(dataSet, xConfigurationsDataSet)
        InitializeMembers()
        Me.xConfigurationsSet = updateSet
        Me.connDefault = dsDefault.GetReadWriteConnection(Transaction)
        If Not Me.xConfigurationsSet Is Nothing Then
            Try
                Me.connDefault.BeginTransaction()
                ' The loop variable is the shared field, so every helper called in the body works
                ' on the current row without taking parameters.
                For Each Me.rowxConfigurations In Me.xConfigurationsSet.xConfigurations
                    ' Only rows with pending changes are written. Unchanged rows cause no database
                    ' work.
                    If Helpers.IsRowChanged(rowxConfigurations) Then
                        Me.ReadRowXconfigurations()
                        If rowxConfigurations.RowState = DataRowState.Added Then
                            Me.InsertXconfigurations()
                        Else
                            ' For a row that is not Added, _Gxremove, set by
                            ' ReadRowXconfigurations, separates deleted rows from modified ones.
                            If Me._Gxremove Then
                                Me.Delete()
                            Else
                                Me.UpdateXconfigurations()
                            End If
                        End If
                    End If
                Next
                ' Row states are accepted only after the commit, so a failed commit leaves
                ' them pending.
                Me.connDefault.Commit()
                dataSet.AcceptChanges()
            Catch te As System.Exception
                ' Any failure, including a concurrency or duplicate-key exception from a single
                ' row, rolls back every row written so far in this call.
                Me.connDefault.Rollback()
                Throw te
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Adds the current row to the typed table. The load loop must create a new current row right
    ''' after this, or the next record would overwrite the one just added.
    ''' </summary>
    Private Sub LoadRowXconfigurations()
        AddRowXconfigurations()
    End Sub
    Private Sub ReadRowXconfigurations()
        ' The mode is derived from the row state before the row may be replaced by a copy below.
        Me.Gx_mode = Mode.FromRowState(rowxConfigurations.RowState)
        If rowxConfigurations.RowState <> DataRowState.Added Then
            ' The Original version holds the values as last loaded or accepted. These are the
            ' values the concurrency check compares against the database.
            Me.m__ConfigurationValueOriginal = rowxConfigurations("ConfigurationValue", DataRowVersion.Original)
            Me.m__ConfigurationPCOriginal = rowxConfigurations("ConfigurationPC", DataRowVersion.Original)
        Else
            ' An Added row has no Original version, so its current values are stored. They are
            ' never compared, because inserts skip the check.
            Me.m__ConfigurationValueOriginal = rowxConfigurations("ConfigurationValue")
            Me.m__ConfigurationPCOriginal = rowxConfigurations("ConfigurationPC")
        End If
        Me._Gxremove = rowxConfigurations.RowState = DataRowState.Deleted
        If Me._Gxremove Then
            ' A deleted row's current values cannot be read, so the current row becomes a copy
            ' built from its original values. The key and columns used by Delete come from that
            ' copy.
            rowxConfigurations = CType(DataSetUtil.CloneOriginalDataRow(rowxConfigurations), xConfigurationsDataSet.xConfigurationsRow)
        End If

    End Sub
    ''' <summary>
    ''' Reads one key with NOLOCK into the current row and sets RcdFound3 to 1 or 0. The mode is
    ''' saved and restored, so it is the same after the call.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmdGetByPrimaryKey As ReadWriteCommand
        Dim dr1 As IDataReader
        cmdGetByPrimaryKey = connDefault.GetCommand("SELECT [ConfigurationKey], [ConfigurationValue], [ConfigurationPC] FROM [xConfigurations] WITH (NOLOCK) WHERE [ConfigurationKey] = @ConfigurationKey ", False)
        ' Parameters are added only to a command that has none, so a command that GetCommand
        ' returns with parameters already set does not get a second set.
        If cmdGetByPrimaryKey.IDbCommand.Parameters.Count = 0 Then
            cmdGetByPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationKey", DbType.AnsiString, 50))
        End If
        cmdGetByPrimaryKey.SetParameter(0, rowxConfigurations("ConfigurationKey"))
        dr1 = cmdGetByPrimaryKey.FetchData
        If cmdGetByPrimaryKey.HasMoreRows Then
            Me.RcdFound3 = 1
            ' The key is written back from the database as well as the two data columns.
            rowxConfigurations("ConfigurationKey") = dsDefault.Db.GetString(dr1, 0)
            rowxConfigurations("ConfigurationValue") = dsDefault.Db.GetString(dr1, 1)
            rowxConfigurations("ConfigurationPC") = dsDefault.Db.GetString(dr1, 2)
            sMode3 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode3
        Else
            Me.RcdFound3 = 0
        End If
        dr1.Close()

    End Sub
    ''' <summary>
    ''' Insert skips this check. For update and delete it reads the stored row with UPDLOCK, so no
    ''' other transaction can change it between this check and the write that follows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyXconfigurations()
        Dim dr3 As IDataReader
        If Gx_mode <> StatementType.Insert Then
            Dim cmdGetOptimisticConcurenceByPrimaryKey As ReadWriteCommand
            cmdGetOptimisticConcurenceByPrimaryKey = connDefault.GetCommand("SELECT [ConfigurationKey], [ConfigurationValue], [ConfigurationPC] FROM [xConfigurations] WITH (UPDLOCK) WHERE [ConfigurationKey] = @ConfigurationKey ", False)
            If cmdGetOptimisticConcurenceByPrimaryKey.IDbCommand.Parameters.Count = 0 Then
                cmdGetOptimisticConcurenceByPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationKey", DbType.AnsiString, 50))
            End If
            cmdGetOptimisticConcurenceByPrimaryKey.SetParameter(0, rowxConfigurations("ConfigurationKey"))
            dr3 = cmdGetOptimisticConcurenceByPrimaryKey.FetchData
            ' A lock held elsewhere surfaces as DataLockedException instead of a wait.
            If cmdGetOptimisticConcurenceByPrimaryKey.Locked Then
                dr3.Close()
                Throw New xConfigurationsDataAdapter.xConfigurationsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xConfigurations")))
            End If
            ' A row that is gone, or whose value or PC differs from the original, raises
            ' DataChangedException. The key is not compared because it is the WHERE condition.
            If Not cmdGetOptimisticConcurenceByPrimaryKey.HasMoreRows OrElse Not StringUtil.ObjectStringEquals(Me.m__ConfigurationValueOriginal, dsDefault.Db.GetString(dr3, 1)) OrElse Not StringUtil.ObjectStringEquals(Me.m__ConfigurationPCOriginal, dsDefault.Db.GetString(dr3, 2)) Then
                dr3.Close()
                Throw New xConfigurationsDataAdapter.xConfigurationsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xConfigurations")))
            End If
            dr3.Close()

        End If
    End Sub

    Private Sub InsertXconfigurations()
        ' For an Added row this check returns at once, as long as the mode is Insert.
        CheckOptimisticConcurrencyXconfigurations()
        ' The Updating event fires before the INSERT runs, so handlers see the row while it is not
        ' yet in the database.
        AfterConfirmXconfigurations()
        Dim cmdInsert As ReadWriteCommand
        cmdInsert = connDefault.GetCommand("INSERT INTO [xConfigurations] ([ConfigurationKey], [ConfigurationValue], [ConfigurationPC]) VALUES (@ConfigurationKey, @ConfigurationValue, @ConfigurationPC)", False)
        If cmdInsert.IDbCommand.Parameters.Count = 0 Then
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationKey", DbType.AnsiString, 50))
            ' The value column is sized 250, and the key and PC columns 50.
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationValue", DbType.AnsiString, 250))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationPC", DbType.AnsiString, 50))
        End If
        ' With Duplicate in the error mask, a key collision is reported through DupKey instead of
        ' failing execution, and is then raised as DuplicateKeyException.
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or ErrorMask.Duplicate
        cmdInsert.SetParameter(0, rowxConfigurations("ConfigurationKey"))
        cmdInsert.SetParameter(1, rowxConfigurations("ConfigurationValue"))
        cmdInsert.SetParameter(2, rowxConfigurations("ConfigurationPC"))
        cmdInsert.ExecuteStmt()
        If cmdInsert.DupKey Then
            Throw New xConfigurationsDataAdapter.xConfigurationsDuplicateKeyException(resourceManager.GetString("noupdate"))
        End If
        ' Updated fires after each successful statement but before the transaction commits, so a
        ' later row's failure can still roll this one back.
        OnxConfigurationsUpdated(New xConfigurationsDataAdapter.xConfigurationsEventArgs(rowxConfigurations, StatementType.Insert))
        EndLevelXconfigurations()
    End Sub

    Private Sub UpdateXconfigurations()
        CheckOptimisticConcurrencyXconfigurations()
        AfterConfirmXconfigurations()
        Dim cmdUpdate As ReadWriteCommand
        ' The key is the WHERE condition and is never updated, so changing a loaded row's key
        ' writes to the row whose key matches the new value.
        cmdUpdate = connDefault.GetCommand("UPDATE [xConfigurations] SET [ConfigurationValue]=@ConfigurationValue, [ConfigurationPC]=@ConfigurationPC  WHERE [ConfigurationKey] = @ConfigurationKey", False)
        If cmdUpdate.IDbCommand.Parameters.Count = 0 Then
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationValue", DbType.AnsiString, 250))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationPC", DbType.AnsiString, 50))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationKey", DbType.AnsiString, 50))
        End If
        cmdUpdate.SetParameter(0, rowxConfigurations("ConfigurationValue"))
        cmdUpdate.SetParameter(1, rowxConfigurations("ConfigurationPC"))
        cmdUpdate.SetParameter(2, rowxConfigurations("ConfigurationKey"))
        cmdUpdate.ExecuteStmt()
        OnxConfigurationsUpdated(New xConfigurationsDataAdapter.xConfigurationsEventArgs(rowxConfigurations, StatementType.Update))
        EndLevelXconfigurations()
    End Sub

    Private Sub Delete()
        Dim cmdDelete As ReadWriteCommand
        ' The mode is set explicitly so the concurrency check runs and the Updating event reports
        ' Delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyXconfigurations()
        AfterConfirmXconfigurations()
        cmdDelete = connDefault.GetCommand("DELETE FROM [xConfigurations]  WHERE [ConfigurationKey] = @ConfigurationKey", False)
        If cmdDelete.IDbCommand.Parameters.Count = 0 Then
            cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationKey", DbType.AnsiString, 50))
        End If
        ' A missing row has already made the concurrency check above throw DataChangedException,
        ' so the DELETE runs only for a row that was just confirmed under lock.
        cmdDelete.ErrorMask = cmdDelete.ErrorMask Or ErrorMask.Notfound
        cmdDelete.SetParameter(0, rowxConfigurations("ConfigurationKey"))
        cmdDelete.ExecuteStmt()
        OnxConfigurationsUpdated(New xConfigurationsDataAdapter.xConfigurationsEventArgs(rowxConfigurations, StatementType.Delete))
        rowxConfigurations.Delete()
        sMode3 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelXconfigurations()
        Gx_mode = sMode3
    End Sub

    Private Sub EndLevelXconfigurations()
        Me.IsModified = 0
    End Sub
    ''' <summary>
    ''' Key lookup. It uses the same three query shapes as ScanStartXconfigurations, with the key
    ''' condition added before the ordering or row numbering.
    ''' </summary>
    Private Sub ScanByConfigurationKey(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = " WHERE TM1.[ConfigurationKey] = @ConfigurationKey"

        ' A negative maxRows means no limit. A maxRows of 0 with startRow 0 gives TOP 0 and loads
        ' nothing.
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString3 & "  FROM [xConfigurations] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ConfigurationKey]"
            Else
                ' ROW_NUMBER pages by key order with 1-based numbers. For example, startRow 5 and
                ' maxRows 5 give BETWEEN 6 AND 10.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString3 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ConfigurationKey] ) AS DK_PAGENUM   FROM [xConfigurations] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString3 & " FROM [xConfigurations] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ConfigurationKey] "
        End If
        cmxConfigurationsSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmxConfigurationsSelect4.IDbCommand.Parameters.Count = 0 Then
            cmxConfigurationsSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConfigurationKey", DbType.AnsiString, 50))
        End If
        cmxConfigurationsSelect4.SetParameter(0, rowxConfigurations("ConfigurationKey"))
        xConfigurationsSelect4 = cmxConfigurationsSelect4.FetchData

        ' The flag is cleared, and ScanLoad sets it again only if the reader is on a row.
        Me.RcdFound3 = 0
        ScanLoadXconfigurations()
        LoadDataXconfigurations(maxRows)

    End Sub
    ''' <summary>
    ''' Full-table scan. The WHERE string is empty, so the same query text serves both paging and
    ''' the plain listing.
    ''' </summary>
    Private Sub ScanStartXconfigurations(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString3 & "  FROM [xConfigurations] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ConfigurationKey]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString3 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ConfigurationKey] ) AS DK_PAGENUM   FROM [xConfigurations] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString3 & " FROM [xConfigurations] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ConfigurationKey] "
        End If
        cmxConfigurationsSelect4 = connDefault.GetCommand(scmdbuf, False)
        xConfigurationsSelect4 = cmxConfigurationsSelect4.FetchData
        Me.RcdFound3 = 0
        ScanLoadXconfigurations()
        LoadDataXconfigurations(maxRows)

    End Sub
    Private Sub ScanNextXconfigurations()

        ' The command's HasMoreRows is updated by hand from Read, because ScanLoad tests the
        ' command and not the reader.
        cmxConfigurationsSelect4.HasMoreRows = xConfigurationsSelect4.Read()

        Me.RcdFound3 = 0
        ScanLoadXconfigurations()

    End Sub
    ''' <summary>
    ''' Copies the reader's current record into the current row when one is available. The mode is
    ''' forced to Select, which marks the row as loaded and not written.
    ''' </summary>
    Private Sub ScanLoadXconfigurations()

        Me.Gx_mode = StatementType.Select
        If cmxConfigurationsSelect4.HasMoreRows Then
            Me.RcdFound3 = 1
            rowxConfigurations("ConfigurationKey") = dsDefault.Db.GetString(xConfigurationsSelect4, 0)
            rowxConfigurations("ConfigurationValue") = dsDefault.Db.GetString(xConfigurationsSelect4, 1)
            rowxConfigurations("ConfigurationPC") = dsDefault.Db.GetString(xConfigurationsSelect4, 2)
        End If

    End Sub
    Private Sub ScanEndXconfigurations()
        xConfigurationsSelect4.Close()
    End Sub

    Private Sub AfterConfirmXconfigurations()
        OnxConfigurationsUpdating(New xConfigurationsDataAdapter.xConfigurationsEventArgs(rowxConfigurations, Me.Gx_mode))
    End Sub

    Private Sub CreateNewRowXconfigurations()
        rowxConfigurations = Me.xConfigurationsSet.xConfigurations.NewxConfigurationsRow
    End Sub
    ''' <summary>
    ''' A detached current row must exist before the scan writes into it. BeginLoadData and
    ''' EndLoadData surround the adds so they are not checked row by row.
    ''' </summary>
    Private Sub LoadChildXconfigurations(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowXconfigurations()
        Dim enforceConstraints As Boolean
        enforceConstraints = xConfigurationsSet.EnforceConstraints
        Me.xConfigurationsSet.xConfigurations.BeginLoadData()
        ScanStartXconfigurations(startRow, maxRows)
        Me.xConfigurationsSet.xConfigurations.EndLoadData()
        ' Restores the data set's EnforceConstraints as it was before the load.
        Me.xConfigurationsSet.EnforceConstraints = enforceConstraints
    End Sub
    ''' <summary>
    ''' Adds rows until the reader runs out or count reaches maxRows. With maxRows -1 the count
    ''' never matches, so every row is loaded. With 3 rows and maxRows 2, two rows are added, and
    ''' the new row made after the second add is left detached.
    ''' </summary>
    Private Sub LoadDataXconfigurations(ByVal maxRows As Integer)
        Dim count As Integer
        count = 0
        If Me.RcdFound3 <> 0 Then
            ' Reloads the first record, which the Scan method already copied, into the current
            ' row.
            ScanLoadXconfigurations()
            Do While Me.RcdFound3 <> 0 AndAlso count <> maxRows
                count = count + 1
                LoadRowXconfigurations()
                CreateNewRowXconfigurations()
                ScanNextXconfigurations()
            Loop
        End If
        If count > 0 Then
            Me.RcdFound3 = 1
        End If
        ScanEndXconfigurations()
        ' After the load the current row points at the last row in the table, which is not always
        ' a row from this scan.
        If xConfigurationsSet.xConfigurations.Count > 0 Then
            rowxConfigurations = xConfigurationsSet.xConfigurations(xConfigurationsSet.xConfigurations.Count - 1)
        End If

    End Sub
    Private Sub LoadByConfigurationKey(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean

        enforceConstraints = xConfigurationsSet.EnforceConstraints
        Me.xConfigurationsSet.xConfigurations.BeginLoadData()
        ScanByConfigurationKey(startRow, maxRows)
        Me.xConfigurationsSet.xConfigurations.EndLoadData()
        Me.xConfigurationsSet.EnforceConstraints = enforceConstraints
        ' As after a full load, the current row becomes the table's last row whether or not the
        ' key was found.
        If xConfigurationsSet.xConfigurations.Count > 0 Then
            rowxConfigurations = xConfigurationsSet.xConfigurations(xConfigurationsSet.xConfigurations.Count - 1)
        End If

    End Sub


    Private Sub AddRowXconfigurations()
        xConfigurationsSet.xConfigurations.AddxConfigurationsRow(rowxConfigurations)

    End Sub

    Private Sub OnxConfigurationsUpdated(ByVal e As xConfigurationsEventArgs)
        RaiseEvent xConfigurationsUpdated(Me, e)
    End Sub
    Private Sub OnxConfigurationsUpdating(ByVal e As xConfigurationsEventArgs)
        RaiseEvent xConfigurationsUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Releases the DataStore created by InitializeMembers. Every public operation reaches this in
    ''' a Finally block, or in Update's null branch.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    Private Sub Initialize()
        resourceManager = DeKlarit.Utils.ResourceManager.Instance()
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound3 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Fresh objects replace any originals left from a previous row, so no stale values carry
        ' into the next operation.
        m__ConfigurationValueOriginal = New Object
        m__ConfigurationPCOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' When no transaction was assigned, or the one held has ended, the one stored in the
        ' thread's named data slot is used, so work started elsewhere on the same thread joins
        ' that transaction.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
    End Sub

    ''' <summary>
    ''' Passed to both the Updating and Updated events. It carries the row being written and the
    ''' statement type. Row is writable, so a handler can replace the instance that the args hold.
    ''' </summary>
    Public Class xConfigurationsEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As xConfigurationsDataSet.xConfigurationsRow

        Public Sub New(ByVal row As xConfigurationsDataSet.xConfigurationsRow, ByVal statementType As StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        'Get the type of statement that was executed
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As xConfigurationsDataSet.xConfigurationsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As xConfigurationsDataSet.xConfigurationsRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Raised by Fill when a requested key is not in the table. The constructor taking
    ''' SerializationInfo lets the exception be deserialized like its base.
    ''' </summary>
    <Serializable()> Public Class xConfigurationsNotFoundException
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
    ''' Raised when the update-lock read finds the row locked by another transaction.
    ''' </summary>
    <Serializable()> Public Class xConfigurationsDataLockedException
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
    ''' Raised when the stored row is gone or its value or PC no longer matches the originals.
    ''' </summary>
    <Serializable()> Public Class xConfigurationsDataChangedException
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
    ''' Raised when an insert hits an existing key.
    ''' </summary>
    <Serializable()> Public Class xConfigurationsDuplicateKeyException
        Inherits DuplicateKeyException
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
    ''' Signature of both xConfigurationsUpdating and xConfigurationsUpdated. The sender is the
    ''' adapter raising the event.
    ''' </summary>
    Public Delegate Sub xConfigurationsUpdateEventHandler(ByVal sender As Object, ByVal e As xConfigurationsDataAdapter.xConfigurationsEventArgs)
End Class
