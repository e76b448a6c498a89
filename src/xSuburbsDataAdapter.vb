' Reads rows of the [xSuburbs] table into a typed xSuburbsDataSet and writes its inserted, changed
' and deleted rows back, behind the standard IDataAdapter contract. Each public call first runs
' InitializeMembers to build a fresh DataStore and reset per-call state, then gets a connection
' bound to the current transaction. Each call ends with Cleanup, which disposes that store.
' Loading goes through a scan chain that fills the shared current-row field from a data reader and
' adds it to the table one row at a time, with optional TOP or ROW_NUMBER paging. Update walks the
' table inside one transaction, checks each non-insert row against the database under an update
' lock, runs the matching SQL, and raises an Updating event before and an Updated event after each
' row.
Option Strict Off
Option Explicit On 
Public Class xSuburbsDataAdapter
    Implements IDataAdapter, IxSuburbsDataAdapter


#Region " Manner generated code "

    ''' <summary>
    ''' Must run before any database work in a public call, because the DataStore it creates is the
    ''' one Cleanup disposes, so each call works with a new store. Initialize runs before the store
    ''' is built, so Transaction is already resolved when the connection is requested. The dataset
    ''' created here is replaced by the caller's dataset in every fill and update path.
    ''' </summary>
    Private Sub InitializeMembers()
        xSuburbsSet = New xSuburbsDataSet()
        Me.Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

#End Region


    ''' <summary>
    ''' Target dataset for the current call; the scan and update methods reach its xSuburbs table
    ''' through this field rather than through parameters.
    ''' </summary>
    Private xSuburbsSet As xSuburbsDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Current row shared by the scan, load and update methods: scans copy reader columns into it,
    ''' AddRowXsuburbs appends it, and the insert, update and delete methods read its values as SQL
    ''' parameters.
    ''' </summary>
    Private rowxSuburbs As xSuburbsDataSet.xSuburbsRow
    ''' <summary>
    ''' Cached by GetFillParameters; when its first parameter has a Value, Fill(xSuburbsDataSet)
    ''' loads only that key.
    ''' </summary>
    Private fillDataParameters() As Global.System.Data.Common.DbParameter
    ' The columns required to fill a single row in the xSuburbs table.
    Private ReadOnly m_SelectString11 As String = "TM1.[SuburbID], TM1.[SuburbName]"
    ''' <summary>
    ''' Read by every public call when it asks the DataStore for a connection.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Passthrough; the setter discards its value, so callers cannot change mapping
    ''' behaviour.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore and discards any assignment.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each read, so mappings added to it are lost and never
    ''' affect filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Loads no schema and ignores schemaType. It returns the tables the dataset already has as an
    ''' array copy, for example an empty array for a dataset with no tables.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema

        Dim list(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(list, 0)

        Return list

    End Function

    ''' <summary>
    ''' Takes the key from the record's SuburbID column, which must convert to Long, and delegates
    ''' to the keyed Fill, so a missing row throws xSuburbsNotFoundException.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As xSuburbsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("SuburbID"), Long))
    End Function
    ''' <summary>
    ''' Same as the IDataRecord overload, but reads the key from a DataRow.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As xSuburbsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("SuburbID"), Long))
    End Function

    ''' <summary>
    ''' Wraps FillBySuburbID and turns a False result into xSuburbsNotFoundException, whose message
    ''' is built from the resource strings. On success it returns 0, not a row count.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Integer Implements IxSuburbsDataAdapter.Fill

        If Not FillBySuburbID(dataSet, suburbID) Then
            Throw New xSuburbsNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xSuburbs")))
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Loads either the single key set through GetFillParameters or, when none is set, every row of
    ''' the table without paging (maxRows -1).
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As xSuburbsDataSet) As Integer Implements IxSuburbsDataAdapter.Fill


        ' Fill xSuburbs(...)
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Once the parameter from GetFillParameters has a Value, this overload loads the single row whose key
            ' is in the first parameter. Its value must parse as a Long.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' InitializeMembers has to come before the connection request because it creates
                ' dsDefault.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Replaces the dataset InitializeMembers created, so rows land in the caller's
                ' dataset.
                xSuburbsSet = dataSet
                LoadChildXsuburbs(0, -1)
                ' Marks the loaded rows Unchanged, so a later Update sends only edits made after
                ' this fill.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return 0

    End Function

    Public Overridable Function FillBySuburbID(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Boolean Implements IxSuburbsDataAdapter.FillBySuburbID

        ' Fill xSuburbs(...)
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xSuburbsSet = dataSet
        ' This row first serves only as the key holder; if the scan finds a match, its columns are
        ' overwritten from the reader and it is added to the table.
        rowxSuburbs = xSuburbsSet.xSuburbs.NewxSuburbsRow
        rowxSuburbs.SuburbID = suburbID
            LoadBySuburbID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        If RcdFound11 = 0 Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Accepts any DataSet. A typed xSuburbsDataSet is filled directly; any other dataset receives
    ''' the rows through a temporary typed dataset that is then merged into it with DataSet.Merge.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IxSuburbsDataAdapter.Fill, IDataAdapter.Fill
        xSuburbsSet = TryCast(dataSet, xSuburbsDataSet)
        If Not xSuburbsSet Is Nothing Then
            Return Fill(xSuburbsSet)
        Else
            xSuburbsSet = New xSuburbsDataSet
            Fill(xSuburbsSet)
            dataSet.Merge(xSuburbsSet)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Loads one page in SuburbID order, skipping startRow rows and reading at most maxRows. A
    ''' negative maxRows loads every row from the start. Returns 0 rather than the number of rows
    ''' loaded.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As xSuburbsDataSet, ByVal startRow _
        As Integer, ByVal maxRows As Integer) As Integer Implements IxSuburbsDataAdapter.FillPage

        ' Fill xSuburbs(...)
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xSuburbsSet = dataSet
            LoadChildXsuburbs(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

#Region " Utilities "

    ''' <summary>
    ''' Last value computed by GetInternalRecordCount; reset to 0 by Initialize.
    ''' </summary>
    Private recordCount As Integer


    ''' <summary>
    ''' Returns the number of rows in [xSuburbs]; because of the NOLOCK hint, rows from uncommitted
    ''' transactions can be counted.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IxSuburbsDataAdapter.GetRecordCount

        Try
            InitializeMembers()
            Dim retVal As Integer
            retVal = GetInternalRecordCount()

            Return retVal
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount() As Integer


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxSuburbsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xSuburbs] WITH (NOLOCK) ", False)
        xSuburbsSelect1 = cmxSuburbsSelect1.FetchData
        ' The column is read straight after FetchData, so the reader is taken to be positioned on
        ' the single COUNT row; a NULL count is treated as 0.
        If xSuburbsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xSuburbsSelect1.GetInt32(0)
        End If
        xSuburbsSelect1.Close()
        Return recordCount

    End Function

    ''' <summary>
    ''' Creates the single SuburbID Int64 parameter once and returns the same array afterwards, so a
    ''' Value the caller assigns persists and steers the next Fill(xSuburbsDataSet).
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then
            Dim dbProviderFac As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameter0 As System.Data.Common.DbParameter = dbProviderFac.CreateParameter
            parameter0.ParameterName = "SuburbID"
            parameter0.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {parameter0}
        End If

        Return fillDataParameters

    End Function

#End Region

#Region " Default Data Store "

    ''' <summary>
    ''' Recreated by each public call and disposed by Cleanup; it supplies connections, parameters
    ''' and typed column readers.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
#End Region

#Region " Implementation of IDataAdapter methods "
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the current row is a deleted row; set by ReadRowXsuburbs and used by Update to
    ''' choose Delete.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Statement type of the current row operation. It is passed to the Updating event, and
    ''' CheckOptimisticConcurrencyXsuburbs checks it to skip inserts.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode11 As StatementType
    ''' <summary>
    ''' SuburbName as it stood when the row was read, compared with the database value by the
    ''' concurrency check.
    ''' </summary>
    Private m__SuburbNameOriginal As Object
    Private IsModified As Short
    ''' <summary>
    ''' Set to 1 when the last scan or lookup produced a row, otherwise 0.
    ''' </summary>
    Private RcdFound11 As Short

    ''' <summary>
    ''' Writes every changed row of the dataset's xSuburbs table in one transaction: added rows are
    ''' inserted, deleted rows deleted, and other changed rows updated. Any exception, including a
    ''' concurrency or delete-check exception, rolls back all rows written so far and is rethrown.
    ''' The dataset keeps its pending changes in that case, because AcceptChanges is reached only
    ''' after Commit.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxSuburbsDataAdapter.Update

        InitializeMembers()
        ' With Option Strict Off this assignment narrows at run time, so a DataSet that is not an
        ' xSuburbsDataSet raises an InvalidCastException here, before the transaction starts.
        xSuburbsSet = dataSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        If Not xSuburbsSet Is Nothing Then

            Try
                ' Begin a new transaction for the update 
                connDefault.BeginTransaction()
                ' First try to insert new rows into xSuburbs table
                Dim a_Enumerator As System.Collections.IEnumerator
                Try

                    a_Enumerator = xSuburbsSet.xSuburbs.GetEnumerator
                    Do While a_Enumerator.MoveNext
                        Dim a_currentxSuburbsRow As xSuburbsDataSet.xSuburbsRow = CType(a_Enumerator.Current, xSuburbsDataSet.xSuburbsRow)

                        ' Set the global current row.
                        rowxSuburbs = a_currentxSuburbsRow

                        ' Do the insert, update or remove
                        If Deklarit.Data.Helpers.IsRowChanged(rowxSuburbs) Then


                            ' Sets Gx_mode, the original name and the delete flag before the
                            ' row-state tests below; for a deleted row it also swaps rowxSuburbs
                            ' for a copy holding the original values.
                            ReadRowXsuburbs()
                            ' Test if new record
                            If rowxSuburbs.RowState = DataRowState.Added Then
                                ' This is a new record in Xsuburbs  so insert it
                                InsertXsuburbs()
                            Else
                                ' Test if deleted record in Xsuburbs
                                If _Gxremove Then
                                    Delete()
                                Else
                                    ' This is a modified record in Xsuburbs  so update it
                                    UpdateXsuburbs()
                                End If
                            End If
                        End If

                    Loop

                Finally
                    ' Dispose is called only when the enumerator supports it.
                    If TypeOf a_Enumerator Is System.IDisposable Then
                        CType(a_Enumerator, System.IDisposable).Dispose()
                    End If

                End Try
                ' Commit transaction
                connDefault.Commit()
                ' Accept the changes
                dataSet.AcceptChanges()
            Catch e As System.Exception
                ' Rollback any active transaction and end the session
                connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' Cleanup runs first even for a Nothing dataset, because InitializeMembers has already
            ' created the store.
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return 0

    End Function

    ' Other methods for xSuburbs

    ' Load row
    Private Sub LoadRowXsuburbs()

        ' Add the current row to the data set.
        AddRowXsuburbs()

    End Sub

    Private xSuburbsSelect1 As IDataReader
    Private cmxSuburbsSelect1 As Deklarit.Data.ReadWriteCommand

    ' Read row
    Private Sub ReadRowXsuburbs()

        ' Set the current mode
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxSuburbs.RowState)

        ' Added rows have no Original version in ADO.NET, so their current name is used instead;
        ' the value is compared only for non-insert rows.
        If rowxSuburbs.RowState <> DataRowState.Added Then
            m__SuburbNameOriginal = rowxSuburbs("SuburbName", DataRowVersion.Original)
        Else
            m__SuburbNameOriginal = rowxSuburbs("SuburbName")
        End If


        ' Test if flagged for deletion
        _Gxremove = rowxSuburbs.RowState = DataRowState.Deleted
        If _Gxremove Then
            ' A deleted row's current values cannot be read, so the row is replaced by a copy that
            ' holds its original values; the DELETE statement and both events then use that copy.
            rowxSuburbs = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowxSuburbs), xSuburbsDataSet.xSuburbsRow)
        End If

    End Sub


    ' Get the row with a specified primary key
    Private Sub GetByPrimaryKey()
        ' Looks up the current row's key with NOLOCK, copies both columns into rowxSuburbs, and
        ' sets RcdFound11 to 1 or 0.
        Dim cmxSuburbsSelect11 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [SuburbID], [SuburbName] FROM [xSuburbs] WITH (NOLOCK) WHERE [SuburbID] = @SuburbID ", False)
        If cmxSuburbsSelect11.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
        End If
        cmxSuburbsSelect11.SetParameter(0, rowxSuburbs("SuburbID"))
        Dim xSuburbsSelect11 As IDataReader = cmxSuburbsSelect11.FetchData
        If cmxSuburbsSelect11.HasMoreRows Then

            RcdFound11 = 1

            rowxSuburbs("SuburbID") = dsDefault.Db.GetInt64(xSuburbsSelect11, 0)
            rowxSuburbs("SuburbName") = dsDefault.Db.GetString(xSuburbsSelect11, 1)

            ' Save the original mode and set it to the mode of the row when read
            sMode11 = Gx_mode
            Gx_mode = StatementType.Select
            ' Restore the mode to the original one
            Gx_mode = sMode11

        Else

            RcdFound11 = 0

        End If
        xSuburbsSelect11.Close()

    End Sub

    Private xSuburbsSelect4 As IDataReader
    Private cmxSuburbsSelect4 As Deklarit.Data.ReadWriteCommand
    ' Lock and validate current row in xSuburbs
    Private Sub CheckOptimisticConcurrencyXsuburbs()

        ' An insert has no database row to check against, so only updates and deletes are
        ' verified.
        If Gx_mode <> StatementType.Insert Then

            ' UPDLOCK keeps the row locked until the transaction opened by Update ends, so the
            ' value checked here cannot change before the following UPDATE or DELETE runs.
            Dim cmxSuburbsSelect2 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [SuburbID], [SuburbName] FROM [xSuburbs] WITH (UPDLOCK) WHERE [SuburbID] = @SuburbID ", False)
            If cmxSuburbsSelect2.IDbCommand.Parameters.Count = 0 Then
                cmxSuburbsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
            End If
            cmxSuburbsSelect2.SetParameter(0, rowxSuburbs("SuburbID"))
            Dim xSuburbsSelect2 As IDataReader = cmxSuburbsSelect2.FetchData
            If cmxSuburbsSelect2.Locked Then
                xSuburbsSelect2.Close()

                Throw New xSuburbsDataLockedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xSuburbs")))

            ElseIf Not cmxSuburbsSelect2.HasMoreRows OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__SuburbNameOriginal, dsDefault.Db.GetString(xSuburbsSelect2, 1)) Then
                xSuburbsSelect2.Close()

                ' Either there is no corresponding row in the fetch cursor or a non-primary key attribute 
                ' has been modified since the row was read.
                Throw New xSuburbsDataChangedException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xSuburbs")))

            End If
            xSuburbsSelect2.Close()
        End If


    End Sub


    ' Insert row level Xsuburbs
    Private Sub InsertXsuburbs()

        ' The concurrency check does nothing when Gx_mode is Insert. The Updating event fires
        ' before any SQL, so handlers see the row before its database key exists.
        CheckOptimisticConcurrencyXsuburbs()
        ' Beginning part of AfterConfirm code
        AfterConfirmXsuburbs()
        ' SuburbID is not inserted. The statement returns the new identity through SCOPE_IDENTITY,
        ' which SQL Server types as numeric, hence GetDecimal and the conversion to Int64.
        Dim cmxSuburbsInsert As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xSuburbs] ([SuburbName]) VALUES (@SuburbName); SELECT SCOPE_IDENTITY()", False)
        If cmxSuburbsInsert.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbName", DbType.AnsiString, 50))
        End If
        cmxSuburbsInsert.ErrorMask = cmxSuburbsInsert.ErrorMask Or Deklarit.Data.ErrorMask.SaveDataException
        cmxSuburbsInsert.SetParameter(0, rowxSuburbs("SuburbName"))
        Dim xSuburbsInsert As IDataReader = cmxSuburbsInsert.FetchData
        ' Replaces the client-side key with the database key, so the Updated event and the dataset
        ' after AcceptChanges carry the real SuburbID.
        rowxSuburbs.SuburbID = Convert.ToInt64(xSuburbsInsert.GetDecimal(0))
        xSuburbsInsert.Close()


        ' End of level event
        OnxSuburbsUpdated(New xSuburbsEventArgs(rowxSuburbs, StatementType.Insert))
        EndLevelXsuburbs()

    End Sub


    ' Update row level Xsuburbs
    Private Sub UpdateXsuburbs()

        ' Before the UPDATE, the stored name is compared with the database under UPDLOCK; this can
        ' throw xSuburbsDataLockedException or xSuburbsDataChangedException and so abort the whole
        ' Update.
        CheckOptimisticConcurrencyXsuburbs()
        ' Beginning part of AfterConfirm code
        AfterConfirmXsuburbs()
        Dim cmxSuburbsUpdate As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [xSuburbs] SET [SuburbName]=@SuburbName  WHERE [SuburbID] = @SuburbID", False)
        If cmxSuburbsUpdate.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbName", DbType.AnsiString, 50))
            cmxSuburbsUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
        End If
        cmxSuburbsUpdate.SetParameter(0, rowxSuburbs("SuburbName"))
        cmxSuburbsUpdate.SetParameter(1, rowxSuburbs("SuburbID"))
        cmxSuburbsUpdate.ExecuteStmt()
        ' End of level event
        OnxSuburbsUpdated(New xSuburbsEventArgs(rowxSuburbs, StatementType.Update))
        EndLevelXsuburbs()

    End Sub

    ' Delete row level Xsuburbs
    Private Sub Delete()

        ' Delete sets Gx_mode itself, so the concurrency check and the Updating event both report
        ' Delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyXsuburbs()
        ' Beginning part of AfterConfirm code
        AfterConfirmXsuburbs()
        Dim cmxSuburbsDelete As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xSuburbs]  WHERE [SuburbID] = @SuburbID", False)
        If cmxSuburbsDelete.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
        End If
        cmxSuburbsDelete.ErrorMask = cmxSuburbsDelete.ErrorMask Or Deklarit.Data.ErrorMask.DeleteDataException
        cmxSuburbsDelete.SetParameter(0, rowxSuburbs("SuburbID"))
        cmxSuburbsDelete.ExecuteStmt()
        ' On a foreign key failure, CheckDeleteErrorsXsuburbs looks for a referencing xAddresses
        ' row and throws if it finds one, which Update turns into a rollback.
        If cmxSuburbsDelete.ForeignKeyError Then
            CheckDeleteErrorsXsuburbs()
        End If
        OnxSuburbsUpdated(New xSuburbsEventArgs(rowxSuburbs, StatementType.Delete))
        ' End of level event
        rowxSuburbs.Delete()
        sMode11 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelXsuburbs()
        Gx_mode = sMode11

    End Sub


    ' Delete check for level error Xsuburbs
    Private Sub CheckDeleteErrorsXsuburbs()


        ' handle errors
        Dim cmxAddressesDelete As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [AddressID] FROM [xAddresses] WITH (NOLOCK) WHERE [SuburbID] = @SuburbID ", False)
        ' TOP 1 is enough, since any single referencing address rejects the delete.
        If cmxAddressesDelete.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
        End If
        cmxAddressesDelete.SetParameter(0, rowxSuburbs("SuburbID"))
        Dim xAddressesDelete As IDataReader = cmxAddressesDelete.FetchData
        If cmxAddressesDelete.HasMoreRows Then
            xAddressesDelete.Close()
            Throw New xAddressesInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xAddresses"))
        End If
        xAddressesDelete.Close()

    End Sub


    ' End of level processing
    Private Sub EndLevelXsuburbs()

        ' Resets the modification flag after each row so it does not carry over to the next row in
        ' Update.
        IsModified = 0

    End Sub


    ''' <summary>
    ''' Builds the same query shapes as ScanStartXsuburbs but filtered to the key held in
    ''' rowxSuburbs, which FillBySuburbID set before calling.
    ''' </summary>
    Private Sub ScanBySuburbID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[SuburbID] = @SuburbID"
        ' Begin scanning command.
        If maxRows >= 0 Then

            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString11 & "  FROM [xSuburbs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SuburbID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString11 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SuburbID] ) AS DK_PAGENUM" & "   FROM [xSuburbs] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If

        Else

            scmdbuf = "SELECT " & m_SelectString11 & " FROM [xSuburbs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SuburbID] "
        End If

        cmxSuburbsSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmxSuburbsSelect4.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SuburbID", DbType.Int64))
        End If
        cmxSuburbsSelect4.SetParameter(0, rowxSuburbs("SuburbID"))

        xSuburbsSelect4 = cmxSuburbsSelect4.FetchData
        ' RcdFound11 is cleared before ScanLoadXsuburbs so that it reflects only this reader's
        ' first row.
        RcdFound11 = 0
        ScanLoadXsuburbs()
        LoadDataXsuburbs(maxRows)

    End Sub

    ''' <summary>
    ''' Starts the unfiltered scan: it builds the SQL for the requested window, opens the reader,
    ''' copies the reader's first row into rowxSuburbs, and then hands over to LoadDataXsuburbs.
    ''' </summary>
    Private Sub ScanStartXsuburbs(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Begin scanning command.
        m_WhereString = ""
        If maxRows >= 0 Then

            ' Example: startRow 0 with maxRows 10 gives SELECT TOP 10, while startRow 20 with
            ' maxRows 10 numbers the rows by SuburbID and keeps DK_PAGENUM 21 to 30.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString11 & "  FROM [xSuburbs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SuburbID]"
            Else
                ' ROW_NUMBER counts from 1, so startRow + 1 skips exactly startRow rows.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString11 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SuburbID] ) AS DK_PAGENUM" & "   FROM [xSuburbs] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If

        Else

            ' A negative maxRows ignores startRow and reads the whole table.
            scmdbuf = "SELECT " & m_SelectString11 & " FROM [xSuburbs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[SuburbID] "
        End If

        cmxSuburbsSelect4 = connDefault.GetCommand(scmdbuf, False)
        xSuburbsSelect4 = cmxSuburbsSelect4.FetchData
        RcdFound11 = 0
        ScanLoadXsuburbs()
        LoadDataXsuburbs(maxRows)

    End Sub

    ''' <summary>
    ''' Moves the reader on and stores whether it found a row in HasMoreRows, which ScanLoadXsuburbs
    ''' then tests.
    ''' </summary>
    Private Sub ScanNextXsuburbs()

        cmxSuburbsSelect4.HasMoreRows = xSuburbsSelect4.Read
        RcdFound11 = 0
        ScanLoadXsuburbs()

    End Sub

    ''' <summary>
    ''' Copies the reader's current columns into rowxSuburbs and sets RcdFound11 to 1 when a row is
    ''' available; otherwise it leaves both the row and the flag as they were.
    ''' </summary>
    Private Sub ScanLoadXsuburbs()
        Gx_mode = StatementType.Select
        If cmxSuburbsSelect4.HasMoreRows Then
            ' Save values for dataset.
            ' Save values for primary keys.

            RcdFound11 = 1

            rowxSuburbs("SuburbID") = dsDefault.Db.GetInt64(xSuburbsSelect4, 0)
            rowxSuburbs("SuburbName") = dsDefault.Db.GetString(xSuburbsSelect4, 1)

        End If

    End Sub

    ' End Load
    Private Sub ScanEndXsuburbs()

        ' Closes the reader that either scan start method opened; the two share it through the
        ' xSuburbsSelect4 field.
        xSuburbsSelect4.Close()

    End Sub

    ' After confirm processing
    Private Sub AfterConfirmXsuburbs()

        ' Begin event AfterConfirm
        OnxSuburbsUpdating(New xSuburbsEventArgs(rowxSuburbs, Gx_mode))
        ' End

    End Sub

    ' Create new row
    Private Sub CreateNewRowXsuburbs()

        ' Call New on the primary table so it can be filled in by the client
        rowxSuburbs = xSuburbsSet.xSuburbs.NewxSuburbsRow

    End Sub
    ''' <summary>
    ''' Loads the whole table, or one page of it, into xSuburbsSet. A fresh detached row is created
    ''' first because ScanLoadXsuburbs writes the first reader row into rowxSuburbs. BeginLoadData
    ''' suspends notifications, index maintenance and constraint checks during the load, and
    ''' EnforceConstraints is then put back to its value from before the load.
    ''' </summary>
    Private Sub LoadChildXsuburbs(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Create new row
        CreateNewRowXsuburbs()
        ' Load child table Xsuburbs
        Dim origCondition As Boolean = xSuburbsSet.EnforceConstraints
        xSuburbsSet.xSuburbs.BeginLoadData()
        ScanStartXsuburbs(startRow, maxRows)
        xSuburbsSet.xSuburbs.EndLoadData()
        xSuburbsSet.EnforceConstraints = origCondition

    End Sub

    ''' <summary>
    ''' Adds rows from the open reader until it runs out or maxRows rows have been added; with
    ''' maxRows -1 the count never matches, so all rows load. Example with maxRows 2 and three rows
    ''' left: rows one and two are added, and the third is read into a new row but not added,
    ''' leaving RcdFound11 at 1. Afterwards rowxSuburbs points at the table's last row, not at the
    ''' unused new row.
    ''' </summary>
    Private Sub LoadDataXsuburbs(ByVal maxRows As Integer)

        ' Load rows for Xsuburbs
        Dim nFoundRows As Integer = 0
        ' Catch loop to load all rows, or a limited number of rows.
        If (RcdFound11 <> 0) Then

            ' Copies the current reader row again; it is already in rowxSuburbs from the scan
            ' start, so this repeats the copy rather than advancing the reader.
            ScanLoadXsuburbs() ' From scan
            While RcdFound11 <> 0 AndAlso nFoundRows <> maxRows
                nFoundRows = nFoundRows + 1
                LoadRowXsuburbs()
                ' Create New Row
                CreateNewRowXsuburbs()
                ScanNextXsuburbs()
            End While
        End If

        If nFoundRows > 0 Then
            ' Any loaded row sets the found flag, even though ScanNextXsuburbs cleared it when the
            ' reader ran out.
            RcdFound11 = 1
        End If
        ScanEndXsuburbs()

        If xSuburbsSet.xSuburbs.Count > 0 Then
            rowxSuburbs = xSuburbsSet.xSuburbs(xSuburbsSet.xSuburbs.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Keyed counterpart of LoadChildXsuburbs. The caller must already have put the key into
    ''' rowxSuburbs, since no new row is created here.
    ''' </summary>
    Private Sub LoadBySuburbID(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Load rows for Xsuburbs
        Dim origCondition As Boolean = xSuburbsSet.EnforceConstraints
        xSuburbsSet.xSuburbs.BeginLoadData()
        ScanBySuburbID(startRow, maxRows)
        xSuburbsSet.xSuburbs.EndLoadData()
        xSuburbsSet.EnforceConstraints = origCondition


        If xSuburbsSet.xSuburbs.Count > 0 Then
            rowxSuburbs = xSuburbsSet.xSuburbs(xSuburbsSet.xSuburbs.Count - 1)
        End If

    End Sub

    ' Add current row to the dataset
    Private Sub AddRowXsuburbs()

        ' CreateNewRowXsuburbs must follow this before the next reader row is copied, or the row
        ' just added would be overwritten.
        xSuburbsSet.xSuburbs.AddxSuburbsRow(rowxSuburbs)

    End Sub

#End Region

#Region " Events "
    ''' <summary>
    ''' Passed to the xSuburbsUpdating and xSuburbsUpdated events with the row being written and the
    ''' kind of statement; for deletes, the row is the copy holding the original values.
    ''' </summary>
    Public Class xSuburbsEventArgs
        Inherits EventArgs

        Public Sub New(ByVal row As xSuburbsDataSet.xSuburbsRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Private m_statementType As StatementType
        Public Property Row() As xSuburbsDataSet.xSuburbsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As xSuburbsDataSet.xSuburbsRow)
                m_dataRow = Value
            End Set
        End Property

        Private m_dataRow As xSuburbsDataSet.xSuburbsRow

    End Class

    ''' <summary>
    ''' Thrown by the keyed Fill when no row has the requested SuburbID.
    ''' </summary>
    <Serializable()> _
          Public Class xSuburbsNotFoundException
        Inherits Deklarit.DataNotFoundException


        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)

        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)

        End Sub

        ''' <summary>
        ''' This protected constructor lets the exception be rebuilt from serialized data, to go
        ''' with the Serializable attribute.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub

    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the data store reports the row as locked.
    ''' </summary>
    <Serializable()> _
     Public Class xSuburbsDataLockedException
        Inherits Deklarit.DataLockedException


        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)

        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)

        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub

    End Class

    ''' <summary>
    ''' Thrown when the row is gone from the database or its SuburbName differs from the value
    ''' originally read.
    ''' </summary>
    <Serializable()> _
      Public Class xSuburbsDataChangedException
        Inherits Deklarit.DataChangedException


        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)

        End Sub


        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)

        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub

    End Class

    ''' <summary>
    ''' Thrown when a delete hits a foreign key and a row in xAddresses still refers to the suburb.
    ''' </summary>
    <Serializable()> _
     Public Class xAddressesInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException


        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)

        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)

        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub


    End Class

    Public Delegate Sub xSuburbsUpdateEventHandler(ByVal sender As Object, ByVal e As xSuburbsEventArgs)

#End Region

#Region " DataSet Events "

    ''' <summary>
    ''' Raised after each row's SQL has run, inside the open transaction, so a handler that throws
    ''' makes Update roll back.
    ''' </summary>
    Public Event xSuburbsUpdated As xSuburbsUpdateEventHandler
    Private Sub OnxSuburbsUpdated(ByVal e As xSuburbsEventArgs)
        RaiseEvent xSuburbsUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each row's INSERT, UPDATE or DELETE and after the concurrency check; the
    ''' handler receives the row whose values will be sent.
    ''' </summary>
    Public Event xSuburbsUpdating As xSuburbsUpdateEventHandler
    Private Sub OnxSuburbsUpdating(ByVal e As xSuburbsEventArgs)
        RaiseEvent xSuburbsUpdating(Me, e)
    End Sub

#End Region

#Region " Dispose Logic "


    ''' <summary>
    ''' Disposes only the data store. It is called from Finally blocks, so it also runs when a fill
    ''' or update throws.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()
    End Sub

    ' Data base initialization methods
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        ' Resets the state left by a previous call on the same adapter instance, so flags and SQL
        ' text never leak between calls.
        RcdFound11 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__SuburbNameOriginal = New Object
        IsModified = 0
        m_WhereString = ""


        ' An explicitly set transaction wins while it has not ended. Otherwise the transaction
        ' stored in the thread's named data slot is used, if any.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If

    End Sub

#End Region

End Class
