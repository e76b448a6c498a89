''' <summary>
''' Moves rows of the xPostcodes table (key PostcodeID, text PostcodeNumber) between SQL Server and
''' a typed xPostcodesDataSet, using the Deklarit DataStore and ReadWriteConnection. Each public
''' entry point calls InitializeMembers to build a fresh DataStore and pick a transaction, then
''' takes a connection, does its work, and calls Cleanup to dispose the store. Loads run one shared
''' reader and command pair, fill the current-row field rowxPostcodes, and use RcdFound8 to signal
''' whether the last fetch returned a row. Update writes the changed rows in one connection
''' transaction. For each row it chooses insert, update or delete from the row state, checks
''' PostcodeNumber against the original value, and raises Updating before and Updated after the
''' statement. Per-call state lives in instance fields, so one instance serves one call at a time.
''' </summary>
Public Class xPostcodesDataAdapter

	Implements System.Data.IDataAdapter
	Implements IxPostcodesDataAdapter

	''' <summary>
	''' The dataset being loaded or saved; each entry point replaces it with the caller's dataset
	''' before any scan helper uses it.
	''' </summary>
	Private xPostcodesSet As xPostcodesDataSet


	''' <summary>
	''' Backs the Transaction property and is handed to GetReadWriteConnection on every call.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' The current row. Loads write scanned values into it before adding it, Update points it at
	''' each changed row, and FillByPostcodeID uses it to carry the key into the WHERE parameter.
	''' </summary>
	Private rowxPostcodes As xPostcodesDataSet.xPostcodesRow
	''' <summary>
	''' Created lazily by GetFillParameters; once its single parameter has a Value, Fill(dataSet)
	''' loads only that key.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter

	''' <summary>
	''' No setup happens here; each public call runs InitializeMembers itself, because Cleanup
	''' disposes the store at the end of every call.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Initialize runs first so resource managers, counters and the transaction are ready, and then
	''' a new DataStore replaces the one the previous call's Cleanup disposed.
	''' </summary>
	Private Sub InitializeMembers()
		xPostcodesSet = New xPostcodesDataSet
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

	End Sub

#Region "IDataAdapter Interface"

	''' <summary>
	''' A transaction assigned here is kept across calls; InitializeMembers only fills it in when it
	''' is Nothing or has ended.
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
	''' Always Passthrough; the setter discards any assigned value.
	''' </summary>
	Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property
	''' <summary>
	''' Always Ignore; the setter discards any assigned value.
	''' </summary>
	Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property
	''' <summary>
	''' Returns a new empty collection on every read, so mappings added to it are not kept.
	''' </summary>
	ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Return New System.Data.Common.DataTableMappingCollection
		End Get
	End Property

	''' <summary>
	''' Reads no schema from the database and ignores schemaType; it returns the tables already in
	''' dataSet, and an empty dataset gives an empty array because 0 To -1 declares zero elements.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim returnTables(0 To dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

#End Region

    ' Fills the table based on the information sent in the key fields
    Public Overridable Overloads Function Fill(ByVal dataSet As xPostcodesDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        ' A DBNull in the PostcodeID field makes the CType conversion to Long throw
        ' InvalidCastException.
        Return Fill(dataSet, CType(dataRecord("PostcodeID"), Long))
    End Function

    ' Fills the table based on the information sent in the key fields
    Public Overridable Overloads Function Fill(ByVal dataSet As xPostcodesDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("PostcodeID"), Long))
    End Function
    
    ''' <summary>
    ''' Turns a False from FillByPostcodeID into xPostcodesNotFoundException, with the message built
    ''' from the "inex" resource and the table's display name. The return value is always 0, not a
    ''' row count.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Integer Implements IxPostcodesDataAdapter.Fill
        If (FillByPostcodeID(dataSet, postcodeID) = False) Then Throw New xPostcodesNotFoundException(String.Format((System.Globalization.CultureInfo.InvariantCulture), _
            resourceManager.GetString("inex"), resourceManagerTables.GetString("xPostcodes")))
        Return 0

    End Function

    ' Fills the table with all the records in the database
    Public Overridable Overloads Function Fill(ByVal dataSet As xPostcodesDataSet) As Integer Implements IxPostcodesDataAdapter.Fill
        Dim daParameters As System.Data.Common.DbParameter()
        daParameters = fillDataParameters
        ' Once the parameter from GetFillParameters has a Value, this overload loads only the row whose key is
        ' in that Value. That Value must be a number.
        If (Not daParameters Is Nothing) AndAlso Not daParameters(0).Value Is Nothing Then
            ' The nested call throws xPostcodesNotFoundException when no row has that key, and its
            ' result is not used.
            Fill(dataSet, Long.Parse(daParameters(0).Value.ToString))
        Else
            Try
                Me.InitializeMembers()
                Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                xPostcodesSet = dataSet
                ' Start row 0 and maxRows -1 select the unpaged query, so every row is loaded in
                ' PostcodeID order.
                LoadChildXpostcodes(0, -1)
                ' Marks the loaded rows Unchanged so a later Update does not write them back.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0

    End Function

    ' Fills the table based on the information sent in the key fields
    Public Overridable Overloads Function FillByPostcodeID(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Boolean Implements IxPostcodesDataAdapter.FillByPostcodeID
        InitializeMembers()
        Try
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xPostcodesSet = dataSet
        ' This row stays detached and only carries the key into ScanByPostcodeID's parameter; the
        ' scan overwrites its fields with the fetched values and then adds it to the table.
        Me.rowxPostcodes = xPostcodesSet.xPostcodes.NewxPostcodesRow
        Me.rowxPostcodes.PostcodeID = postcodeID
            LoadByPostcodeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataXpostcodes leaves RcdFound8 at 1 only when at least one row was read, so 0 here
        ' means the key was not found.
        If RcdFound8 = 0 Then Return False

        Return True

    End Function

	''' <summary>
	''' A typed dataset is filled in place. Any other DataSet is filled through a temporary
	''' xPostcodesDataSet that is then merged in, and that branch returns the Integer default of 0.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxPostcodesDataAdapter.Fill
		xPostcodesSet = TryCast(dataSet, xPostcodesDataSet)
		If (Not xPostcodesSet Is Nothing) Then
			Return Fill(xPostcodesSet)
		Else
			xPostcodesSet = New xPostcodesDataSet
			Fill(xPostcodesSet)
			dataSet.Merge(xPostcodesSet)
		End If

	End Function

    ' Fills the table with all the records in the database for the periods defined by the startRow and maxRows parameters
    Public Overridable Overloads Function FillPage(ByVal dataSet As xPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxPostcodesDataAdapter.FillPage
        ' startRow is a zero-based offset and maxRows the page size. For example, startRow 20 with
        ' maxRows 10 loads rows numbered 21 through 30, and a negative maxRows loads all rows.
        Me.InitializeMembers()
        Try
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xPostcodesSet = dataSet
            Me.LoadChildXpostcodes(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0

    End Function

	''' <summary>
	''' Holds the last count read by GetInternalRecordCount; Initialize resets it to 0.
	''' </summary>
	Private recordCount As Integer

	' Returns the number of rows in the table
    Public Overridable Overloads Function GetRecordCount() As Integer Implements IxPostcodesDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            ' The count is computed before the Finally block runs, so Cleanup disposes the store
            ' only after the value is read.
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without shared locks, so the count can include rows from transactions that
        ' have not yet committed.
        cmxPostcodesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xPostcodes] WITH (NOLOCK) ", False)
        xPostcodesSelect1 = cmxPostcodesSelect1.FetchData()
        ' A NULL count is reported as 0.
        If xPostcodesSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xPostcodesSelect1.GetInt32(0)
        End If
        xPostcodesSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Builds one Int64 parameter named PostcodeID with no Value and caches it. Every call returns
    ''' the same array, so a Value set by the caller is seen later by Fill(dataSet).
    ''' </summary>
    Public Overridable Overloads Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As System.Data.Common.DbParameter = factory.CreateParameter()
            param1.ParameterName = "PostcodeID"
            param1.DbType = System.Data.DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {param1}
        End If
        Return fillDataParameters
	End Function

#Region "Update"


    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxPostcodesDataAdapter.Update

        Me.InitializeMembers()
        ' This assignment converts dataSet to xPostcodesDataSet, so any other DataSet type throws
        ' InvalidCastException here. Nothing passes the conversion and reaches the
        ' ArgumentException branch.
        xPostcodesSet = dataSet
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not xPostcodesSet Is Nothing Then
            Try
                ' All rows are written inside this one transaction, and it is committed only after
                ' every changed row succeeds.
                connDefault.BeginTransaction()
                ' The loop variable is the rowxPostcodes field itself, which every helper called
                ' below reads.
                For Each rowxPostcodes In xPostcodesSet.xPostcodes
                    ' Unchanged rows are skipped entirely, including their concurrency check.
                    If Deklarit.Data.Helpers.IsRowChanged(rowxPostcodes) Then

                        ' This must run before the branch below, because it sets Gx_mode,
                        ' _Gxremove and the original PostcodeNumber, and for deleted rows it swaps
                        ' in a copy of the original values.
                        ReadRowXpostcodes()
                        If (rowxPostcodes.RowState = System.Data.DataRowState.Added) Then
                            InsertXpostcodes()
                        Else
                            ' A changed row that is neither Added nor Deleted goes to
                            ' UpdateXpostcodes.
                            If (Me._Gxremove) Then
                                Delete()
                            Else
                                UpdateXpostcodes()
                            End If
                        End If
                    End If
                Next
                connDefault.Commit()
                ' Runs only after a successful commit. It clears row states and removes deleted
                ' rows from the dataset.
                dataSet.AcceptChanges()
            Catch Ex As Exception
                ' Because AcceptChanges is skipped on failure, the rows keep their pending states.
                connDefault.Rollback()
                Throw Ex
            Finally
                Cleanup()
            End Try
        Else
            ' This branch is not inside the Try block, so the store must be disposed here before
            ' the exception leaves.
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0

    End Function


    ''' <summary>
    ''' Holds Gx_mode while it is briefly overwritten, so the previous value can be restored.
    ''' </summary>
    Private sMode8 As System.Data.StatementType
    ''' <summary>
    ''' The statement kind for the current row. It is passed in the Updating event, and
    ''' CheckOptimisticConcurrencyXpostcodes skips its check when the value is Insert.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType

    Private Sub LoadRowXpostcodes()
        AddRowXpostcodes()
    End Sub

    ''' <summary>
    ''' Captures the row's statement kind, its original PostcodeNumber and whether it is a deletion,
    ''' in that order, before any SQL runs.
    ''' </summary>
    Private Sub ReadRowXpostcodes()
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxPostcodes.RowState)
		If (rowxPostcodes.RowState <> System.Data.DataRowState.Added) Then
            ' The Original version holds the value read from the database, which the concurrency
            ' check compares against the stored row. Added rows have no Original version, so their
            ' current value is used instead.
            m__PostcodeNumberOriginal = rowxPostcodes("PostcodeNumber", System.Data.DataRowVersion.Original)
		Else
            m__PostcodeNumberOriginal = rowxPostcodes("PostcodeNumber")
		End If
		_Gxremove = (rowxPostcodes.RowState = System.Data.DataRowState.Deleted)
		If (_Gxremove) Then
            ' A deleted row's Current values cannot be read, so a copy built from its original
            ' values stands in for the key and the events.
            rowxPostcodes = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowxPostcodes), xPostcodesDataSet.xPostcodesRow)
		End If
	End Sub

	Private m_WhereString As String

	''' <summary>
	''' Reads the row whose key is in rowxPostcodes back into that row, and sets RcdFound8 to 1 if
	''' the row is found or 0 if not.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim Data_SelectCommand As Deklarit.Data.ReadWriteCommand

		Data_SelectCommand = connDefault.GetCommand( _
		"SELECT [PostcodeID], [PostcodeNumber] FROM [xPostcodes] WITH (NOLOCK) WHERE [PostcodeID] = @PostcodeID ", False)
		' The parameter is added only when the command has none, so a command that already carries
		' it is used as it is.
		If Data_SelectCommand.IDbCommand.Parameters.Count = 0 Then Data_SelectCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))

        Data_SelectCommand.SetParameter(0, rowxPostcodes("PostcodeID"))
        Dim Data_SelectReader As System.Data.IDataReader = Data_SelectCommand.FetchData
        If Data_SelectCommand.HasMoreRows() Then
            RcdFound8 = 1
            rowxPostcodes("PostcodeID") = dsDefault.Db.GetInt64(Data_SelectReader, 0)
            rowxPostcodes("PostcodeNumber") = dsDefault.Db.GetString(Data_SelectReader, 1)
            sMode8 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode8
        Else
            RcdFound8 = 0
        End If
        Data_SelectReader.Close()
    End Sub

    ''' <summary>
    ''' UPDLOCK keeps the row locked inside the open transaction until commit or rollback. Only
    ''' PostcodeNumber is compared against the original.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyXpostcodes()
        ' An insert has no stored row to compare against, so no check is made.
        If (Gx_mode <> System.Data.StatementType.Insert) Then
            Dim Data_SelectCommand As Deklarit.Data.ReadWriteCommand

            Data_SelectCommand = connDefault.GetCommand( _
                "SELECT [PostcodeID], [PostcodeNumber] FROM [xPostcodes] WITH (UPDLOCK) WHERE [PostcodeID] = @PostcodeID ", False)
            If Data_SelectCommand.IDbCommand.Parameters.Count = 0 Then Data_SelectCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))

            Data_SelectCommand.SetParameter(0, rowxPostcodes("PostcodeID"))
            Dim Data_SelectReader As System.Data.IDataReader = Data_SelectCommand.FetchData

            ' A locked row raises xPostcodesDataLockedException before any comparison is made.
            If Data_SelectCommand.Locked Then
                Data_SelectReader.Close()
                Throw New xPostcodesDataLockedException( _
                    String.Format((System.Globalization.CultureInfo.InvariantCulture), resourceManager.GetString("lock"), resourceManagerTables.GetString("xPostcodes")))
            End If

            ' A missing row, or a stored value that differs from the original, raises DataChanged.
            ' For example, if the row was loaded as "2000" and another writer changed it to
            ' "2010", the comparison fails.
            If Not Data_SelectCommand.HasMoreRows OrElse _
            Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PostcodeNumberOriginal, dsDefault.Db.GetString(Data_SelectReader, 1)) Then
                Data_SelectReader.Close()
                Throw New xPostcodesDataChangedException(String.Format((System.Globalization.CultureInfo.InvariantCulture), resourceManager.GetString("waschg"), resourceManagerTables.GetString("xPostcodes")))
            End If

            Data_SelectReader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Gx_mode is Insert for Added rows, so the concurrency call returns at once. The Updating
    ''' event then fires before the parameters are read, so changes a handler makes to
    ''' PostcodeNumber are the ones inserted.
    ''' </summary>
    Private Sub InsertXpostcodes()
        CheckOptimisticConcurrencyXpostcodes()
        AfterConfirmXpostcodes()
        Dim Data_InsertCommand As Deklarit.Data.ReadWriteCommand
        ' Create the Insert command object
        Data_InsertCommand = connDefault.GetCommand( _
            "INSERT INTO [xPostcodes] ([PostcodeNumber]) VALUES (@PostcodeNumber); SELECT SCOPE_IDENTITY()", False)
        If Data_InsertCommand.IDbCommand.Parameters.Count = 0 Then Data_InsertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeNumber", System.Data.DbType.AnsiString, 50))

        ' ReadIdentity is added to the error mask because the statement also returns the new
        ' identity value.
        Data_InsertCommand.ErrorMask = Data_InsertCommand.ErrorMask Or Deklarit.Data.ErrorMask.ReadIdentity
        Data_InsertCommand.SetParameter(0, rowxPostcodes("PostcodeNumber"))
        Dim Data_InsertReader As System.Data.IDataReader = Data_InsertCommand.FetchData()
        ' SCOPE_IDENTITY returns a decimal, which is converted to the Long key. The new key is on
        ' the row before the Updated event and before AcceptChanges.
        rowxPostcodes.PostcodeID = Data_InsertReader.GetDecimal(0)
        Data_InsertReader.Close()
        OnxPostcodesUpdated(New xPostcodesEventArgs(rowxPostcodes, System.Data.StatementType.Insert))
        EndLevelXpostcodes()

    End Sub

    ''' <summary>
    ''' Only PostcodeNumber is written; the key in the WHERE clause is never changed.
    ''' </summary>
    Private Sub UpdateXpostcodes()
        CheckOptimisticConcurrencyXpostcodes()
        AfterConfirmXpostcodes()

        Dim Data_UpdateCommand As Deklarit.Data.ReadWriteCommand

        Data_UpdateCommand = connDefault.GetCommand( _
            "UPDATE [xPostcodes] SET [PostcodeNumber]=@PostcodeNumber  WHERE [PostcodeID] = @PostcodeID", False)
        If Data_UpdateCommand.IDbCommand.Parameters.Count = 0 Then
            Data_UpdateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeNumber", System.Data.DbType.AnsiString, 50))
            Data_UpdateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))
        End If

        Data_UpdateCommand.SetParameter(0, rowxPostcodes("PostcodeNumber"))
        Data_UpdateCommand.SetParameter(1, rowxPostcodes("PostcodeID"))

        Data_UpdateCommand.ExecuteStmt()
        OnxPostcodesUpdated(New xPostcodesEventArgs(rowxPostcodes, System.Data.StatementType.Update))
        EndLevelXpostcodes()
    End Sub

    Private Sub Delete()
        ' Set explicitly so that the concurrency check runs and the Updating event reports Delete.
        Gx_mode = System.Data.StatementType.Delete

        CheckOptimisticConcurrencyXpostcodes()
        AfterConfirmXpostcodes()

        Dim Data_DeleteCommand As Deklarit.Data.ReadWriteCommand

        Data_DeleteCommand = connDefault.GetCommand( _
            "DELETE FROM [xPostcodes]  WHERE [PostcodeID] = @PostcodeID", False)
        If Data_DeleteCommand.IDbCommand.Parameters.Count = 0 Then Data_DeleteCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))

        ' Deadlock is added to the error mask for the delete statement.
        Data_DeleteCommand.ErrorMask = Data_DeleteCommand.ErrorMask Or Deklarit.Data.ErrorMask.Deadlock
        Data_DeleteCommand.SetParameter(0, rowxPostcodes("PostcodeID"))

        Data_DeleteCommand.ExecuteStmt()
        ' After a foreign-key failure, this looks for an xAddresses row that references the key
        ' and throws xAddressesInvalidDeleteException if one is found.
        If Data_DeleteCommand.ForeignKeyError Then CheckDeleteErrorsXpostcodes()
        OnxPostcodesUpdated(New xPostcodesEventArgs(rowxPostcodes, System.Data.StatementType.Delete))
        ' For deletions, rowxPostcodes is the copy made in ReadRowXpostcodes, not the row being
        ' iterated in the dataset.
        rowxPostcodes.Delete()
        sMode8 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelXpostcodes()
        Gx_mode = sMode8

    End Sub

    ''' <summary>
    ''' Throws only when at least one xAddresses row still references this PostcodeID; otherwise it
    ''' returns without throwing.
    ''' </summary>
    Private Sub CheckDeleteErrorsXpostcodes()
        Dim Data_SelectCommand As Deklarit.Data.ReadWriteCommand

        Data_SelectCommand = connDefault.GetCommand( _
"SELECT TOP 1 [AddressID] FROM [xAddresses] WITH (NOLOCK) WHERE [PostcodeID] = @PostcodeID ", False)
        If Data_SelectCommand.IDbCommand.Parameters.Count = 0 Then Data_SelectCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))

        Data_SelectCommand.SetParameter(0, rowxPostcodes("PostcodeID"))
        Dim Data_SelectReader As System.Data.IDataReader = Data_SelectCommand.FetchData
        If Data_SelectCommand.HasMoreRows() Then
            Data_SelectReader.Close()
            Throw New xAddressesInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xAddresses"))
        End If
        Data_SelectReader.Close()
    End Sub

    Private IsModified As Short
    ''' <summary>
    ''' Resets the modified flag after each row is written.
    ''' </summary>
    Private Sub EndLevelXpostcodes()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three queries, all filtered to a single key and ordered by PostcodeID: a TOP
    ''' query for the first page, a ROW_NUMBER window for later pages, or a plain query when maxRows
    ''' is negative.
    ''' </summary>
    Private Sub ScanByPostcodeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[PostcodeID] = @PostcodeID"

        If maxRows >= 0 Then
            ' Paging is used
            If startRow = 0 Then
                ' The first page is provided
                scmdbuf = "SELECT TOP " + maxRows.ToString + " " + " " + m_SelectString8 + " " + _
                " FROM [xPostcodes] TM1 WITH (NOLOCK)" + m_WhereString + _
                (" ORDER BY TM1.[PostcodeID]")
            Else
                ' ROW_NUMBER starts at 1, so the zero-based startRow is shifted by one. For
                ' example, startRow 40 with maxRows 20 gives BETWEEN 41 AND 60.
                scmdbuf = " SELECT * FROM ( SELECT " + " " + m_SelectString8 + ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[PostcodeID] ) AS DK_PAGENUM " + "  FROM [xPostcodes] TM1 WITH (NOLOCK) " + m_WhereString + " ) " + "AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString8 + " FROM [xPostcodes] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PostcodeID] "
        End If
        cmxPostcodesSelect4 = Me.connDefault.GetCommand(scmdbuf, False)
        If cmxPostcodesSelect4.IDbCommand.Parameters.Count = 0 Then cmxPostcodesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@PostcodeID", System.Data.DbType.Int64))
        cmxPostcodesSelect4.SetParameter(0, rowxPostcodes("PostcodeID"))
        ' ScanLoadXpostcodes then reads HasMoreRows on this command to tell whether a first row
        ' came back.
        xPostcodesSelect4 = cmxPostcodesSelect4.FetchData

        ' RcdFound8 is cleared so that it becomes 1 only if ScanLoadXpostcodes finds a row.
        RcdFound8 = 0
        ScanLoadXpostcodes()
        LoadDataXpostcodes(maxRows)
    End Sub

    ''' <summary>
    ''' The column order matches ordinals 0 and 1 read in ScanLoadXpostcodes and GetByPrimaryKey.
    ''' </summary>
    Private ReadOnly m_SelectString8 As String = "TM1.[PostcodeID], TM1.[PostcodeNumber]"

    ''' <summary>
    ''' Has the same paging shapes as ScanByPostcodeID, but with no WHERE clause, so it needs no
    ''' parameter.
    ''' </summary>
    Private Sub ScanStartXpostcodes(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""

        If maxRows >= 0 Then
            ' Paging is used
            If startRow = 0 Then
                ' The first page is provided
                scmdbuf = "SELECT TOP " + maxRows.ToString + " " + " " + m_SelectString8 + " " + _
                " FROM [xPostcodes] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PostcodeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT " + " " + m_SelectString8 + ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[PostcodeID] ) AS DK_PAGENUM " + "  FROM [xPostcodes] TM1 WITH (NOLOCK) " + m_WhereString + " ) " + "AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString8 + " FROM [xPostcodes] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[PostcodeID] "
        End If
        cmxPostcodesSelect4 = Me.connDefault.GetCommand(scmdbuf, False)
        xPostcodesSelect4 = cmxPostcodesSelect4.FetchData

        RcdFound8 = 0
        ScanLoadXpostcodes()
        LoadDataXpostcodes(maxRows)
    End Sub

    Private Sub ScanNextXpostcodes()
        ' Advances the shared reader and records whether a row is available for
        ' ScanLoadXpostcodes.
        cmxPostcodesSelect4.HasMoreRows = xPostcodesSelect4.Read()
        RcdFound8 = 0
        ScanLoadXpostcodes()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowxPostcodes when one exists. Otherwise RcdFound8
    ''' stays at the 0 set by the caller, which ends the load loop.
    ''' </summary>
    Private Sub ScanLoadXpostcodes()
        Gx_mode = System.Data.StatementType.Select
        If cmxPostcodesSelect4.HasMoreRows Then
            RcdFound8 = 1
            rowxPostcodes("PostcodeID") = dsDefault.Db.GetInt64(xPostcodesSelect4, 0)
            rowxPostcodes("PostcodeNumber") = dsDefault.Db.GetString(xPostcodesSelect4, 1)
        End If
    End Sub

    Private Sub ScanEndXpostcodes()
        xPostcodesSelect4.Close()
    End Sub

    ''' <summary>
    ''' Raised before each SQL statement and after the concurrency check. An exception from a
    ''' handler propagates out of Update, which rolls the transaction back.
    ''' </summary>
    Private Sub AfterConfirmXpostcodes()
        OnxPostcodesUpdating(New xPostcodesEventArgs(rowxPostcodes, Gx_mode))
    End Sub

    Private Sub CreateNewRowXpostcodes()
        rowxPostcodes = xPostcodesSet.xPostcodes.NewxPostcodesRow
    End Sub


    ''' <summary>
    ''' A fresh row must exist before scanning, because ScanLoadXpostcodes writes straight into
    ''' rowxPostcodes.
    ''' </summary>
    Private Sub LoadChildXpostcodes(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowXpostcodes()

        Dim prevEnforceConstraints As Boolean = xPostcodesSet.EnforceConstraints
        ' BeginLoadData suspends notifications, constraints and index maintenance while the rows
        ' are added. EndLoadData turns them back on and can throw if the loaded rows break a
        ' constraint.
        xPostcodesSet.xPostcodes.BeginLoadData()
        ScanStartXpostcodes(startRow, maxRows)
        xPostcodesSet.xPostcodes.EndLoadData()
        xPostcodesSet.EnforceConstraints = prevEnforceConstraints


    End Sub


    ''' <summary>
    ''' A negative maxRows never equals recordsRead, so every row is read. With maxRows 2 and three
    ''' rows, two rows are added, the third is read into a fresh row that is never added, and the
    ''' loop then exits.
    ''' </summary>
    Private Sub LoadDataXpostcodes(ByVal maxRows As Integer)
        Dim recordsRead As Integer = 0

        If RcdFound8 <> 0 Then
            ScanLoadXpostcodes()
            Do While RcdFound8 <> 0
                If recordsRead = maxRows Then Exit Do
                recordsRead = recordsRead + 1
                LoadRowXpostcodes()
                ' A new row must be created before advancing, or the next row's values would
                ' overwrite the row just added to the table.
                CreateNewRowXpostcodes()
                ScanNextXpostcodes()
            Loop
        End If
        ' Reports success to FillByPostcodeID whenever any row was read, even though the final
        ' scan step cleared RcdFound8.
        If recordsRead > 0 Then
            RcdFound8 = 1
        End If
        ScanEndXpostcodes()

        ' Leaves rowxPostcodes pointing at the table's last row, which may be a row that was
        ' already there before the load.
        If xPostcodesSet.xPostcodes.Count > 0 Then rowxPostcodes = xPostcodesSet.xPostcodes(xPostcodesSet.xPostcodes.Count - 1)

    End Sub


    ''' <summary>
    ''' Uses the key row prepared by FillByPostcodeID rather than a new one, and otherwise wraps the
    ''' scan in the same load-data bracket as LoadChildXpostcodes.
    ''' </summary>
    Private Sub LoadByPostcodeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim prevEnforceConstraints As Boolean = xPostcodesSet.EnforceConstraints
        xPostcodesSet.xPostcodes.BeginLoadData()
        ScanByPostcodeID(startRow, maxRows)
        xPostcodesSet.xPostcodes.EndLoadData()
        xPostcodesSet.EnforceConstraints = prevEnforceConstraints


        If xPostcodesSet.xPostcodes.Count > 0 Then rowxPostcodes = xPostcodesSet.xPostcodes(xPostcodesSet.xPostcodes.Count - 1)

    End Sub


    Private Sub AddRowXpostcodes()
        xPostcodesSet.xPostcodes.AddxPostcodesRow(rowxPostcodes)
    End Sub

#End Region


#Region "xPostcodes Updated Event"
    ' Delegate definition for the xPostcodes UpdateEvents
    Public Delegate Sub xPostcodesUpdateEventHandler(ByVal sender As Object, ByVal e As xPostcodesEventArgs)

    ' This event will be raised when a row in xPostcodes has been updated
    Public Event xPostcodesUpdated As xPostcodesUpdateEventHandler

    ' When xPostcodesUpdated event has been fired
    Private Sub OnxPostcodesUpdated(ByVal e As xPostcodesEventArgs)
        ' With no handlers attached, RaiseEvent does nothing.
        RaiseEvent xPostcodesUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each insert, update or delete, with the row and the statement kind.
    ''' </summary>
    Public Event xPostcodesUpdating As xPostcodesUpdateEventHandler

    Private Sub OnxPostcodesUpdating(ByVal e As xPostcodesEventArgs)
        RaiseEvent xPostcodesUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' The adapter creates a new instance for each event and keeps its own reference to the row, so
    ''' assigning Row in a handler does not change which row is written.
    ''' </summary>
    Public Class xPostcodesEventArgs
        Inherits System.EventArgs
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As xPostcodesDataSet.xPostcodesRow

        Public Sub New(ByVal row As xPostcodesDataSet.xPostcodesRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As xPostcodesDataSet.xPostcodesRow
            Get
                Return m_dataRow
            End Get

            Set(ByVal Value As xPostcodesDataSet.xPostcodesRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, postcodeID) when no row has the requested key.
    ''' </summary>
    <System.Serializable()> _
    Public Class xPostcodesNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' The protected serialization constructor lets the exception be rebuilt when it is
        ''' deserialized.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the concurrency read finds the row locked.
    ''' </summary>
    <System.Serializable()> _
    Public Class xPostcodesDataLockedException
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
    ''' Thrown when the stored row is missing or its PostcodeNumber differs from the original value.
    ''' </summary>
    <System.Serializable()> _
    Public Class xPostcodesDataChangedException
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
    ''' Thrown when a delete fails because an xAddresses row still references the postcode.
    ''' </summary>
    <System.Serializable()> _
    Public Class xAddressesInvalidDeleteException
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

#End Region

    ''' <summary>
    ''' Recreated by InitializeMembers and disposed by Cleanup at the end of each call.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' Resets every per-call field, so no value carries over from an earlier call except the
    ''' transaction.
    ''' </summary>
    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Display names such as "xPostcodes" for exception messages are looked up in the executing
        ' assembly's "Tables" resources.
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        Me.RcdFound8 = 0
        Me.scmdbuf = "" 'Command executed in the Select statement
        Me.recordCount = 0
        Me._Gxremove = False
        ' A placeholder only; ReadRowXpostcodes overwrites it before any comparison uses it.
        Me.m__PostcodeNumberOriginal = New Object
        Me.IsModified = 0
        Me.m_WhereString = ""
        ' When no transaction was assigned, or the one held has ended, the one stored in the
        ' thread's named data slot is used. This lets adapters on the same thread join one
        ' transaction, and the value stays Nothing if the slot is empty.
        If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If

    End Sub

    ''' <summary>
    ''' True while the current row in Update is a deletion.
    ''' </summary>
    Dim _Gxremove As Boolean
    Private m__PostcodeNumberOriginal As Object

    ''' <summary>
    ''' Set to 1 when the last fetch produced a row and to 0 when it did not; FillByPostcodeID turns
    ''' 0 into a not-found result.
    ''' </summary>
    Dim RcdFound8 As Short
    Dim xPostcodesSelect1 As System.Data.IDataReader
    ''' <summary>
    ''' The reader shared by the scan helpers; it stays open across ScanNextXpostcodes calls until
    ''' ScanEndXpostcodes closes it.
    ''' </summary>
    Dim xPostcodesSelect4 As System.Data.IDataReader
    Dim cmxPostcodesSelect1 As Deklarit.Data.ReadWriteCommand
    Dim cmxPostcodesSelect4 As Deklarit.Data.ReadWriteCommand
    ''' <summary>
    ''' Holds the SQL text most recently built by a scan helper.
    ''' </summary>
    Dim scmdbuf As String
    Dim connDefault As Deklarit.Data.ReadWriteConnection

End Class
