' Moves rows of the xErrorLogging SQL Server table between the database and a typed
' xErrorLoggingDataSet through the IDataAdapter contract. Each public read (Fill, FillByLogId,
' FillPage, GetRecordCount) calls InitializeMembers to build a fresh data store, opens a
' connection bound to the current transaction, and builds a SELECT. It then walks the reader,
' copying each record into a new typed row, and finally calls Cleanup to dispose the store. Update
' writes every changed row inside one database transaction, choosing insert, update or delete per
' row. Each update or delete first checks the stored values against the values the row was loaded
' with, and the Updating and Updated events are raised around each statement. The steps share
' their state through instance fields (current row, open reader, found flag, mode), so calls on
' one instance are not isolated from each other.
Imports System.ComponentModel



Public Class xErrorLoggingDataAdapter

    Implements System.Data.IDataAdapter
    Implements IxErrorLoggingDataAdapter


    ''' <summary>
    ''' Typed DataSet the current operation reads into or writes from; each public method replaces
    ''' it with the DataSet the caller passed.
    ''' </summary>
    Dim xErrorLoggingSet As xErrorLoggingDataSet

    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection; set through the Transaction property or taken
    ''' from the thread's named data slot in Initialize.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction

    ''' <summary>
    ''' Cursor row: the row being filled during a load or being written during Update. The private
    ''' methods work through this field instead of taking the row as a parameter.
    ''' </summary>
    Dim rowxErrorLogging As xErrorLoggingDataSet.xErrorLoggingRow

    ''' <summary>
    ''' Created on first call to GetFillParameters and then returned on every later call;
    ''' Fill(dataSet) inspects its first element's Value.
    ''' </summary>
    Dim fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Column list shared by the scan queries under the TM1 alias; its order must match ordinals 0
    ''' to 3 read in ScanLoadXerrorlogging.
    ''' </summary>
    Private ReadOnly m_SelectString5 As String = "TM1.[LogId], TM1.[LogDescription], TM1.[LogDate], TM1.[LogUser]"


#Region " Events and Event Arguments "

    ''' <summary>
    ''' Payload of the Updating and Updated events: the row being written and the kind of statement
    ''' run for it.
    ''' </summary>
    Public Class xErrorLoggingEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType


        Private m_dataRow As xErrorLoggingDataSet.xErrorLoggingRow


        Public Sub New(ByVal row As xErrorLoggingDataSet.xErrorLoggingRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub


        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property


        Public Property Row() As xErrorLoggingDataSet.xErrorLoggingRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As xErrorLoggingDataSet.xErrorLoggingRow)
                m_dataRow = Value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Shared signature of the xErrorLoggingUpdating and xErrorLoggingUpdated events.
    ''' </summary>
    Public Delegate Sub xErrorLoggingUpdateEventHandler(ByVal sender As Object, ByVal e As xErrorLoggingEventArgs)

#End Region

#Region " Exceptions "
    ''' <summary>
    ''' Thrown by Fill(dataSet, logId) when no record has the requested key.
    ''' </summary>
    <Serializable()> _
    Public Class xErrorLoggingNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, needed so the Serializable exception can be rebuilt from a
        ''' serialized stream.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the stored record is reported locked.
    ''' </summary>
    <Serializable()> _
        Public Class xErrorLoggingDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

    End Class


    ''' <summary>
    ''' Thrown by the concurrency check when the stored record is gone or differs from the values
    ''' the row was loaded with.
    ''' </summary>
    <Serializable()> _
        Public Class xErrorLoggingDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.new(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub

    End Class
#End Region


#Region " xErrorLogging fields "

    ''' <summary>
    ''' 1 when the last read found a record, 0 otherwise; FillByLogId turns it into its Boolean
    ''' result.
    ''' </summary>
    Dim RcdFound5 As Short
    Dim IsModified As Short
    Dim recordCount As Integer
    ''' <summary>
    ''' SQL text assembled by the scan methods before being handed to GetCommand.
    ''' </summary>
    Dim scmdbuf As String
    Dim m_WhereString As String
    ''' <summary>
    ''' True while the row being written in Update is Deleted; selects Delete over
    ''' UpdateXerrorlogging.
    ''' </summary>
    Dim _Gxremove As Boolean
    ''' <summary>
    ''' Created per call in InitializeMembers and disposed by Cleanup, so it lives for one public
    ''' operation only.
    ''' </summary>
    Dim dsDefault As Deklarit.Data.DataStore

    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager

    Dim connDefault As Deklarit.Data.ReadWriteConnection

    Dim cmxErrorLoggingSelect1 As Deklarit.Data.ReadWriteCommand
    ''' <summary>
    ''' Reader for the COUNT(*) query in GetInternalRecordCount.
    ''' </summary>
    Dim xErrorLoggingSelect1 As IDataReader

    Dim cmxErrorLoggingSelect4 As Deklarit.Data.ReadWriteCommand
    ''' <summary>
    ''' Scan reader kept open across ScanStart, ScanNext and ScanLoad until ScanEndXerrorlogging
    ''' closes it.
    ''' </summary>
    Dim xErrorLoggingSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind of the current row, passed to the Updating event; the concurrency check
    ''' returns at once when it is Insert.
    ''' </summary>
    Dim Gx_mode As StatementType

    Dim sMode5 As StatementType

    ''' <summary>
    ''' Values the row held when loaded (current values for new rows), compared column by column
    ''' with the database in CheckOptimisticConcurrencyXerrorlogging.
    ''' </summary>
    Dim m__LogDescriptionOriginal As Object
    Dim m__LogDateOriginal As Object
    Dim m__LogUserOriginal As Object


#End Region


#Region " Constructor "

    ''' <summary>
    ''' Runs at the start of every public operation. It puts an empty DataSet in place, resets
    ''' per-call state through Initialize, then builds the SQL Server data store from
    ''' Configuration.ConnectionString. Callers overwrite xErrorLoggingSet with their own DataSet
    ''' afterwards.
    ''' </summary>
    Private Sub InitializeMembers()

        xErrorLoggingSet = New xErrorLoggingDataSet
        Initialize()

        ' The slot name passed here is the same one Initialize reads the ambient transaction from.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub


#End Region


#Region " Properties "

    ''' <summary>
    ''' Assign before a Fill or Update to run it in that transaction; Initialize replaces it when it
    ''' is Nothing or its connection is gone.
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
    ''' The getter always returns Passthrough and the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property


    ''' <summary>
    ''' The getter always returns Ignore and the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property


    ''' <summary>
    ''' A new empty collection is built on each read, so mappings added to it are not kept between
    ''' calls.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection

            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Does not query the database and ignores schemaType: it returns the tables already in the
    ''' given DataSet, in their order. A DataSet with no tables yields a zero-length array, since
    ''' the bound is Count - 1 = -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim schema(dataSet.Tables.Count - 1) As System.Data.DataTable

        dataSet.Tables.CopyTo(schema, 0)

        Return schema
    End Function

    ''' <summary>
    ''' Reads the LogId column and delegates to the key overload, so a missing record raises
    ''' xErrorLoggingNotFoundException; CType fails when the value cannot become Long.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As xErrorLoggingDataSet, ByVal dataRecord As IDataRecord) As Integer
        Fill = Fill(dataSet, CType(dataRecord.Item("LogId"), Long))
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As xErrorLoggingDataSet, ByVal dataRecord As DataRow) As Integer
        Fill = Fill(dataSet, CType(dataRecord.Item("LogId"), Long))
    End Function


    ''' <summary>
    ''' Converts FillByLogId's False into an exception whose message is the "inex" resource
    ''' formatted with the table's display name.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Integer Implements IxErrorLoggingDataAdapter.Fill

        If FillByLogId(dataSet, logId) = False Then
            Dim culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
            Throw New xErrorLoggingNotFoundException(String.Format(culture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xErrorLogging")))
        End If

        ' LogId is the primary key, so a found entry is exactly one row.
        Return 1
    End Function

    ''' <summary>
    ''' Returns only the rows this call added: the table count after the load minus the count
    ''' before. Example: 3 rows present, 5 loaded, so 8 - 3 = 5.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As xErrorLoggingDataSet) As Integer Implements IxErrorLoggingDataAdapter.Fill
        Dim _recordsReturned As Integer
        ' Once the parameter from GetFillParameters has a value, this overload loads only the entry
        ' whose LogId is the first parameter's value, which must parse as Long, instead of loading
        ' all entries.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Example: a Value of 42 becomes "42", parses to 42 and loads that one record or
            ' throws NotFound.
            _recordsReturned = Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))

            Return _recordsReturned
        End If


        Try
            InitializeMembers()

            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


            xErrorLoggingSet = dataSet
            _recordsReturned = xErrorLoggingSet.xErrorLogging.Count

            ' startRow 0 with maxRows -1 selects the unpaged query, so every record is loaded
            ' ordered by LogId.
            LoadChildXerrorlogging(0, -1)
            _recordsReturned = xErrorLoggingSet.xErrorLogging.Count - _recordsReturned

            ' Marks the loaded rows Unchanged, so a later Update does not treat them as Added and
            ' insert them again.
            dataSet.AcceptChanges()
        Finally
            ' Runs even when the read throws, so the data store is always disposed.
            Cleanup()
        End Try
        Return _recordsReturned
    End Function


    Public Overridable Function FillByLogId(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Boolean Implements IxErrorLoggingDataAdapter.FillByLogId

        Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            xErrorLoggingSet = dataSet
            rowxErrorLogging = xErrorLoggingSet.xErrorLogging.NewxErrorLoggingRow

            rowxErrorLogging.LogId = logId

            LoadByLogId(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        ' LoadDataXerrorlogging leaves this at 1 when at least one row was added.
        If (RcdFound5 = 0) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A typed DataSet goes straight through. Any other DataSet gets a temporary typed one that is
    ''' filled and then merged into it; the returned count is that of the typed fill.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxErrorLoggingDataAdapter.Fill


        xErrorLoggingSet = TryCast(dataSet, xErrorLoggingDataSet)
        If Not xErrorLoggingSet Is Nothing Then
            Return Fill(xErrorLoggingSet)
        End If

        xErrorLoggingSet = New xErrorLoggingDataSet
        Fill = Fill(xErrorLoggingSet)
        dataSet.Merge(xErrorLoggingSet)
    End Function


    ''' <summary>
    ''' startRow is a zero-based offset and maxRows a page size in LogId order; a negative maxRows
    ''' loads every record.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xErrorLoggingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxErrorLoggingDataAdapter.FillPage

        Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            xErrorLoggingSet = dataSet

            LoadChildXerrorlogging(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts every record in the table using its own data store, which Cleanup disposes
    ''' afterwards.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IxErrorLoggingDataAdapter.GetRecordCount

        Dim returnValue As Integer

        Try
            InitializeMembers()
            returnValue = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Expects dsDefault to exist already; a NULL result is reported as 0.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' NOLOCK reads without shared locks, so the count can include rows other sessions have not
        ' committed.
        cmxErrorLoggingSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xErrorLogging] WITH (NOLOCK) ", False)

        xErrorLoggingSelect1 = cmxErrorLoggingSelect1.FetchData()

        If xErrorLoggingSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xErrorLoggingSelect1.GetInt32(0)
        End If

        xErrorLoggingSelect1.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' Builds one Int64 parameter named LogId with no value from the SqlClient factory. Setting its
    ''' Value switches Fill(dataSet) from loading all records to loading that one key.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            With System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
                Dim logIdParameter As System.Data.Common.DbParameter = .CreateParameter
                logIdParameter.ParameterName = "LogId"
                logIdParameter.DbType = Data.DbType.Int64

                fillDataParameters = New System.Data.Common.DbParameter() {logIdParameter}

            End With
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Writes every changed row in one transaction and returns how many changed rows were seen. On
    ''' any exception everything is rolled back and rethrown, and AcceptChanges is not reached, so
    ''' row states are kept.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxErrorLoggingDataAdapter.Update
        'Update data in the database using the data in the DataSet
        Dim _recordsUpdated As Integer

        InitializeMembers()

        Try
            ' A DataSet of another type throws InvalidCastException here; the store is still released.
            xErrorLoggingSet = dataSet


            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


            If xErrorLoggingSet Is Nothing Then
                Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
            End If
        Catch
            Cleanup()
            Throw
        End Try
        Try
            connDefault.BeginTransaction()

            ' The loop variable is the shared field, so ReadRowXerrorlogging and the write methods
            ' all act on the current row.
            For Each rowxErrorLogging In xErrorLoggingSet.xErrorLogging
                If Deklarit.Data.Helpers.IsRowChanged(rowxErrorLogging) Then
                    _recordsUpdated += 1
                    ReadRowXerrorlogging()
                    ' Added rows are inserted; rows flagged Deleted by ReadRowXerrorlogging are
                    ' deleted; any other changed row is updated.
                    If rowxErrorLogging.RowState = DataRowState.Added Then
                        InsertXerrorlogging()
                    Else
                        If _Gxremove Then
                            Delete()
                        Else
                            UpdateXerrorlogging()
                        End If
                    End If
                End If
            Next

            ' Changes are accepted only after every row has been written and committed.
            connDefault.Commit()
            dataSet.AcceptChanges()

        Catch Ex As Exception
            ' Undoes every row this call has already written, not only the one that failed.
            connDefault.Rollback()
            Throw Ex

        Finally
            Cleanup()
        End Try
        Return _recordsUpdated
    End Function

#End Region

#Region " Load Methods "

    ''' <summary>
    ''' Adds the cursor row to the table once a scanned record has been copied into it.
    ''' </summary>
    Private Sub LoadRowXerrorlogging()

        AddRowXerrorlogging()

    End Sub

    ''' <summary>
    ''' Prepares the current row before a write. It takes the mode from RowState, passes LogDate
    ''' through ResetMillisecondsObject, and captures the loaded values for the concurrency check.
    ''' For deletes it swaps in a clone of the original values.
    ''' </summary>
    Private Sub ReadRowXerrorlogging()


        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxErrorLogging.RowState)

        ' Skipped for Deleted rows, because reading the current version of a Deleted DataRow
        ' throws.
        If rowxErrorLogging.RowState <> DataRowState.Deleted Then
            rowxErrorLogging("LogDate") = Deklarit.Utils.DateTimeUtil.ResetMillisecondsObject(rowxErrorLogging("LogDate"))
        End If


        ' Added rows have no Original version, so their current values stand in as the originals.
        If rowxErrorLogging.RowState <> DataRowState.Added Then

                m__LogDescriptionOriginal = rowxErrorLogging("LogDescription", DataRowVersion.Original)
                m__LogDateOriginal = rowxErrorLogging("LogDate", DataRowVersion.Original)
                m__LogUserOriginal = rowxErrorLogging("LogUser", DataRowVersion.Original)

        Else

                m__LogDescriptionOriginal = rowxErrorLogging("LogDescription")
                m__LogDateOriginal = rowxErrorLogging("LogDate")
                m__LogUserOriginal = rowxErrorLogging("LogUser")

        End If


        _Gxremove = rowxErrorLogging.RowState = DataRowState.Deleted

        ' A Deleted row's current values cannot be read, so the clone carries the original values,
        ' including LogId, into Delete.
        If _Gxremove Then
            rowxErrorLogging = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowxErrorLogging)
        End If

    End Sub


    ''' <summary>
    ''' Reads one record by key into the cursor row without locks and sets RcdFound5 to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()


        Dim cmLocal As Deklarit.Data.ReadWriteCommand
        Dim xErrorLoggingSelect As IDataReader


        cmLocal = connDefault.GetCommand("SELECT [LogId], [LogDescription], [LogDate], [LogUser] FROM [xErrorLogging] WITH (NOLOCK) WHERE [LogId] = @LogId ", False)


        ' Parameters are added only when the command arrives without them, so a command that comes
        ' back again keeps its single @LogId.
        If cmLocal.IDbCommand.Parameters.Count = 0 Then
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogId", System.Data.DbType.Int64))
        End If
        cmLocal.SetParameter(0, rowxErrorLogging("LogId"))


        xErrorLoggingSelect = cmLocal.FetchData()


        If cmLocal.HasMoreRows Then

            RcdFound5 = 1

            rowxErrorLogging("LogId") = dsDefault.Db.GetInt64(xErrorLoggingSelect, 0)
            rowxErrorLogging("LogDescription") = dsDefault.Db.GetString(xErrorLoggingSelect, 1)
            rowxErrorLogging("LogDate") = dsDefault.Db.GetDateTime(xErrorLoggingSelect, 2)
            rowxErrorLogging("LogUser") = dsDefault.Db.GetString(xErrorLoggingSelect, 3)

            sMode5 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode5
        Else

            RcdFound5 = 0

        End If
        xErrorLoggingSelect.Close()

    End Sub

    ''' <summary>
    ''' Runs for updates and deletes; inserts return at once. It rereads the stored record under
    ''' UPDLOCK, which holds an update lock until the transaction ends, and compares each non-key
    ''' column with the values captured in ReadRowXerrorlogging.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyXerrorlogging()

        Dim cmLocal As Deklarit.Data.ReadWriteCommand
        Dim xErrorLoggingSelect As IDataReader

        If Gx_mode = StatementType.Insert Then Exit Sub

        cmLocal = connDefault.GetCommand("SELECT [LogId], [LogDescription], [LogDate], [LogUser] FROM [xErrorLogging] WITH (UPDLOCK) WHERE [LogId] = @LogId ", False)


        If cmLocal.IDbCommand.Parameters.Count = 0 Then cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogId", Data.DbType.Int64))
        cmLocal.SetParameter(0, rowxErrorLogging("LogId"))


        xErrorLoggingSelect = cmLocal.FetchData()


        ' The reader is closed before throwing so it is not left open on the connection.
        If cmLocal.Locked Then
            xErrorLoggingSelect.Close()
            Dim culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
            Throw New xErrorLoggingDataLockedException(String.Format(culture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xErrorLogging")))
        End If

        ' A missing record or any differing column throws. Example: LogUser was loaded as "a" and
        ' another session stored "b", so the check throws and Update rolls back every row.
        If Not cmLocal.HasMoreRows OrElse Not (Deklarit.Utils.StringUtil.ObjectStringEquals(m__LogDescriptionOriginal, dsDefault.Db.GetString(xErrorLoggingSelect, 1))) OrElse Not (Deklarit.Utils.DateTimeUtil.ObjectDateTimeEquals(m__LogDateOriginal, dsDefault.Db.GetDateTime(xErrorLoggingSelect, 2))) OrElse Not (Deklarit.Utils.StringUtil.ObjectStringEquals(m__LogUserOriginal, dsDefault.Db.GetString(xErrorLoggingSelect, 3))) Then
            xErrorLoggingSelect.Close()
            Dim culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
            Throw New xErrorLoggingDataChangedException(String.Format(culture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xErrorLogging")))
        End If
        xErrorLoggingSelect.Close()
    End Sub

    ' Update and Delete Record Methods

    Private Sub InsertXerrorlogging()

        Dim cmLocal As Deklarit.Data.ReadWriteCommand


        ' For an Insert mode the check exits without reading.
        CheckOptimisticConcurrencyXerrorlogging()

        AfterConfirmXerrorlogging()
        ' LogId is not sent: the database generates it, and SCOPE_IDENTITY() returns it in the
        ' same batch.
        cmLocal = connDefault.GetCommand("INSERT INTO [xErrorLogging] ([LogDescription], [LogDate], [LogUser]) VALUES (@LogDescription, @LogDate, @LogUser); SELECT SCOPE_IDENTITY()", False)

        If cmLocal.IDbCommand.Parameters.Count = 0 Then
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogDescription", System.Data.DbType.AnsiString))
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogDate", System.Data.DbType.DateTime))
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogUser", Data.DbType.AnsiString, 50))

        End If
        cmLocal.ErrorMask = cmLocal.ErrorMask Or Deklarit.Data.ErrorMask.NODUPLICATES
        cmLocal.SetParameter(0, rowxErrorLogging("LogDescription"))
        cmLocal.SetParameterDateTimeObject(1, rowxErrorLogging("LogDate"))
        cmLocal.SetParameter(2, rowxErrorLogging("LogUser"))

        Dim xErrorLoggingInsert As IDataReader
        xErrorLoggingInsert = cmLocal.FetchData()
        ' SCOPE_IDENTITY() comes back as a decimal, so e.g. 17D is converted to 17 and written
        ' into the row's key.
        rowxErrorLogging.LogId = System.Convert.ToInt64(xErrorLoggingInsert.GetDecimal(0))
        xErrorLoggingInsert.Close()

        ' Raised after the INSERT, inside the still-open transaction, with the new key already in
        ' the row.
        OnxErrorLoggingUpdated(New xErrorLoggingEventArgs(rowxErrorLogging, StatementType.Insert))

        EndLevelXerrorlogging()
    End Sub


    ''' <summary>
    ''' Order: concurrency check, Updating event, UPDATE, Updated event; a throw at any step makes
    ''' Update roll back.
    ''' </summary>
    Private Sub UpdateXerrorlogging()

        Dim cmLocal As Deklarit.Data.ReadWriteCommand

        CheckOptimisticConcurrencyXerrorlogging()

        AfterConfirmXerrorlogging()
        cmLocal = connDefault.GetCommand("UPDATE [xErrorLogging] SET [LogDescription]=@LogDescription, [LogDate]=@LogDate, [LogUser]=@LogUser  WHERE [LogId] = @LogId", False)
        If cmLocal.IDbCommand.Parameters.Count = 0 Then
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogDescription", System.Data.DbType.AnsiString))
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogDate", System.Data.DbType.DateTime))
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogUser", Data.DbType.AnsiString, 50))
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogId", System.Data.DbType.Int64))
        End If
        ' Ordinals follow the order the parameters were added: description, date, user, then the
        ' key.
        cmLocal.SetParameter(0, rowxErrorLogging("LogDescription"))
        cmLocal.SetParameterDateTimeObject(1, rowxErrorLogging("LogDate"))
        cmLocal.SetParameter(2, rowxErrorLogging("LogUser"))
        cmLocal.SetParameter(3, rowxErrorLogging("LogId"))


        cmLocal.ExecuteStmt()


        OnxErrorLoggingUpdated(New xErrorLoggingEventArgs(rowxErrorLogging, StatementType.Update))

        EndLevelXerrorlogging()
    End Sub


    Private Sub Delete()
        Dim cmLocal As Deklarit.Data.ReadWriteCommand


        ' Set explicitly so the concurrency check does not return early and the Updating event
        ' reports Delete.
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyXerrorlogging()

        AfterConfirmXerrorlogging()
        cmLocal = connDefault.GetCommand("DELETE FROM [xErrorLogging]  WHERE [LogId] = @LogId", False)
        If cmLocal.IDbCommand.Parameters.Count = 0 Then
            cmLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogId", System.Data.DbType.Int64))
        End If
        ' The statement's error mask gains ErrorMask.NOCHILDREN for this delete.
        cmLocal.ErrorMask = cmLocal.ErrorMask Or Deklarit.Data.ErrorMask.NOCHILDREN


        cmLocal.SetParameter(0, rowxErrorLogging("LogId"))


        cmLocal.ExecuteStmt()


        OnxErrorLoggingUpdated(New xErrorLoggingEventArgs(rowxErrorLogging, StatementType.Delete))

        ' Marks the row deleted only after the DELETE has run and the Updated event has been
        ' raised.
        rowxErrorLogging.Delete()


        sMode5 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelXerrorlogging()
        Gx_mode = sMode5

    End Sub

    Private Sub EndLevelXerrorlogging()

        IsModified = 0

    End Sub

#End Region

#Region " SELECT Methods "


    Private Sub ScanByLogId(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[LogId] = @LogId"
        ' Using cursor xErrorLoggingSelect4

        If maxRows >= 0 Then

            If startRow = 0 Then

                ' maxRows is concatenated as a number; a value of 0 gives TOP 0 and returns no
                ' rows.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString5 & "  FROM [xErrorLogging] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LogId]"

            Else

                ' Example: startRow 20, maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30, the 21st to
                ' 30th rows in LogId order.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString5 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[LogId] ) AS DK_PAGENUM  " & " FROM [xErrorLogging] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If

        Else

            scmdbuf = "SELECT " & m_SelectString5 & " FROM [xErrorLogging] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LogId] "

        End If


        cmxErrorLoggingSelect4 = connDefault.GetCommand(scmdbuf, False)


        If cmxErrorLoggingSelect4.IDbCommand.Parameters.Count = 0 Then
            cmxErrorLoggingSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogId", System.Data.DbType.Int64))
        End If
        ' The key comes from the placeholder row FillByLogId set up.
        cmxErrorLoggingSelect4.SetParameter(0, rowxErrorLogging("LogId"))


        xErrorLoggingSelect4 = cmxErrorLoggingSelect4.FetchData()

        ' Reset so ScanLoadXerrorlogging alone decides, from HasMoreRows, whether a record was
        ' found.
        RcdFound5 = 0

        ScanLoadXerrorlogging()
        LoadDataXerrorlogging(maxRows)
    End Sub


    ' SELECT WITH CASCADE DISPLAY

    Private Sub ScanStartXerrorlogging(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' An empty filter makes the same three query shapes cover the whole table.
        m_WhereString = ""
        ' Using cursor xErrorLoggingSelect4

        If maxRows >= 0 Then

            If startRow = 0 Then

                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString5 & "  FROM [xErrorLogging] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LogId]"

            Else

                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString5 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[LogId] ) AS DK_PAGENUM  " & " FROM [xErrorLogging] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If

        Else

            scmdbuf = "SELECT " & m_SelectString5 & " FROM [xErrorLogging] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LogId] "

        End If


        cmxErrorLoggingSelect4 = connDefault.GetCommand(scmdbuf, False)


        xErrorLoggingSelect4 = cmxErrorLoggingSelect4.FetchData()

        RcdFound5 = 0

        ScanLoadXerrorlogging()
        LoadDataXerrorlogging(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader, stores whether a record remains in HasMoreRows, and copies that record
    ''' into the cursor row; RcdFound5 stays 0 at the end.
    ''' </summary>
    Private Sub ScanNextXerrorlogging()
        cmxErrorLoggingSelect4.HasMoreRows = xErrorLoggingSelect4.Read()


        RcdFound5 = 0

        ScanLoadXerrorlogging()
    End Sub


    ''' <summary>
    ''' Copies the reader's current record into the cursor row when one is there. The paged query
    ''' adds DK_PAGENUM as a fifth column, which is not read.
    ''' </summary>
    Private Sub ScanLoadXerrorlogging()

        Gx_mode = StatementType.Select

        If cmxErrorLoggingSelect4.HasMoreRows Then
            RcdFound5 = 1

            rowxErrorLogging("LogId") = dsDefault.Db.GetInt64(xErrorLoggingSelect4, 0)
            rowxErrorLogging("LogDescription") = dsDefault.Db.GetString(xErrorLoggingSelect4, 1)
            rowxErrorLogging("LogDate") = dsDefault.Db.GetDateTime(xErrorLoggingSelect4, 2)
            rowxErrorLogging("LogUser") = dsDefault.Db.GetString(xErrorLoggingSelect4, 3)

        End If


    End Sub

    ''' <summary>
    ''' Closes the scan reader; LoadDataXerrorlogging calls it once per scan, whether or not rows
    ''' were found.
    ''' </summary>
    Private Sub ScanEndXerrorlogging()

        xErrorLoggingSelect4.Close()

    End Sub

#End Region


#Region " Extended Code "


    ''' <summary>
    ''' Raises Updating before each write with the current mode; an exception from a handler stops
    ''' the write and Update rolls back.
    ''' </summary>
    Private Sub AfterConfirmXerrorlogging()
        OnxErrorLoggingUpdating(New xErrorLoggingEventArgs(rowxErrorLogging, Gx_mode))
    End Sub

#End Region

#Region " CREATE NEW RELATED ROWS "


    ''' <summary>
    ''' The new detached row becomes the one the next scanned record is copied into.
    ''' </summary>
    Private Sub CreateNewRowXerrorlogging()

        rowxErrorLogging = xErrorLoggingSet.xErrorLogging.NewxErrorLoggingRow

    End Sub

#End Region

#Region " LOAD DATA IN DATASET "


    ''' <summary>
    ''' BeginLoadData turns off notifications, index upkeep and constraints while rows are added;
    ''' EnforceConstraints is saved first and restored afterwards.
    ''' </summary>
    Private Sub LoadChildXerrorlogging(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowXerrorlogging()

        Dim temp As Boolean = xErrorLoggingSet.EnforceConstraints

        xErrorLoggingSet.xErrorLogging.BeginLoadData()

        ScanStartXerrorlogging(startRow, maxRows)

        xErrorLoggingSet.xErrorLogging.EndLoadData()

        xErrorLoggingSet.EnforceConstraints = temp

    End Sub

    ''' <summary>
    ''' Adds a row, makes a fresh row, and advances the reader until it runs out or maxRows rows
    ''' have been added. A maxRows of -1 never equals the counter, so no limit applies. Example:
    ''' maxRows 2 with 5 records adds two rows.
    ''' </summary>
    Private Sub LoadDataXerrorlogging(ByVal maxRows As Integer)

        Dim localRows As Integer = 0

        If RcdFound5 <> 0 Then

            ScanLoadXerrorlogging()

            While RcdFound5 <> 0 AndAlso localRows <> maxRows

                localRows += 1
                LoadRowXerrorlogging()
                CreateNewRowXerrorlogging()
                ScanNextXerrorlogging()
            End While
        End If
        ' Guarantees the found flag is 1 whenever any row was added.
        If localRows > 0 Then
            RcdFound5 = 1
        End If

        ScanEndXerrorlogging()

        ' The cursor ends on the table's last row, which can be a row that was there before this
        ' load.
        If xErrorLoggingSet.xErrorLogging.Count > 0 Then
            rowxErrorLogging = xErrorLoggingSet.xErrorLogging(xErrorLoggingSet.xErrorLogging.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Wraps the key lookup in the same BeginLoadData/EndLoadData and EnforceConstraints handling
    ''' as LoadChildXerrorlogging.
    ''' </summary>
    Private Sub LoadByLogId(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim temp As Boolean = xErrorLoggingSet.EnforceConstraints
        xErrorLoggingSet.xErrorLogging.BeginLoadData()
        ScanByLogId(startRow, maxRows)
        xErrorLoggingSet.xErrorLogging.EndLoadData()

        xErrorLoggingSet.EnforceConstraints = temp


        If xErrorLoggingSet.xErrorLogging.Count > 0 Then
            rowxErrorLogging = xErrorLoggingSet.xErrorLogging(xErrorLoggingSet.xErrorLogging.Count - 1)
        End If


    End Sub

#End Region

#Region " ADD DATA TO DATASET "

    ''' <summary>
    ''' Appends the cursor row to the table through the typed add method.
    ''' </summary>
    Private Sub AddRowXerrorlogging()

        xErrorLoggingSet.xErrorLogging.AddxErrorLoggingRow(rowxErrorLogging)

    End Sub

#End Region

#Region " Events "



    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE, before the transaction commits.
    ''' </summary>
    Public Event xErrorLoggingUpdated As xErrorLoggingUpdateEventHandler


    Private Sub OnxErrorLoggingUpdated(ByVal e As xErrorLoggingEventArgs)

        ' xErrorLoggingUpdatedEvent is the backing field Visual Basic creates for the event; it is
        ' Nothing when no handler is attached.
        If Not (xErrorLoggingUpdatedEvent Is Nothing) Then

            RaiseEvent xErrorLoggingUpdated(Me, e)
        End If

    End Sub



    ''' <summary>
    ''' Raised before each write, after the concurrency check, through AfterConfirmXerrorlogging.
    ''' </summary>
    Public Event xErrorLoggingUpdating As xErrorLoggingUpdateEventHandler

    Private Sub OnxErrorLoggingUpdating(ByVal e As xErrorLoggingEventArgs)

        If Not (xErrorLoggingUpdatingEvent Is Nothing) Then

            RaiseEvent xErrorLoggingUpdating(Me, e)
        End If

    End Sub


#End Region

#Region " Cleanup code "

    ''' <summary>
    ''' Disposes the data store InitializeMembers created; every public operation calls this in a
    ''' Finally, so the next call must build a new one.
    ''' </summary>
    Protected Sub Cleanup()


        dsDefault.Dispose()


    End Sub

#End Region


#Region " Initialization code "

    ''' <summary>
    ''' Resets per-call state and loads the two resource managers: one for messages such as "inex",
    ''' "lock", "waschg" and "nulldset", and one for table names from this assembly's "Tables"
    ''' resources.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance ' must assign here else there is a bug in framework deklarit!
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)


        RcdFound5 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False


        ' Placeholders that ReadRowXerrorlogging replaces before any concurrency check runs.
        m__LogDescriptionOriginal = New Object
        m__LogDateOriginal = New Object
        m__LogUserOriginal = New Object

        IsModified = 0
        m_WhereString = ""

        ' A transaction assigned through the Transaction property wins while it runs. Otherwise, or
        ' once it has ended, the one stored in the thread's named data slot is used, if any.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' Thread.GetData returns Nothing when the slot is empty, leaving Transaction as
            ' Nothing.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If

    End Sub


#End Region

End Class

'xErrorLoggingDataAdapter End of Class
