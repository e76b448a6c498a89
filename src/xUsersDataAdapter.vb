Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.Common
Imports System.Globalization

''' <summary>
''' Adapter that moves rows between the xUsers SQL table and an xUsersDataSet. Every public fill,
''' count or update call first runs InitializeMembers, which creates a fresh DataStore. It then ends
''' with Cleanup, which disposes that store. Between those two calls, the private helpers share
''' state through fields, above all rowxUsers, the current row that each scan or write step reads or
''' fills.
''' </summary>
Public Class xUsersDataAdapter
Implements System.Data.IDataAdapter, IxUsersDataAdapter

''' <summary>
''' Dataset the current call works on. InitializeMembers replaces it with an empty set, so each
''' public method assigns the caller's set after InitializeMembers, never before.
''' </summary>
Private xUsersSet As xUsersDataSet
''' <summary>
''' Passed to GetReadWriteConnection on every call. Initialize overwrites it with the thread's
''' named-slot transaction whenever it is Nothing or its Connection is Nothing.
''' </summary>
Private daCurrentTransaction As System.Data.IDbTransaction

    ''' <summary>Gets or sets the transaction used by this DataAdapter.</summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
           Return daCurrentTransaction
        End Get
        Set (ByVal Value As System.Data.IDbTransaction)
           daCurrentTransaction = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Fixed at Passthrough; the setter discards the value, so callers cannot change mapping
    ''' behaviour.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set
            '.. do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Fixed at Ignore; assignments are discarded, just as for MissingMappingAction.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set
            '.. do nothing
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is built on every read, so a mapping added through one read is not
    ''' visible to the next.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim reval As New System.Data.Common.DataTableMappingCollection
            Return reval
        End Get
    End Property
''' <summary>
''' Shared current row: scans write column values into it, LoadRowXusers adds it to the table, and
''' the insert, update and delete steps read their parameters from it.
''' </summary>
Private rowxUsers As xUsersDataSet.xUsersRow
''' <summary>
''' Built lazily by GetFillParameters. Once its first entry has a non-null Value, Fill(dataSet)
''' loads just that UserID instead of the whole table.
''' </summary>
Private fillDataParameters As DbParameter()
    
    ''' <summary>
    ''' Adds no schema; it only copies the tables already in dataSet into an array of length
    ''' Tables.Count. With zero tables the bound is -1, which yields an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        '.. do nothing
        Dim reval(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(reval, 0)
        Return reval
    End Function
    
    ''' <summary>
    ''' Both record overloads read the UserID column, convert it with CLng and delegate to Fill by
    ''' key. A DBNull value makes CLng throw InvalidCastException before any query runs.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xUsersDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("UserID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As xUsersDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("UserID")))
    End Function

    ''' <summary>
    ''' Always returns 0. When FillByUserID reports no row, it throws xUsersNotFoundException with a
    ''' message formatted from resource strings.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Integer Implements IxUsersDataAdapter.Fill
        If Not FillByUserID(dataSet, userID) Then
             Throw New xUsersNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers")))
        End If
        Return 0
    End Function
    
    ''' <summary>This method fills the DataSet dataSet with the xUsers table data.</summary>
    ''' <param name="dataSet">DataSet to fill.</param>
    ''' <return>Returns the number of rows resulting from this DataAdapter fill command.</return>
    Public Overridable Function Fill(ByVal dataSet As xUsersDataSet) As Integer Implements IxUsersDataAdapter.Fill
        ' Example: a parameter Value of 42 gives the text "42", which Long.Parse turns into 42, so
        ' the call becomes Fill(dataSet, 42) and throws if that user does not exist. Any other
        ' state loads the whole table.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
           Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                ' Must follow InitializeMembers, which is what creates dsDefault.
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Replaces the empty set that InitializeMembers just assigned, so scanned rows
                ' land in the caller's set.
                xUsersSet = dataSet
                ' startRow 0 with maxRows -1 selects the unrestricted query in ScanStartXusers.
                ' The loop in LoadDataXusers never reaches a count of -1, so it reads until the
                ' reader is exhausted.
                LoadChildXusers(0, -1)
                ' Marks the loaded rows Unchanged. Left as Added, a later Update would send each
                ' one through InsertXusers again.
                dataSet.AcceptChanges()
            Finally
                ' Disposes the DataStore even when the load throws.
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>This version of Fill returns a boolean to inform whether the data has been found or not.</summary>
    ''' <return>Returns True if data were found; otherwise, False.</return>
    Public Overridable Function FillByUserID(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Boolean Implements IxUsersDataAdapter.FillByUserID
        ' RcdFound17 is a field, so it still holds the scan result after Cleanup in the Finally
        ' block and can decide the return value there.
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xUsersSet = dataSet
        ' NewxUsersRow builds a row that is not yet in the table. Here it only carries the key
        ' that ScanByUserID binds as @UserID; scanned values are then written over it.
        rowxUsers = xUsersSet.xUsers.NewxUsersRow
        rowxUsers.UserID = userID
            LoadByUserID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataXusers sets RcdFound17 to 1 when at least one row was added, and leaves 0 when
        ' the query returned nothing.
        If RcdFound17 = 0 Then
            Return False
        End If
        Return True
    End Function
    
    
    ''' <summary>
    ''' Appends every user with the given PrivilegeID to dataSet.xUsers. It always returns 0, not
    ''' the number of rows.
    ''' </summary>
    Public Overridable Function FillByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long) As Integer Implements IxUsersDataAdapter.FillByPrivilegeID
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xUsersSet = dataSet
        rowxUsers = xUsersSet.xUsers.NewxUsersRow
        ' The detached row carries the filter value that ScanByPrivilegeID reads back as
        ' @PrivilegeID.
        rowxUsers.PrivilegeID = privilegeID
            LoadByPrivilegeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    
    

    ''' <summary>
    ''' Example: startRow 10, maxRows 5 asks ScanByPrivilegeID for row numbers 11 through 15 of the
    ''' matching users, ordered by UserID. It returns 0 whatever is loaded.
    ''' </summary>
    Public Overridable Function FillPageByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxUsersDataAdapter.FillPageByPrivilegeID
        
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xUsersSet = dataSet
        rowxUsers = xUsersSet.xUsers.NewxUsersRow
        rowxUsers.PrivilegeID = privilegeID
            LoadByPrivilegeID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    
    ''' <summary>
    ''' InitializeMembers sits inside the Try, so Cleanup runs even if building the store fails.
    ''' </summary>
    Public Overridable Function GetRecordCountByPrivilegeID(ByVal privilegeID As Long) As Integer Implements IxUsersDataAdapter.GetRecordCountByPrivilegeID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByPrivilegeID(privilegeID)
        Finally
            Cleanup()
        End Try
    End Function
    
    Private Function GetInternalRecordCountByPrivilegeID(ByVal privilegeID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK lets the count read uncommitted rows, so it can differ from what a later fill
        ' returns.
        cmxUsersSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xUsers] WITH (NOLOCK) WHERE [PrivilegeID] = @PrivilegeID ", false)
        ' The parameter is added only when the command has none yet, so a command that already
        ' carries @PrivilegeID does not get a second one.
        If (cmxUsersSelect1.IDbCommand.Parameters.Count = 0) Then
            cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", System.Data.DbType.Int64))
        End If
        cmxUsersSelect1.SetParameter(0, privilegeID)
        xUsersSelect1 = cmxUsersSelect1.FetchData()
        ' A null first column is reported as a count of 0.
        If xUsersSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
        recordCount = xUsersSelect1.GetInt32(0)
        End If
        xUsersSelect1.Close()
        Return recordCount
    End Function
    
    ''' <summary>This method fills a DataSet with xUsers table data.</summary>
    ''' <param name="dataSet">DataSet to fill. This DataSet may be a TypedDataSet or a standard DataSet.</param>
    ''' <remarks>This method is valid only if the DataSet being filled has a table with the same 
    ''' schema as this DataAdapter Select Command definition.</remarks>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxUsersDataAdapter.Fill
'
'   Added ability of filling an existing xUsers DataSet or a generic DataSet.
'
        xUsersSet = TryCast(dataSet, xUsersDataSet)
        ' A typed set is filled directly. Any other DataSet gets a temporary typed set filled and
        ' then merged in, so the caller's set receives the xUsers rows through Merge.
        If Not (xUsersSet Is Nothing) Then
             Return Fill(xUsersSet)
        Else
            xUsersSet = new xUsersDataSet
            Fill(xUsersSet)
            dataSet.Merge(xUsersSet)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Unfiltered paging. maxRows -1 loads all rows; a non-negative maxRows limits the load to the
    ''' window starting after startRow rows in UserID order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxUsersDataAdapter.FillPage
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xUsersSet = dataSet
            LoadChildXusers(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    
    ''' <summary>
    ''' Same pattern as GetRecordCountByPrivilegeID, without a filter.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IxUsersDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function
    
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Counts the whole table, under NOLOCK like the filtered count.
        cmxUsersSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [xUsers] WITH (NOLOCK) ", false)
        xUsersSelect2 = cmxUsersSelect2.FetchData()
        If xUsersSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
         recordCount = xUsersSelect2.GetInt32(0)
        End If
        xUsersSelect2.Close()
        Return recordCount
    End Function
    
    ''' <summary>Obtains an array with the parameters to be created with an ExecuteNonQuery method 
    ''' to update the primary key in the controlling command of this adapter.</summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The array is created once and then reused. Its single "UserID" Int64 parameter starts
        ' without a value; setting that value is what switches Fill(dataSet) to a single-user
        ' load.
        If fillDataParameters Is Nothing Then
            ' The SqlClient factory is resolved by invariant name through DbProviderFactories, so
            ' the provider must be registered in the configuration.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim dbParam As DbParameter
            dbParam = factory.CreateParameter
            dbParam.ParameterName = "UserID"
            dbParam.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {dbParam}
        End If
        Return fillDataParameters
    End Function
    
    ''' <summary>Updates the database with changes to the data in <paramref name="dataSet"/></summary>
    ''' <param name="dataSet">The DataSet containing the changes to save to the database.</param>
    ''' <remarks>This method is valid only if the DataSet being filled has a table with the same 
    ''' schema as this DataAdapter Insert, Update and Delete Command definition.</remarks>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxUsersDataAdapter.Update
'
'   Added ability of updating from a generic DataSet by verifying the type of dataSet.
'
        InitializeMembers()
        ' Only a typed xUsersDataSet is accepted. For any other set, Cleanup runs and an
        ' ArgumentException is thrown before a transaction is opened.
        xUsersSet = TryCast(dataSet, xUsersDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not (xUsersSet Is Nothing ) Then
            Try
                ' A single transaction spans all rows. An exception from any row, including one
                ' thrown by an event handler, rolls back every write made so far and is rethrown.
                connDefault.BeginTransaction
                ' Enumerating the typed table also yields rows in the Deleted state, which is how
                ' deletions reach the Delete branch.
                For Each xUsersRow As xUsersDataSet.xUsersRow In xUsersSet.xUsers
                    rowxUsers = xUsersRow
                    ' Unchanged rows are skipped, so only rows with pending edits cost a database
                    ' round trip.
                    If Deklarit.Data.Helpers.IsRowChanged(rowxUsers) Then
                        ReadRowXusers
                        ' Added rows are inserted. Among the rest, ReadRowXusers has set _Gxremove
                        ' only for Deleted rows; every other changed row is updated.
                        If rowxUsers.RowState = DataRowState.Added Then
                            InsertXusers
                        Else
                            If _Gxremove Then
                                Delete
                            Else
                                UpdateXusers
                            End If
                        End If
                    End If
                Next
                connDefault.Commit
                ' Runs only after Commit succeeds. A failed save therefore leaves the row states
                ' pending, and the same set can be submitted again.
                dataSet.AcceptChanges
            Catch e As Exception
                connDefault.Rollback
                Throw e
            Finally
                Cleanup
            End Try
        Else
            Cleanup
            Throw new ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function
    
    ''' <summary>
    ''' Appends the current scanned row to the table; called once per loop pass in LoadDataXusers.
    ''' </summary>
    Private Sub LoadRowXusers()
        AddRowXusers
    End Sub
    
    ''' <summary>
    ''' Snapshot of the row's values as first read. CheckOptimisticConcurrencyXusers compares these
    ''' with the database to detect edits made by others.
    ''' </summary>
    Private m__UserNameOriginal As Object
    Private m__UserPasswordOriginal As Object
    Private m__UserIsActiveOriginal As Object
    Private m__PrivilegeIDOriginal As Object
    Private Sub ReadRowXusers()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxUsers.RowState)

        ' An Added row has no Original version in ADO.NET, so its current values stand in as the
        ' snapshot. Every other state uses the Original version.
        If rowxUsers.RowState <> DataRowState.Added THEN
            m__UserNameOriginal = rowxUsers.Item("UserName", DataRowVersion.Original)
            m__UserPasswordOriginal = rowxUsers.Item("UserPassword", DataRowVersion.Original)
            m__UserIsActiveOriginal = rowxUsers.Item("UserIsActive", DataRowVersion.Original)
            m__PrivilegeIDOriginal = rowxUsers.Item("PrivilegeID", DataRowVersion.Original)
        Else
            m__UserNameOriginal = rowxUsers.Item("UserName")
            m__UserPasswordOriginal = rowxUsers.Item("UserPassword")
            m__UserIsActiveOriginal = rowxUsers.Item("UserIsActive")
            m__PrivilegeIDOriginal = rowxUsers.Item("PrivilegeID")
        End If
        ' A Deleted row's current values cannot be read. Replacing rowxUsers with a clone of its
        ' original version lets the delete steps still read UserID from it.
        _Gxremove = (rowxUsers.RowState = DataRowState.Deleted)
        If (_Gxremove) Then
            rowxUsers = DataSetUtil.CloneOriginalDataRow(rowxUsers)
        End If
    End Sub
    
    Private Sub CheckIntegrityErrorsXusers()
        Dim SL00022 As Deklarit.Data.ReadWriteCommand
        ' Runs only after a write reported a foreign-key error. It checks whether the row's
        ' PrivilegeID exists in xPrivileges, to decide which exception describes the failure.
        SL00022 = connDefault.GetCommand("SELECT [PrivilegeID] FROM [xPrivileges] WITH (NOLOCK) WHERE [PrivilegeID] = @PrivilegeID ", false)
        If (SL00022.IDbCommand.Parameters.Count = 0) Then
            SL00022.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", System.Data.DbType.Int64))
        End If
        SL00022.SetParameter(0, rowxUsers.Item("PrivilegeID"))
        Dim SL00023 As System.Data.IDataReader
        SL00023 = SL00022.FetchData()
        ' No matching privilege means PrivilegeID points nowhere, which produces the specific
        ' xPrivileges exception.
        If (Not SL00022.HasMoreRows) Then
            SL00023.Close()
            Throw New xPrivilegesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xPrivileges")))
        End If
        SL00023.Close()
        ' If the privilege does exist, the generic foreign-key exception is thrown, so this method
        ' always ends by throwing.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub
    
    ''' <summary>
    ''' Scratch slot used to save Gx_mode across a temporary change.
    ''' </summary>
    Private sMode17 As System.Data.StatementType
    ''' <summary>This method retrieves a specific row from the [xUsers] table.</summary>
    Private Sub GetByPrimaryKey()
        ' Reads one xUsers row by the UserID held in rowxUsers, copies its five columns into
        ' rowxUsers, and sets RcdFound17 to 1, or to 0 when no row matches.
        Dim GetByPrimaryKeydbcmd As Deklarit.Data.ReadWriteCommand
        'Get rows
        GetByPrimaryKeydbcmd = connDefault.GetCommand("SELECT [UserID], [UserName], [UserPassword], [UserIsActive], [PrivilegeID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", false)
        If (GetByPrimaryKeydbcmd.IDbCommand.Parameters.Count = 0) Then
            GetByPrimaryKeydbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
        End If
        GetByPrimaryKeydbcmd.SetParameter(0, rowxUsers.Item("UserID"))
        Dim GetByPrimaryKeydbreader As IDataReader
        GetByPrimaryKeydbreader = GetByPrimaryKeydbcmd.FetchData
        If GetByPrimaryKeydbcmd.HasMoreRows THEN
            RcdFound17 = 1
            rowxUsers.Item("UserID") = dsDefault.Db.GetInt64(GetByPrimaryKeydbreader, 0)
            rowxUsers.Item("UserName") = dsDefault.Db.GetString(GetByPrimaryKeydbreader, 1)
            rowxUsers.Item("UserPassword") = dsDefault.Db.GetString(GetByPrimaryKeydbreader, 2)
            rowxUsers.Item("UserIsActive") = dsDefault.Db.GetBoolean(GetByPrimaryKeydbreader, 3)
            rowxUsers.Item("PrivilegeID") = dsDefault.Db.GetInt64(GetByPrimaryKeydbreader, 4)
            sMode17 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode17
        ELSE
            RcdFound17 = 0
        END IF
        GetByPrimaryKeydbreader.Close()
    End Sub
    
    
    Private Sub CheckOptimisticConcurrencyXusers()
        ' Inserts have no earlier database version to compare against, so the check applies only
        ' to update and delete.
        If (Gx_mode <> StatementType.Insert) Then
            Dim SL00025 As Deklarit.Data.ReadWriteCommand
            ' UPDLOCK inside the Update transaction keeps the row locked against competing writers
            ' from this check until Commit or Rollback.
            SL00025 = connDefault.GetCommand("SELECT [UserID], [UserName], [UserPassword], [UserIsActive], [PrivilegeID] FROM [xUsers] WITH (UPDLOCK) WHERE [UserID] = @UserID ", false)
            If (SL00025.IDbCommand.Parameters.Count = 0) Then
                SL00025.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
            End If
            SL00025.SetParameter(0, rowxUsers.Item("UserID"))
            Dim SL00026 As System.Data.IDataReader
            SL00026 = SL00025.FetchData()
            ' A row already locked elsewhere makes the save fail with xUsersDataLockedException
            ' instead of waiting on it.
            If SL00025.Locked Then
                SL00026.Close()
                Throw New xUsersDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xUsers")))
            End If
            If (SL00025.HasMoreRows) Then
                ' Passes only when the row still exists and all four non-key columns equal the
                ' snapshot. Example: the snapshot holds UserName "a" but the database now holds
                ' "b"; the test fails, xUsersDataChangedException is thrown, and the whole Update
                ' rolls back.
                If (StringUtil.ObjectStringEquals(m__UserNameOriginal, dsDefault.Db.GetString(SL00026, 1)) AndAlso StringUtil.ObjectStringEquals(m__UserPasswordOriginal, dsDefault.Db.GetString(SL00026, 2)) AndAlso m__UserIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(SL00026, 3)) AndAlso (m__PrivilegeIDOriginal.Equals(dsDefault.Db.GetInt64(SL00026, 4)))) Then
                    SL00026.Close()
                    Exit Sub
                End If
            End If
            SL00026.Close()
            Throw New xUsersDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xUsers")))
        End If
    End Sub
    
    ''' <summary>
    ''' This method inserts a new row into the [xUsers] table.
    ''' </summary>
    Private Sub InsertXusers()
        ' Gx_mode comes from the row's state, so for an Added row this check does not compare
        ' anything.
        CheckOptimisticConcurrencyXusers
        ' Raises xUsersUpdating before any parameter is bound. A handler that edits rowxUsers
        ' therefore changes the values that get inserted.
        AfterConfirmXusers
        'Insert record
        
        Dim InsertXusersdbcmd As Deklarit.Data.ReadWriteCommand
        ' UserID is left out so the database generates it. SCOPE_IDENTITY returns the generated
        ' value as a decimal, hence the GetDecimal read and Convert.ToInt64 below.
        InsertXusersdbcmd = connDefault.GetCommand("INSERT INTO [xUsers] ([UserName], [UserPassword], [UserIsActive], [PrivilegeID]) VALUES (@UserName, @UserPassword, @UserIsActive, @PrivilegeID); SELECT SCOPE_IDENTITY()", false)
        If (InsertXusersdbcmd.IDbCommand.Parameters.Count = 0) Then
            ' SetParameter addresses parameters by position, so values must be set in the same
            ' order the parameters are added here.
            InsertXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserName", System.Data.DbType.AnsiString, 50))
            InsertXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserPassword", System.Data.DbType.AnsiString, 50))
            InsertXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserIsActive", System.Data.DbType.Boolean))
            InsertXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", System.Data.DbType.Int64))
        End If
        ' Both error kinds are added to ErrorMask; after execution the code reads them from the
        ' ForeignKeyError and DupKey flags.
        InsertXusersdbcmd.ErrorMask = InsertXusersdbcmd.ErrorMask Or ErrorMask.ForeignKeyError
        InsertXusersdbcmd.ErrorMask = InsertXusersdbcmd.ErrorMask Or ErrorMask.DuplicateKeyError

        InsertXusersdbcmd.SetParameter(0, rowxUsers.Item("UserName"))
        InsertXusersdbcmd.SetParameter(1, rowxUsers.Item("UserPassword"))
        InsertXusersdbcmd.SetParameter(2, rowxUsers.Item("UserIsActive"))
        InsertXusersdbcmd.SetParameter(3, rowxUsers.Item("PrivilegeID"))
        
        Dim InsertXusersdbreader As IDataReader
        InsertXusersdbreader = InsertXusersdbcmd.FetchData
        ' The new key is read only when the insert succeeded. It is written into the caller's own
        ' row, which AcceptChanges in Update later keeps.
        If ((Not InsertXusersdbcmd.ForeignKeyError)) AndAlso ((Not InsertXusersdbcmd.DupKey)) Then
            rowxUsers.USERID = Convert.ToInt64(InsertXusersdbreader.GetDecimal(0))
        End If
        InsertXusersdbreader.Close()
        ' A PrivilegeID that is not in xPrivileges ends here in one of the two foreign-key
        ' exceptions.
        If (InsertXusersdbcmd.ForeignKeyError) Then
            CheckIntegrityErrorsXusers
        End If
        If (InsertXusersdbcmd.DupKey) Then
            Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("xUsers")))
        End If
        ' Raised inside the open transaction, so a later row's failure can still roll back an
        ' insert already reported here.
        OnxUsersUpdated(new xUsersEventArgs(rowxUsers, StatementType.Insert))

        'End Level
        EndLevelXusers
    End Sub
    
    
    ''' <summary>
    ''' This method updates a specific row in the [xUsers] table.
    ''' </summary>
    Private Sub UpdateXusers()
         CheckOptimisticConcurrencyXusers
         AfterConfirmXusers

         'Update record
         
         Dim UpdateXusersdbcmd As Deklarit.Data.ReadWriteCommand
         ' Every non-key column is overwritten with the row's current values, matched on UserID.
         ' The earlier concurrency check has already confirmed, under lock, that the row exists
         ' unchanged.
         UpdateXusersdbcmd = connDefault.GetCommand("UPDATE [xUsers] SET [UserName]=@UserName, [UserPassword]=@UserPassword, [UserIsActive]=@UserIsActive, [PrivilegeID]=@PrivilegeID  WHERE [UserID] = @UserID", false)
         If (UpdateXusersdbcmd.IDbCommand.Parameters.Count = 0) Then
             UpdateXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserName", System.Data.DbType.AnsiString, 50))
             UpdateXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserPassword", System.Data.DbType.AnsiString, 50))
             UpdateXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserIsActive", System.Data.DbType.Boolean))
             UpdateXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", System.Data.DbType.Int64))
             ' @UserID is added last, matching position 4 in the SetParameter calls below.
             UpdateXusersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
         End If
         UpdateXusersdbcmd.ErrorMask = UpdateXusersdbcmd.ErrorMask or ErrorMask.ForeignKeyError
         UpdateXusersdbcmd.SetParameter(0, rowxUsers.Item("UserName"))
         UpdateXusersdbcmd.SetParameter(1, rowxUsers.Item("UserPassword"))
         UpdateXusersdbcmd.SetParameter(2, rowxUsers.Item("UserIsActive"))
         UpdateXusersdbcmd.SetParameter(3, rowxUsers.Item("PrivilegeID"))
         UpdateXusersdbcmd.SetParameter(4, rowxUsers.Item("UserID"))
         UpdateXusersdbcmd.ExecuteStmt
         ' Raised, for example, when PrivilegeID was changed to a value missing from xPrivileges.
         If (UpdateXusersdbcmd.ForeignKeyError) Then
             CheckIntegrityErrorsXusers
         End If
         OnxUsersUpdated(new xUsersEventArgs(rowxUsers, StatementType.Update))

        'End Level
        EndLevelXusers
    End Sub
    
    Private Sub Delete()
        ' Set explicitly so that the concurrency check runs and Updating handlers receive Delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyXusers
        AfterConfirmXusers

        'Delete record
        Dim DeletexUsersdbcmd As Deklarit.Data.ReadWriteCommand
        ' A foreign-key error here means other tables still reference this user.
        DeletexUsersdbcmd = connDefault.GetCommand("DELETE FROM [xUsers]  WHERE [UserID] = @UserID", false)
        If (DeletexUsersdbcmd.IDbCommand.Parameters.Count = 0) Then
            DeletexUsersdbcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
        End If
        DeletexUsersdbcmd.ErrorMask = DeletexUsersdbcmd.ErrorMask or ErrorMask.ForeignKeyError
        DeletexUsersdbcmd.SetParameter(0, rowxUsers.Item("UserID"))
        DeletexUsersdbcmd.ExecuteStmt()
        ' Finds out which child table blocked the delete so a table-specific exception can be
        ' thrown.
        If (DeletexUsersdbcmd.ForeignKeyError) Then
            CheckDeleteErrorsXusers
        End If
        OnxUsersUpdated(new xUsersEventArgs(rowxUsers, StatementType.Delete))
        ' rowxUsers is the clone made by ReadRowXusers. The caller's own row is already Deleted
        ' and is removed by AcceptChanges after Commit.
        rowxUsers.Delete()

        ' Gx_mode is saved and restored around EndLevelXusers, so whatever value it held before
        ' that call is kept.
        sMode17 = Gx_mode
        Gx_mode  = System.Data.StatementType.Delete
        EndLevelXusers
        Gx_mode = sMode17
    End Sub
    
    ''' <summary>
    ''' Tables are checked in a fixed order, qUserContact then xErrorLogging, and the first with a
    ''' referencing row decides the exception. If neither has one, the method returns without
    ''' throwing and Delete carries on.
    ''' </summary>
    Private Sub CheckDeleteErrorsXusers()
        Dim Deletedbcmdchk As Deklarit.Data.ReadWriteCommand
        Dim DeleteErrorchk As IDataReader
        'ChildTable qUserContact

        Deletedbcmdchk = connDefault.GetCommand("SELECT TOP 1 [UserContactID] FROM [qUserContact] WITH (NOLOCK) WHERE [UserID] = @UserID ", false)

        If (Deletedbcmdchk.IDbCommand.Parameters.Count = 0) Then
            Deletedbcmdchk.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
        End If
        Deletedbcmdchk.SetParameter(0, rowxUsers.Item("UserID"))
        DeleteErrorchk = Deletedbcmdchk.FetchData()

        ' TOP 1 is enough: a single referencing row settles the question.
        If Deletedbcmdchk.HasMoreRows then
            DeleteErrorchk.Close()
            Throw New qUserContactInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qUserContact"))
    
        End If
        DeleteErrorchk.Close()
        'ChildTable xErrorLogging

        Deletedbcmdchk = connDefault.GetCommand("SELECT TOP 1 [LogId] FROM [xErrorLogging] WITH (NOLOCK) WHERE [UserID] = @UserID ", false)

        If (Deletedbcmdchk.IDbCommand.Parameters.Count = 0) Then
            Deletedbcmdchk.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
        End If
        Deletedbcmdchk.SetParameter(0, rowxUsers.Item("UserID"))
        DeleteErrorchk = Deletedbcmdchk.FetchData()

        If Deletedbcmdchk.HasMoreRows then
            DeleteErrorchk.Close()
            Throw New xErrorLoggingInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xErrorLogging"))
    
        End If
        DeleteErrorchk.Close()
    End Sub


    
    
    Private Sub EndLevelXusers()
        IsModified = 0
        
    End Sub
    
    ''' <summary>
    ''' Three query shapes. maxRows -1 gives a plain ordered select. startRow 0 with maxRows n gives
    ''' TOP n. Otherwise ROW_NUMBER paging is used: startRow 20 with maxRows 10 yields rows 21
    ''' through 30 ordered by UserID.
    ''' </summary>
    Private Sub ScanByUserID( ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[UserID] = @UserID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf="SELECT TOP " & maxRows.ToString() & "  " & m_SelectString17 & "  FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID]"
            Else
                ' The paged form adds a DK_PAGENUM column after the five data columns.
                ' ScanLoadXusers reads ordinals 0 to 4 only, so that extra column is ignored.
                scmdbuf=" SELECT * FROM ( SELECT  " & m_SelectString17 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserID] ) AS DK_PAGENUM   FROM [xUsers] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf="SELECT " & m_SelectString17 & " FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID] "
        End If
        cmxUsersSelect5 = connDefault.GetCommand(scmdbuf, false)

        If (cmxUsersSelect5.IDbCommand.Parameters.Count = 0) Then
            cmxUsersSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
        End If
        ' The key comes from rowxUsers, so FillByUserID must set UserID on that row before this
        ' runs.
        cmxUsersSelect5.SetParameter(0, rowxUsers.Item("UserID"))
        xUsersSelect5 = cmxUsersSelect5.FetchData()
        ' Cleared before the first-row check, so an empty result leaves 0 for LoadDataXusers and
        ' FillByUserID.
        RcdFound17 = 0
        ScanLoadXusers()
        LoadDataXusers(maxRows)
    End Sub
    
    
    ''' <summary>
    ''' Same query shapes as ScanByUserID, filtered on PrivilegeID and still ordered by UserID, so
    ''' pages stay stable.
    ''' </summary>
    Private Sub ScanByPrivilegeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PrivilegeID] = @PrivilegeID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf="SELECT TOP " & maxRows.ToString() & "  " & m_SelectString17 & "  FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID]"
            Else
                scmdbuf=" SELECT * FROM ( SELECT  " & m_SelectString17 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserID] ) AS DK_PAGENUM   FROM [xUsers] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf="SELECT " & m_SelectString17 & " FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID] "
        End If
        cmxUsersSelect5 = connDefault.GetCommand(scmdbuf, false)

        If (cmxUsersSelect5.IDbCommand.Parameters.Count = 0) Then
            cmxUsersSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", System.Data.DbType.Int64))
        End If
        cmxUsersSelect5.SetParameter(0, rowxUsers.Item("PrivilegeID"))
        xUsersSelect5 = cmxUsersSelect5.FetchData()
        RcdFound17 = 0
        ScanLoadXusers()
        LoadDataXusers(maxRows)
    End Sub
    
    
    ''' <summary>
    ''' No filter and no parameters; m_WhereString is emptied so that text from an earlier keyed
    ''' scan does not leak into this query.
    ''' </summary>
    Private Sub ScanStartXusers(ByVal startRow As Integer, ByVal maxRows As Integer) 
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf="SELECT TOP " & maxRows.ToString() & "  " & m_SelectString17 & "  FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID]"
            Else
                scmdbuf=" SELECT * FROM ( SELECT  " & m_SelectString17 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserID] ) AS DK_PAGENUM   FROM [xUsers] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf="SELECT " & m_SelectString17 & " FROM [xUsers] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[UserID] "
        End If
        cmxUsersSelect5 = connDefault.GetCommand(scmdbuf, false)

        xUsersSelect5 = cmxUsersSelect5.FetchData()
        RcdFound17 = 0
        ScanLoadXusers()
        LoadDataXusers(maxRows)
    End Sub
    
    Private Sub ScanNextXusers()
        ' The result of Read becomes HasMoreRows, which ScanLoadXusers then uses to tell whether
        ' another row is available.
        cmxUsersSelect5.HasMoreRows = xUsersSelect5.Read()
        ' Reset first so that reaching the end of the reader leaves 0, which ends the loop in
        ' LoadDataXusers.
        RcdFound17 = 0
        ScanLoadXusers()
    End Sub
    
    Private Sub ScanLoadXusers()
        Gx_mode = System.Data.StatementType.Select
        ' When no row is available, rowxUsers is left untouched and RcdFound17 keeps the 0 that
        ' its caller set.
        If cmxUsersSelect5.HasMoreRows Then
            RcdFound17 = 1
            ' Ordinals follow the column order of m_SelectString17.
            rowxUsers.Item("UserID") = dsDefault.Db.GetInt64(xUsersSelect5, 0)
            rowxUsers.Item("UserName") = dsDefault.Db.GetString(xUsersSelect5, 1)
            rowxUsers.Item("UserPassword") = dsDefault.Db.GetString(xUsersSelect5, 2)
            rowxUsers.Item("UserIsActive") = dsDefault.Db.GetBoolean(xUsersSelect5, 3)
            rowxUsers.Item("PrivilegeID") = dsDefault.Db.GetInt64(xUsersSelect5, 4)
        End If
    End Sub
    
    Private Sub ScanEndXusers()
        ' Closing the reader ends the scan, including any rows left unread because of the maxRows
        ' limit.
        xUsersSelect5.Close()
    End Sub
    
        
    Private Sub AfterConfirmXusers()
        ' Handlers receive the live row and the current Gx_mode, before the SQL statement runs.
        OnxUsersUpdating(new xUsersEventArgs(rowxUsers, Gx_mode))
    End Sub
    
    Private Sub CreateNewRowXusers()
        ' The new row stays outside the table until LoadRowXusers adds it; the one created after
        ' the last scanned row is never added.
        rowxUsers = xUsersSet.xUsers.NewxUsersRow
    End Sub
    
    Private Sub LoadChildXusers( ByVal startRow As Integer, ByVal maxRows As Integer)
        'Load child table xUsers
        CreateNewRowXusers
        Dim ecsave As Boolean 
        ecsave = xUsersSet.EnforceConstraints
        ' BeginLoadData suspends notifications, index upkeep and constraints while the rows are
        ' added; EndLoadData re-checks them and can throw ConstraintException.
        xUsersSet.xUsers.BeginLoadData
        ScanStartXusers( startRow,  maxRows)
        xUsersSet.xUsers.EndLoadData
        ' Restores the set's EnforceConstraints value as it was read before the load.
        xUsersSet.EnforceConstraints = ecsave
    End Sub
    
    ''' <summary>
    ''' Example: maxRows 2 with 5 matching rows. Pass one adds row 1 and reads row 2; pass two adds
    ''' row 2 and reads row 3. The count now equals maxRows, so the loop stops with 2 rows added and
    ''' row 3 unread.
    ''' </summary>
    Private Sub LoadDataXusers( ByVal maxRows As Integer)
        Dim ncnt4 As Integer
        ncnt4 = 0
        If RcdFound17 <> 0 Then
            ' Copies the first row into rowxUsers again, since the scan routine already did so;
            ' the effect is idempotent.
            ScanLoadXusers
			While RcdFound17 <> 0 AndAlso ncnt4 <> maxRows
                ncnt4 = ncnt4 + 1
                LoadRowXusers
                CreateNewRowXusers
                ScanNextXusers
			End While
        End If
        ' Any added row reports success, even though the final read that ended the loop had set
        ' RcdFound17 to 0.
        If ncnt4 > 0 Then
            RcdFound17 = 1
        End If
        ScanEndXusers
        If  xUsersSet.xUsers.Count > 0 Then
            ' Leaves rowxUsers on the table's last row, which can be a row that was already in the
            ' set before this fill.
            rowxUsers = xUsersSet.xUsers(xUsersSet.xUsers.Count -1)
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike LoadChildXusers it creates no new row first, because ScanByUserID needs the key that
    ''' FillByUserID has already placed in rowxUsers.
    ''' </summary>
    Private Sub LoadByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim ecsave As Boolean 
        ecsave = xUsersSet.EnforceConstraints
        xUsersSet.xUsers.BeginLoadData
        ScanByUserID( startRow,  maxRows)
        xUsersSet.xUsers.EndLoadData
        xUsersSet.EnforceConstraints = ecsave
        If  xUsersSet.xUsers.Count > 0 Then
            rowxUsers = xUsersSet.xUsers(xUsersSet.xUsers.Count -1)
        End If
    End Sub
    
    ''' <summary>
    ''' Same shape as LoadByUserID; the filter value is read from the PrivilegeID that the caller
    ''' placed in rowxUsers.
    ''' </summary>
    Private Sub LoadByPrivilegeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim ecsave As Boolean 
        ecsave = xUsersSet.EnforceConstraints
        xUsersSet.xUsers.BeginLoadData
        ScanByPrivilegeID( startRow,  maxRows)
        xUsersSet.xUsers.EndLoadData
        xUsersSet.EnforceConstraints = ecsave
        If  xUsersSet.xUsers.Count > 0 Then
            rowxUsers = xUsersSet.xUsers(xUsersSet.xUsers.Count -1)
        End If
    End Sub
    
    Private Sub AddRowXusers()
        ' Adds the detached scan row to the table; the next pass then needs a fresh row from
        ' CreateNewRowXusers.
        xUsersSet.xUsers.AddxUsersRow(rowxUsers)
    End Sub
    ''' <summary>Represents the method that will handle the RowUpdating and RowUpdated events.</summary>
    Public Delegate Sub xUsersUpdateEventHandler(ByVal sender As Object, ByVal e As xUsersEventArgs)

    ''' <summary>Occurs after an xUsers row is successfully updated with a 
    ''' call to the Update method.</summary>
    Public Event xUsersUpdated As xUsersUpdateEventHandler
    Private Sub OnxUsersUpdated(ByVal e As xUsersEventArgs)
        ' Raised once per row after its statement succeeds, while the transaction is still open.
        RaiseEvent xUsersUpdated(Me, e)
    End Sub
    ''' <summary>
    ''' Carries the affected row and its statement kind. Row is writable, so handlers can swap the
    ''' instance their args hold.
    ''' </summary>
    Public Class xUsersEventArgs
        Inherits System.EventArgs
        Public Sub New(ByVal row As xUsersDataSet.xUsersRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As xUsersDataSet.xUsersRow
            Get
                Return m_dataRow
            End Get
            Set (ByVal Value As xUsersDataSet.xUsersRow)
                m_dataRow = Value
            End Set
        End Property

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As xUsersDataSet.xUsersRow
    End Class
    ''' <summary>Occurs before an xUsers row is successfully updated with a 
    ''' call to the Update method.</summary>
    Public Event xUsersUpdating As xUsersUpdateEventHandler
    ''' <summary>
    ''' An exception thrown by a handler aborts Update and rolls back the transaction.
    ''' </summary>
    Private Sub OnxUsersUpdating(ByVal e As xUsersEventArgs)
        RaiseEvent xUsersUpdating(Me, e)
    End Sub
    
    ''' <summary>Cleans up DataAdapter resources.</summary>
    Protected Sub Cleanup()
        ' Every public entry point creates its own DataStore, so disposing it here leaves no store
        ' open between calls.
        dsDefault.Dispose()
    End Sub
    
    ''' <summary>
    ''' Resets all per-call state, so values left over from an earlier call do not affect the next
    ''' one.
    ''' </summary>
    Private Sub Initialize()
        'Error Message Translation Functionality
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        RcdFound17 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Fresh placeholder objects; ReadRowXusers overwrites them before any concurrency
        ' comparison.
        m__UserNameOriginal = New Object
        m__UserPasswordOriginal = New Object
        m__UserIsActiveOriginal = New Object
        m__PrivilegeIDOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' The slot transaction is stored through the Transaction property, so it is kept for later
        ' calls as long as its Connection stays non-null.
        If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) THEN 
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),System.Data.IDbTransaction)
        End If
        
    End Sub
    
    ''' <summary>
    ''' Construction does nothing; all setup is deferred to InitializeMembers on each call.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The column order fixes the reader ordinals 0 to 4 used by the scan and lookup code.
    ''' </summary>
    Private ReadOnly m_SelectString17 As String = "TM1.[UserID], TM1.[UserName], TM1.[UserPassword], TM1.[UserIsActive], TM1.[PrivilegeID]"
    
    ''' <summary>
    ''' Order matters: Initialize first resolves the transaction, then a new DataStore is built for
    ''' SQL Server from Configuration.ConnectionString and the shared transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        xUsersSet = New xUsersDataSet()
        Call  Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' True while the row being saved is a deletion; it selects the Delete branch in Update.
    ''' </summary>
    Private _Gxremove As Boolean 
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmxUsersSelect1 As Deklarit.Data.ReadWriteCommand
    Private xUsersSelect1 As IDataReader
    Private cmxUsersSelect2 As Deklarit.Data.ReadWriteCommand
    Private xUsersSelect2 As IDataReader
    ''' <summary>
    ''' Command and reader shared by the Scan routines: one of the ScanBy or ScanStart routines
    ''' opens them, ScanNextXusers advances them, and ScanEndXusers closes them.
    ''' </summary>
    Private cmxUsersSelect5 As Deklarit.Data.ReadWriteCommand
    Private xUsersSelect5 As IDataReader
    ''' <summary>
    ''' Statement kind for the current row; it is passed to Updating handlers and decides whether
    ''' the concurrency check runs.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType 
    ''' <summary>
    ''' 1 after a scan or lookup finds a row, 0 otherwise; FillByUserID reads it to decide found or
    ''' not found.
    ''' </summary>
    Private RcdFound17 As Short
    ''' <summary>
    ''' Set only to 0 in the code shown, by Initialize and EndLevelXusers.
    ''' </summary>
    Private IsModified As Short
    ''' <summary>
    ''' Holds the SQL text built by the latest scan.
    ''' </summary>
    Private scmdbuf As String
    Private recordCount As Integer
    Private m_WhereString As String

    ''' <summary>
    ''' Thrown by Fill with a userID when no row matches. The protected constructor is the standard
    ''' .NET hook that lets the exception be deserialized.
    ''' </summary>
    <Serializable()> _
    Public Class xUsersNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown after a write fails on a foreign key and PrivilegeID is not in xPrivileges.
    ''' </summary>
    <Serializable()> _
    Public Class xPrivilegesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Nested class with the same name as its Deklarit base. It is thrown after a foreign-key
    ''' failure where the privilege does exist.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the row is locked elsewhere during the optimistic-concurrency check.
    ''' </summary>
    <Serializable()> _
    Public Class xUsersDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the row is missing or differs from its snapshot during the concurrency check.
    ''' </summary>
    <Serializable()> _
    Public Class xUsersDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a delete is blocked because qUserContact still references the user.
    ''' </summary>
    <Serializable()> _
    Public Class qUserContactInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a delete is blocked because xErrorLogging still references the user and
    ''' qUserContact does not.
    ''' </summary>
    <Serializable()> _
    Public Class xErrorLoggingInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
End Class
