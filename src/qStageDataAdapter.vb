' Loads rows of the qStage SQL Server table into a typed qStageDataSet and writes changed rows
' back, acting as an IDataAdapter. The Fill overloads load every row, one row by StageID, or a
' page. Each builds a SELECT, reads each record into rowqStage through one shared reader and adds
' it to the table. Update walks the changed rows inside one transaction, re-reads each stored row
' under UPDLOCK to compare it with the values first loaded, then inserts, updates or deletes it,
' raising qStageUpdating before and qStageUpdated after each statement. Each public method that
' reaches the database calls InitializeMembers for a fresh DataStore and disposes it through
' Cleanup, while the private steps share per-call state in fields, so they rely on the order the
' public methods set up.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Configuration
Imports System.Text
Imports System.Resources
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Members such as Fill(DataSet) and Update satisfy IDataAdapter and IqStageDataAdapter through a
''' single Implements clause.
''' </summary>
Public Class qStageDataAdapter
 Implements IDataAdapter
      Implements IqStageDataAdapter


        ' Member variables
        Private qStageSet As qStageDataSet
        ''' <summary>
        ''' Passed to every GetReadWriteConnection call; set through the Transaction property or,
        ''' failing that, taken from the thread's transaction slot in Initialize.
        ''' </summary>
        Private daCurrentTransaction As IDbTransaction
        ''' <summary>
        ''' The row that every private step reads from or writes to: a detached receiver row during
        ''' loads, and during Update the row being saved, or a copy of its original values for
        ''' deletes.
        ''' </summary>
        Private rowqStage As qStageDataSet.qStageRow
        ''' <summary>
        ''' Created once by GetFillParameters and then kept; once its first parameter has a Value,
        ''' Fill(qStageDataSet) loads only that stage.
        ''' </summary>
        Private fillDataParameters As System.Data.Common.DbParameter()
         ''' <summary>
         ''' Column order here (ID, description, active) matches the ordinals 0, 1 and 2 that
         ''' ScanLoadQstage reads.
         ''' </summary>
         Private ReadOnly m_SelectString26 As String = "TM1.[StageID], TM1.[StageDescription], TM1.[StageIsActive]"


        ''' <summary>
        ''' Raised after each insert, update or delete statement has run for a row.
        ''' </summary>
        Public Event qStageUpdated As qStageUpdateEventHandler
        ''' <summary>
        ''' Raised from AfterConfirmQstage, after the concurrency check and before the write
        ''' statement.
        ''' </summary>
        Public Event qStageUpdating As qStageUpdateEventHandler

' Delegate declarations
Public Delegate Sub qStageUpdateEventHandler(ByVal sender As Object, ByVal e As qStageEventArgs)

''' <summary>
''' Gives event handlers the row being saved and whether it is an insert, update or delete.
''' </summary>
Public Class qStageEventArgs
    Inherits EventArgs
    Private m_statementType As StatementType
    Private m_dataRow As qStageDataSet.qStageRow

    Public Sub New(ByVal row As qStageDataSet.qStageRow, ByVal statementType As StatementType)
        m_dataRow = row
        m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
        Get
            Return m_statementType
        End Get
    End Property

    Public Property Row() As qStageDataSet.qStageRow
        Get
            Return m_dataRow
        End Get
        Set(ByVal value As qStageDataSet.qStageRow)
            m_dataRow = value
        End Set
    End Property
End Class

''' <summary>
''' Set to 1 when the last read produced a row and 0 when it did not; FillByStageID's result and the
''' loop in LoadDataQstage depend on it.
''' </summary>
Private RcdFound26 As Short
Private IsModified As Short
Private recordCount As Integer
Private scmdbuf As String
Private m_WhereString As String
Private _Gxremove As Boolean

''' <summary>
''' Rebuilt by InitializeMembers on every public call and disposed by Cleanup, so it never outlives
''' one call.
''' </summary>
Private dsDefault As DataStore
Private resourceManager As System.Resources.ResourceManager
Private resourceManagerTables As System.Resources.ResourceManager
Private connDefault As ReadWriteConnection
''' <summary>
''' Command and reader for the COUNT(*) query in GetInternalRecordCount.
''' </summary>
Private cmqStageSelect1 As ReadWriteCommand
Private qStageSelect1 As IDataReader
''' <summary>
''' Command and reader shared by the scan methods: ScanStartQstage or ScanByStageID opens them,
''' ScanNextQstage advances the reader and ScanEndQstage closes it.
''' </summary>
Private cmqStageSelect4 As ReadWriteCommand
Private qStageSelect4 As IDataReader
''' <summary>
''' Statement type of the current row; it goes to the qStageUpdating event and makes the concurrency
''' check skip inserts.
''' </summary>
Private Gx_mode As StatementType
Private sMode26 As StatementType


''' <summary>
''' Captured by ReadRowQstage and compared by CheckOptimisticConcurrencyQstage against what is
''' stored now.
''' </summary>
Private m__StageDescriptionOriginal As Object
Private m__StageIsActiveOriginal As Object

#Region "Constructors"
''' <summary>
''' Replaces qStageSet with an empty set, which callers then overwrite with their own, resets
''' per-call fields and resolves the transaction via Initialize, then opens a new DataStore on
''' Configuration.ConnectionString.
''' </summary>
Private Sub InitializeMembers()
    qStageSet = New qStageDataSet
    Me.Initialize()
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
End Sub
#End Region

#Region "IDataAdapter Implementation"
''' <summary>
''' Not part of IDataAdapter; set it before Fill or Update to run them inside a caller's
''' transaction.
''' </summary>
Public Property Transaction() As IDbTransaction
    Get
        Return Me.daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
        Me.daCurrentTransaction = Value
    End Set
End Property

''' <summary>
''' Always reports Passthrough; values assigned through the setter are discarded.
''' </summary>
Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
        Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
    End Set
End Property

''' <summary>
''' Always reports Ignore; the setter keeps nothing.
''' </summary>
Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
        Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
    End Set
End Property

''' <summary>
''' Returns a new, empty collection on each call, so mappings added to it are not kept.
''' </summary>
Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
        Return New DataTableMappingCollection()
    End Get
End Property

''' <summary>
''' Returns the tables already in dataSet without running any query; schemaType is not read. For a
''' set with no tables, the array bound is -1, giving an empty array.
''' </summary>
Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim tables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(tables, 0)
    Return tables
End Function

''' <summary>
''' CLng needs a numeric StageID; a DBNull value there makes the conversion throw before any query
''' runs.
''' </summary>
Public Overridable Overloads Function Fill(ByVal dataSet As qStageDataSet, ByVal dataRecord As IDataRecord) As Integer
    Return Fill(dataSet, CLng(dataRecord("StageID")))
End Function

Public Overridable Overloads Function Fill(ByVal dataSet As qStageDataSet, ByVal dataRecord As DataRow) As Integer
    Return Fill(dataSet, CLng(dataRecord("StageID")))
End Function

''' <summary>
''' Throws qStageNotFoundException, its message built from the "inex" resource and the table's
''' display name, when no row matches. Returns 0 whether or not a row was loaded.
''' </summary>
Public Overridable Overloads Function Fill(ByVal dataSet As qStageDataSet, ByVal stageID As Long) As Integer Implements IqStageDataAdapter.Fill
    If Not FillByStageID(dataSet, stageID) Then
        Throw New qStageNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("qStage")))
    End If
    Return 0
End Function

Public Overridable Overloads Function Fill(ByVal dataSet As qStageDataSet) As Integer Implements IqStageDataAdapter.Fill
    ' Once the parameter from GetFillParameters has a Value, this Fill loads only the stage whose number is in
    ' that parameter's Value. The Value is parsed as a Long.
    If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
        ' The Value is turned into text and parsed, so a non-numeric Value throws FormatException.
        Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
    Else
        Try
            Me.InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            Me.qStageSet = dataSet
            ' startRow 0 and maxRows -1 select the form with no TOP or paging, so every row is
            ' loaded in StageID order.
            Me.LoadChildQstage(0, -1)
            ' Marks the loaded rows Unchanged so a later Update does not write them back.
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
    End If
    Return 0
End Function

''' <summary>
''' Creates a detached row holding stageID; ScanByStageID reads the parameter from it and fills it,
''' and LoadDataQstage adds it to the set only if the query returns it. Returns False when nothing
''' matched, leaving the set without a new row.
''' </summary>
Public Overridable Overloads Function FillByStageID(ByVal dataSet As qStageDataSet, ByVal stageID As Long) As Boolean Implements IqStageDataAdapter.FillByStageID
    Me.InitializeMembers()
    Try
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.qStageSet = dataSet

        ' The row is not yet in the table; it acts both as the parameter source and as the
        ' receiver for the query's result.
        rowqStage = qStageSet.qStage.NewqStageRow()
        rowqStage.StageID = stageID

        Me.LoadByStageID(0, -1)
        dataSet.AcceptChanges()
    Finally
        Me.Cleanup()
    End Try

    ' RcdFound26 survives Cleanup, which only disposes the data store.
    If Me.RcdFound26 = 0 Then
        Return False
    End If
    Return True
End Function

''' <summary>
''' A typed set is filled directly. Any other set receives the rows through a temporary
''' qStageDataSet merged into it. Both paths return 0.
''' </summary>
Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IqStageDataAdapter.Fill
    qStageSet = TryCast(dataSet, qStageDataSet)
    If Not qStageSet Is Nothing Then
        Return Fill(qStageSet)
    Else
        qStageSet = New qStageDataSet
        Fill(qStageSet)
        dataSet.Merge(qStageSet)
        Return 0
    End If
End Function

''' <summary>
''' startRow is a zero-based offset: startRow 20 with maxRows 10 loads the rows numbered 21 to 30 in
''' StageID order. A negative maxRows loads every row and ignores startRow. Returns 0, not the
''' number of rows.
''' </summary>
Public Overridable Overloads Function FillPage(ByVal dataSet As qStageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqStageDataAdapter.FillPage
    Me.InitializeMembers()
    Try
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.qStageSet = dataSet
        Me.LoadChildQstage(startRow, maxRows)
        dataSet.AcceptChanges()
    Finally
        Me.Cleanup()
    End Try
    Return 0
End Function

Public Overridable Overloads Function GetRecordCount() As Integer Implements IqStageDataAdapter.GetRecordCount
    Try
        Me.InitializeMembers()
        ' The count is computed before Finally runs Cleanup and disposes the store.
        Return Me.GetInternalRecordCount()
    Finally
        Me.Cleanup()
    End Try
End Function

Private Overloads Function GetInternalRecordCount() As Integer

    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

    ' NOLOCK reads without shared locks, so the count may include rows from transactions not yet
    ' committed.
    cmqStageSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qStage] WITH (NOLOCK) ", False)
    qStageSelect1 = cmqStageSelect1.FetchData()

    If qStageSelect1.IsDBNull(0) Then
        recordCount = 0
    Else
        recordCount = qStageSelect1.GetInt32(0)
    End If

    qStageSelect1.Close()
    Return Me.recordCount
End Function

Public Overridable Overloads Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    ' The array is created once and the same instance is returned afterwards, so a Value set on it
    ' by the caller is seen by the next Fill(qStageDataSet).
    If fillDataParameters Is Nothing Then
        Dim adoNetFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
        Dim stageIDParameter As DbParameter = adoNetFactory.CreateParameter()
        stageIDParameter.ParameterName = "StageID"
        ' Int64 matches the Long that Fill(qStageDataSet) parses the Value into.
        stageIDParameter.DbType = DbType.Int64
        fillDataParameters = New DbParameter() {stageIDParameter}
    End If
    Return fillDataParameters
End Function

''' <summary>
''' Saves every changed row in one transaction. ReadRowQstage first records each row's mode and
''' original values, then the row is inserted, deleted or updated. Any exception rolls back all rows
''' and is thrown again, leaving the changes pending in the set. Returns 0.
''' </summary>
Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IqStageDataAdapter.Update
    ' The cast runs before the data store is made, so a set of another type leaves nothing open.
    Dim typedSet As qStageDataSet = CType(dataSet, qStageDataSet)
    Me.InitializeMembers()
    Me.qStageSet = typedSet
    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    ' CType of Nothing yields Nothing, so a null dataSet reaches this branch and ends with an
    ' ArgumentException built from the "nulldset" resource.
    If Not qStageSet Is Nothing Then
        Try
            connDefault.BeginTransaction()
            ' Deleted rows are still in the table until AcceptChanges, so deletes are reached by
            ' this loop too; IsRowChanged filters out the rows with nothing to save.
            For Each row As qStageDataSet.qStageRow In qStageSet.qStage
                Me.rowqStage = row
                If (Deklarit.Data.Helpers.IsRowChanged(rowqStage)) Then
                    ' Must run before the branch below: it sets _Gxremove and, for deleted rows,
                    ' replaces rowqStage with a copy whose values can still be read.
                    Me.ReadRowQstage()
                    If rowqStage.RowState = DataRowState.Added Then
                        Me.InsertQstage()
                    ElseIf _Gxremove Then
                        Me.Delete()
                    Else
                        Me.UpdateQstage()
                    End If
                End If
            Next
            ' Changes are accepted only after every row has been written without an exception and
            ' the commit went through.
            connDefault.Commit()
            dataSet.AcceptChanges()
        Catch e As Exception
            ' Undoes every row written so far in this call; Finally then disposes the store.
            connDefault.Rollback()
            Throw e
        Finally
            Me.Cleanup()
        End Try
    Else
        Me.Cleanup()
        Throw New ArgumentException(Me.resourceManager.GetString("nulldset"))
    End If
    Return 0
End Function

#End Region

#Region "Other Methods"
Private Sub LoadRowQstage()
    Me.AddRowQstage()
End Sub

Private Sub ReadRowQstage()
    ' Gx_mode follows the row state, so an added row reports Insert to the concurrency check and
    ' to the qStageUpdating event.
    Gx_mode = Utils.Mode.FromRowState(rowqStage.RowState)
    ' Rows read from the database compare against their Original version. Added rows have no
    ' Original version, so their current values are kept, and the concurrency check skips inserts
    ' anyway.
    If rowqStage.RowState <> DataRowState.Added Then
         m__StageDescriptionOriginal = rowqStage("StageDescription", DataRowVersion.Original)
         m__StageIsActiveOriginal = rowqStage("StageIsActive", DataRowVersion.Original)
     Else
         m__StageDescriptionOriginal = rowqStage("StageDescription")
         m__StageIsActiveOriginal = rowqStage("StageIsActive")
     End If

    ' A deleted DataRow throws when its current values are read, so a copy of its original values
    ' is used for the concurrency check, the delete parameters and the events.
    _Gxremove = (rowqStage.RowState = DataRowState.Deleted)
    If _Gxremove Then
        rowqStage = CType(DataSetUtil.CloneOriginalDataRow(rowqStage), WeldaTra.qStageDataSet.qStageRow)
    End If
End Sub

' Mirror of datastore's GetbyPrimaryKey
Private Sub GetByPrimaryKey()
        ' Reads the row whose StageID is in rowqStage back into rowqStage and sets RcdFound26. The
        ' parameter is added only when the command has none, so it is never added twice to the
        ' same command.
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [StageID], [StageDescription], [StageIsActive] FROM [qStage] WITH (NOLOCK) WHERE [StageID] = @StageID ", _
    False)
    If cmd.IDbCommand.Parameters.Count = 0 Then
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
    End If
    cmd.SetParameter(0, rowqStage("StageID"))
    Dim reader As IDataReader = cmd.FetchData()

            If cmd.HasMoreRows Then
                RcdFound26 = 1
                rowqStage("StageID") = dsDefault.Db.GetInt64(reader, 0)
                rowqStage("StageDescription") = dsDefault.Db.GetString(reader, 1)
                rowqStage("StageIsActive") = dsDefault.Db.GetBoolean(reader, 2)
                ' Gx_mode is saved and restored around the Select assignment, so it ends as it
                ' began.
                sMode26 = Gx_mode
                Gx_mode = StatementType.Select
                Gx_mode = sMode26
            Else
                RcdFound26 = 0
            End If
    reader.Close()

End Sub

' Mirror of datastore's CheckOptimisticConcurrency
Private Sub CheckOptimisticConcurrencyQstage()
    ' An inserted row has no stored copy to compare against, so the check applies only to updates
    ' and deletes.
    If Me.Gx_mode <> StatementType.Insert Then
                ' UPDLOCK holds an update lock on the row inside the open transaction, so it
                ' cannot change between this check and the write that follows.
                Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [StageID], [StageDescription], [StageIsActive] FROM [qStage] WITH (UPDLOCK) WHERE [StageID] = @StageID ", _
                    False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowqStage("StageID"))
        Dim reader As IDataReader = cmd.FetchData()
        ' A locked row gives qStageDataLockedException instead of a comparison.
        If cmd.Locked Then
            reader.Close()
            Throw New qStageDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, Me.resourceManager.GetString("lock"), Me.resourceManagerTables.GetString("qStage")))
        Else
            ' Throws qStageDataChangedException when the row is gone or either column differs from
            ' the value first loaded. For example, a description loaded as one text and since
            ' saved as another by someone else fails here, and Update then rolls back every row in
            ' the call.
            If (Not cmd.HasMoreRows) OrElse _
                (Not StringUtil.ObjectStringEquals(Me.m__StageDescriptionOriginal, dsDefault.Db.GetString(reader, 1))) OrElse _
                (Not Me.m__StageIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(reader, 2))) Then
                reader.Close()
                Throw New qStageDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, Me.resourceManager.GetString("waschg"), Me.resourceManagerTables.GetString("qStage")))
            End If

            reader.Close()
        End If


    End If
End Sub

''' <summary>
''' The concurrency call returns at once for inserts because Gx_mode is Insert, but
''' AfterConfirmQstage still raises qStageUpdating before the statement.
''' </summary>
Private Sub InsertQstage()
    Me.CheckOptimisticConcurrencyQstage()
    Me.AfterConfirmQstage()
    ' StageID is left out of the INSERT so the database generates it; SCOPE_IDENTITY returns the
    ' value generated in this scope.
    Dim cmd As ReadWriteCommand = connDefault.GetCommand( _
"INSERT INTO [qStage] ([StageDescription], [StageIsActive]) VALUES (@StageDescription, @StageIsActive); SELECT SCOPE_IDENTITY()", False)
    If cmd.IDbCommand.Parameters.Count = 0 Then
        ' Description is sent as a non-Unicode string of length 50.
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageDescription", DbType.AnsiString, 50))
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageIsActive", DbType.Boolean))
    End If
    cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.MASK_PRIMARY_KEY
    cmd.SetParameter(0, rowqStage("StageDescription"))
    cmd.SetParameter(1, rowqStage("StageIsActive"))

    Dim reader As IDataReader = cmd.FetchData()
    ' SCOPE_IDENTITY returns a numeric value, read as Decimal and narrowed to Long; for example
    ' 42D becomes 42. Writing it into the row gives the set the new key before AcceptChanges.
    rowqStage.StageID = CLng(reader.GetDecimal(0))
    reader.Close()
    OnqStageUpdated(New qStageEventArgs(rowqStage, StatementType.Insert))

    Me.EndLevelQstage()
End Sub

''' <summary>
''' Rewrites both non-key columns of the row matched by StageID. The UPDLOCK read in the concurrency
''' check has already confirmed the stored values.
''' </summary>
Private Sub UpdateQstage()
    Me.CheckOptimisticConcurrencyQstage()
    Me.AfterConfirmQstage()
    Dim cmd As ReadWriteCommand = connDefault.GetCommand( _
"UPDATE [qStage] SET [StageDescription]=@StageDescription, [StageIsActive]=@StageIsActive " & _
" WHERE [StageID] = @StageID", False)
    If cmd.IDbCommand.Parameters.Count = 0 Then
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageDescription", DbType.AnsiString, 50))
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageIsActive", DbType.Boolean))
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
    End If
    cmd.SetParameter(0, rowqStage("StageDescription"))
    cmd.SetParameter(1, rowqStage("StageIsActive"))
    cmd.SetParameter(2, rowqStage("StageID"))
    cmd.ExecuteStmt()
    OnqStageUpdated(New qStageEventArgs(rowqStage, StatementType.Update))
    Me.EndLevelQstage()
End Sub

''' <summary>
''' Gx_mode is forced to Delete so the concurrency check runs and the qStageUpdating event reports a
''' delete.
''' </summary>
Private Sub Delete()
    Me.Gx_mode = StatementType.Delete
    Me.CheckOptimisticConcurrencyQstage()
    Me.AfterConfirmQstage()
    Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [qStage] " & _
    " WHERE [StageID] = @StageID", False)
    If cmd.IDbCommand.Parameters.Count = 0 Then
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
    End If
    ' With the foreign-key mask added, a reference violation is reported through
    ' cmd.ForeignKeyError, which is checked after the statement.
    cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.MASK_CHECK_FOREIGN_KEY
    cmd.SetParameter(0, rowqStage("StageID"))
    cmd.ExecuteStmt()
    If cmd.ForeignKeyError Then
        Me.CheckDeleteErrorsQstage()
    End If
    OnqStageUpdated(New qStageEventArgs(rowqStage, StatementType.Delete))
    rowqStage.Delete()
    ' EndLevelQstage runs with Gx_mode set to Delete, and the saved mode is put back afterwards.
    sMode26 = Gx_mode
    Gx_mode = StatementType.Delete
    Me.EndLevelQstage()
    Gx_mode = sMode26
End Sub

''' <summary>
''' Looks for a qQuote row that still points at this stage and throws qQuoteInvalidDeleteException,
''' using the "del" resource, if one exists. If none is found it returns, and Delete goes on to
''' raise qStageUpdated.
''' </summary>
Private Sub CheckDeleteErrorsQstage()

            Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [QuoteID] FROM [qQuote] WITH (NOLOCK) WHERE [StageID] = @StageID ", _
            False)
            If cmd.IDbCommand.Parameters.Count = 0 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
            End If
            cmd.SetParameter(0, rowqStage("StageID"))

            Dim reader As IDataReader = cmd.FetchData()
            If cmd.HasMoreRows Then
                reader.Close()
               Throw New qQuoteInvalidDeleteException(String.Format(Me.resourceManager.GetString("del"), "qQuote"))
            End If
            reader.Close()

End Sub

' EndLevel method
Private Sub EndLevelQstage()
    ' Clears the modified flag once a row's write has finished.
    IsModified = 0

End Sub
#End Region

#Region "ScanMethods"

''' <summary>
''' Builds one of three queries: TOP n for a first page, ROW_NUMBER paging for a later page, or an
''' unbounded SELECT when maxRows is negative. Only integer ToString values are joined into the
''' text; StageID travels as a parameter.
''' </summary>
Private Sub ScanByStageID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[StageID] = @StageID"

    ' maxRows 0 with startRow 0 gives TOP 0, which returns no rows.
    If maxRows >= 0 Then
        If startRow = 0 Then
            scmdbuf = "SELECT TOP " + maxRows.ToString() + _
                      "  " + m_SelectString26 + _
                      "  FROM [qStage] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[StageID]"
        Else
            ' ROW_NUMBER starts at 1, so the wanted window is startRow+1 through startRow+maxRows;
            ' startRow 10 with maxRows 5 selects rows 11 to 15.
            scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString26 + _
                      ", ROW_NUMBER() OVER  (  ORDER BY TM1.[StageID] ) AS DK_PAGENUM  " + _
                      " FROM [qStage] TM1 WITH (NOLOCK) " + m_WhereString + _
                      " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + _
                      " AND " + (startRow + maxRows).ToString()
        End If
    Else
        scmdbuf = "SELECT " + m_SelectString26 + " FROM [qStage] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[StageID] "
    End If

    cmqStageSelect4 = connDefault.GetCommand(scmdbuf, False)
    If cmqStageSelect4.IDbCommand.Parameters.Count = 0 Then
        cmqStageSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
    End If
    ' The StageID comes from the receiver row that FillByStageID created.
    cmqStageSelect4.SetParameter(0, rowqStage("StageID"))

    qStageSelect4 = cmqStageSelect4.FetchData()

    ' Reset first so that ScanLoadQstage alone decides whether the first record exists.
    RcdFound26 = 0
    Me.ScanLoadQstage()
    Me.LoadDataQstage(maxRows)
End Sub

''' <summary>
''' Same three query shapes as ScanByStageID with an empty WHERE, so every row is read and the
''' command needs no parameters.
''' </summary>
Private Sub ScanStartQstage(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = ""

    If maxRows >= 0 Then
        If startRow = 0 Then
            scmdbuf = "SELECT TOP " + maxRows.ToString() + _
                      "  " + m_SelectString26 + _
                      "  FROM [qStage] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[StageID]"
        Else
            scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString26 + _
                      ", ROW_NUMBER() OVER  (  ORDER BY TM1.[StageID] ) AS DK_PAGENUM  " + _
                      " FROM [qStage] TM1 WITH (NOLOCK) " + m_WhereString + _
                      " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + _
                      " AND " + (startRow + maxRows).ToString()
        End If
    Else
        scmdbuf = "SELECT " + m_SelectString26 + " FROM [qStage] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[StageID] "
    End If

    cmqStageSelect4 = connDefault.GetCommand(scmdbuf, False)
    qStageSelect4 = cmqStageSelect4.FetchData()

    RcdFound26 = 0
    Me.ScanLoadQstage()
    Me.LoadDataQstage(maxRows)
End Sub

Private Sub ScanNextQstage()
    ' Moves the shared reader forward and records on the command whether a row is there for
    ' ScanLoadQstage to read.
    cmqStageSelect4.HasMoreRows = qStageSelect4.Read()
    RcdFound26 = 0
    ScanLoadQstage()
End Sub


''' <summary>
''' Copies the reader's current record into rowqStage by ordinal. With no record, RcdFound26 keeps
''' the 0 its caller set and rowqStage is left untouched.
''' </summary>
Private Sub ScanLoadQstage()
    Gx_mode = StatementType.Select
    If cmqStageSelect4.HasMoreRows Then
        RcdFound26 = 1
        rowqStage("StageID") = dsDefault.Db.GetInt64(qStageSelect4, 0)
        rowqStage("StageDescription") = dsDefault.Db.GetString(qStageSelect4, 1)
        rowqStage("StageIsActive") = dsDefault.Db.GetBoolean(qStageSelect4, 2)

    End If
End Sub

Private Sub ScanEndQstage()
    qStageSelect4.Close()
End Sub

''' <summary>
''' Handlers receive rowqStage itself, and the statement parameters are read from it afterwards, so
''' column changes a handler makes through e.Row are what gets written.
''' </summary>
Private Sub AfterConfirmQstage()
    OnqStageUpdating(New qStageEventArgs(rowqStage, Me.Gx_mode))
End Sub

''' <summary>
''' A new row from the table is detached until AddRowQstage adds it.
''' </summary>
Private Sub CreateNewRowQstage()
    Me.rowqStage = qStageSet.qStage.NewqStageRow()
End Sub

#End Region

#Region "UserDefinedCode"
#End Region

#Region "Methods for getting data"
''' <summary>
''' Creates the first receiver row, then reads with BeginLoadData so notifications and constraints
''' are suspended while rows are added. EnforceConstraints is saved and restored around the load.
''' </summary>
Private Sub LoadChildQstage(ByVal startRow As Integer, ByVal maxRows As Integer)
    CreateNewRowQstage()

    Dim oldState As Boolean = qStageSet.EnforceConstraints
    qStageSet.qStage.BeginLoadData()

    Me.ScanStartQstage(startRow, maxRows)

    qStageSet.qStage.EndLoadData()
    qStageSet.EnforceConstraints = oldState
End Sub

''' <summary>
''' Adds each record to the table, creating a fresh receiver row after each. With three matching
''' rows and maxRows 2, rows 1 and 2 are added and the third is never read. A negative maxRows never
''' equals the count, so every row is read; maxRows 0 adds none.
''' </summary>
Private Sub LoadDataQstage(ByVal maxRows As Integer)
    Dim iRecordsCount As Integer = 0

    If Me.RcdFound26 <> 0 Then
        ScanLoadQstage()

        While (Me.RcdFound26 <> 0) AndAlso (iRecordsCount <> maxRows)
            iRecordsCount = iRecordsCount + 1
            LoadRowQstage()
            CreateNewRowQstage()
            Me.ScanNextQstage()
        End While

    End If

    ' After the reader runs out RcdFound26 is 0, so it is set back to 1 whenever any row was
    ' added; FillByStageID then reports success.
    If iRecordsCount > 0 Then
        Me.RcdFound26 = 1
    End If

    Me.ScanEndQstage()
    ' Points rowqStage at the last added row instead of the unused receiver row left by the loop.
    If (qStageSet.qStage.Count > 0) Then
        rowqStage = qStageSet.qStage(qStageSet.qStage.Count - 1)
    End If
End Sub

''' <summary>
''' Like LoadChildQstage, but it reads into the receiver row FillByStageID has already created and
''' set up.
''' </summary>
Private Sub LoadByStageID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim oldState As Boolean = qStageSet.EnforceConstraints
    qStageSet.qStage.BeginLoadData()

    Me.ScanByStageID(startRow, maxRows)

    qStageSet.qStage.EndLoadData()
    qStageSet.EnforceConstraints = oldState
    If (qStageSet.qStage.Count > 0) Then
        rowqStage = qStageSet.qStage(qStageSet.qStage.Count - 1)
    End If
End Sub
#End Region

#Region "UpdateDeleteMethods"
''' <summary>
''' A new receiver row is created after each call, so every added row is a separate object.
''' </summary>
Private Sub AddRowQstage()
    qStageSet.qStage.AddqStageRow(rowqStage)
End Sub

#End Region

    Private Sub OnqStageUpdated(ByVal e As qStageEventArgs)
        RaiseEvent qStageUpdated(Me, e)
    End Sub

    Private Sub OnqStageUpdating(ByVal e As qStageEventArgs)
        RaiseEvent qStageUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the per-call data store; InitializeMembers builds a new one, so the adapter can be
    ''' used for further calls.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

#Region "Initialization Code"
    ''' <summary>
    ''' Resets the per-call fields so no result from an earlier call leaks into this one; RcdFound26
    ''' starts at 0, meaning not found until a scan finds a row.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", Reflection.Assembly.GetExecutingAssembly)
        RcdFound26 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__StageDescriptionOriginal = New Object
         m__StageIsActiveOriginal = New Object
        IsModified = 0
        m_WhereString = ""


        ' Current transaction
        If Not Me.Transaction Is Nothing AndAlso Not Me.Transaction.Connection Is Nothing Then
            ' Inherit transaction from the dataset
        Else
            ' When no transaction is set, or the one held has ended, the one stored in the
            ' thread's DeklaritTransaction slot is used, so calls on the same thread share that
            ' transaction.
            Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),IDbTransaction)

        End If

    End Sub
#End Region

#Region "Nested Classes"
    ''' <summary>
    ''' Thrown by Fill(qStageDataSet, Long) when FillByStageID finds no row. The protected
    ''' constructor supports serialization.
    ''' </summary>
    <Serializable()> _
    Public Class qStageNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.New()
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
    ''' Thrown by CheckOptimisticConcurrencyQstage when the command reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class qStageDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
            MyBase.New()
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
    ''' Thrown by CheckOptimisticConcurrencyQstage when the stored row is missing or differs from
    ''' the originally loaded values.
    ''' </summary>
    <Serializable()> _
    Public Class qStageDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
            MyBase.New()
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
    ''' Thrown by CheckDeleteErrorsQstage when a qQuote row still refers to the stage being deleted.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Public Sub New()
            MyBase.New()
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

End Class
