' Loads rows of the xCompanyTypes table into a typed dataset and writes the dataset's added,
' changed and deleted rows back to SQL Server, serving both IDataAdapter and
' IxCompanyTypesDataAdapter. Each load, count and save first calls InitializeMembers to reset
' state and build a fresh DataStore, gets a connection through the current transaction, and ends
' by calling Cleanup to dispose the store. Reads go through a scan sequence (ScanStart or
' ScanByCompanyTypeID, then ScanLoad, ScanNext and ScanEnd) that copies reader values into the
' shared rowxCompanyTypes field and adds each filled row to the table. Writes run inside one
' transaction. Each changed row is captured by ReadRowXcompanytypes; rows other than inserts are
' checked against the stored row under an update lock; then the row is inserted, updated or
' deleted, with Updating and Updated events around each statement.
Option Explicit Off

Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit
Imports System.Resources
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System
Imports System.Data.Common

Public Class xCompanyTypesDataAdapter
  Implements System.Data.IDataAdapter, WeldaTra.IxCompanyTypesDataAdapter

  ''' <summary>
  ''' The typed dataset the current operation reads into or writes from; each Fill, FillPage and
  ''' Update points it at the caller's dataset.
  ''' </summary>
  Private xCompanyTypesSet As xCompanyTypesDataSet
  ''' <summary>
  ''' Passed to GetReadWriteConnection by every operation; when it is Nothing or its connection is
  ''' gone, Initialize replaces it from the thread's data slot.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction

  ''' <summary>
  ''' Row that every private step reads from or writes to. During loads it holds the row being
  ''' filled before it is added; during Update it holds the row being written, or a clone of it for
  ''' deletes.
  ''' </summary>
  Private rowxCompanyTypes As WeldaTra.xCompanyTypesDataSet.xCompanyTypesRow
  ''' <summary>
  ''' Built once by GetFillParameters and kept for the adapter's life, so a Value the caller sets on
  ''' it is seen by the parameterless Fill.
  ''' </summary>
  Private fillDataParameters() As DbParameter

  ''' <summary>
  ''' The column order here fixes the reader ordinals used when loading: 0 is the ID, 1 the name, 2
  ''' the show flag.
  ''' </summary>
  Private ReadOnly m_SelectString6 As String = "TM1.[CompanyTypeID], TM1.[CompanyTypeName], TM1.[CompanyTypeShow]"

  ''' <summary>
  ''' Set to 1 when the last scan or lookup produced a row, 0 otherwise; FillByCompanyTypeID turns
  ''' it into its Boolean result.
  ''' </summary>
  Private RcdFound6 As Int16
  Private IsModified As Int16
  Private recordCount As Integer
  Private scmdbuf As String
  Private m_WhereString As String
  Private _Gxremove As Boolean

  ''' <summary>
  ''' Values of the row being written, captured by ReadRowXcompanytypes and compared by the
  ''' concurrency check against what the database holds.
  ''' </summary>
  Private m__CompanyTypeNameOriginal As Object
  Private m__CompanyTypeShowOriginal As Object

  ''' <summary>
  ''' Created anew by InitializeMembers for each operation and disposed by Cleanup.
  ''' </summary>
  Private dsDefault As DataStore

  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager

  Private connDefault As ReadWriteConnection


  Private cmxCompanyTypesSelect1 As ReadWriteCommand
  Private xCompanyTypesSelect1 As IDataReader

  ''' <summary>
  ''' Command and reader shared by the scan steps: a scan start method opens them,
  ''' ScanNextXcompanytypes advances the reader and ScanEndXcompanytypes closes it.
  ''' </summary>
  Private cmxCompanyTypesSelect4 As ReadWriteCommand
  Private xCompanyTypesSelect4 As IDataReader

  ''' <summary>
  ''' Statement kind for the row being processed; it decides whether the concurrency check runs and
  ''' is reported in the Updating event. sMode6 holds a saved copy while Gx_mode is changed for a
  ''' moment.
  ''' </summary>
  Private Gx_mode As System.Data.StatementType
  Private sMode6 As System.Data.StatementType


  ''' <summary>
  ''' Runs at the start of each load, count and update so that no state from an earlier call carries
  ''' over. Initialize runs before the DataStore is built, so a transaction taken from the thread
  ''' slot is already in place when a connection is requested.
  ''' </summary>
  Private Sub InitializeMembers()

    xCompanyTypesSet = New xCompanyTypesDataSet

    Initialize()
    dsDefault = _
      New DataStore( _
        CType(New SqlServer2005Handler, IDbmsHandler), _
        "System.Data.SqlClient", _
         Configuration.ConnectionString, _
        DeklaritTransaction.TransactionSlotName)

  End Sub

  ''' <summary>
  ''' Assigning a transaction makes later operations obtain their connection through it.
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
  ''' Always reports Passthrough; the setter stores nothing, so assigning a value has no effect.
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
  ''' A new empty collection is returned on each call, so mappings added to it are not kept and play
  ''' no part in Fill.
  ''' </summary>
  Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      Dim dtMappings As New System.Data.Common.DataTableMappingCollection
      Return dtMappings
    End Get
  End Property

  ''' <summary>
  ''' Queries nothing; it returns the tables the dataset already holds. For a dataset with no tables
  ''' the upper bound is -1, which gives an empty array.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

    Dim dataTables() As DataTable = New DataTable(dataSet.Tables.Count - 1) {}
    dataSet.Tables.CopyTo(dataTables, 0)
    Return dataTables
  End Function

  ' Fill by primary key attributes
  Public Overridable Function Fill( _
          ByVal dataSet As xCompanyTypesDataSet, _
          ByVal dataRecord As IDataRecord _
          ) As Integer
    ' The record must carry a CompanyTypeID field that converts to Long; no other field is used.
    Return Fill(dataSet, CType(dataRecord.Item("CompanyTypeID"), Long))
  End Function

  ' Fill by primary key attributes
  Public Overridable Function Fill( _
          ByVal dataSet As xCompanyTypesDataSet, _
          ByVal dataRecord As DataRow _
          ) As Integer
    Return Fill(dataSet, CType(dataRecord("CompanyTypeID"), Long))
  End Function

  ' Fill by primary key attributes
  Public Overridable Function Fill( _
          ByVal dataSet As xCompanyTypesDataSet, _
          ByVal companyTypeID As Long _
          ) As Integer Implements IxCompanyTypesDataAdapter.Fill
    ' FillByCompanyTypeID returns False when no row matched, and that becomes an
    ' xCompanyTypesNotFoundException whose message is built from resource strings.
    If Not FillByCompanyTypeID(dataSet, companyTypeID) Then
      Throw New xCompanyTypesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanyTypes")))
    End If

  End Function

  ' Fill the complete dataset
  Public Overridable Function Fill( _
          ByVal dataSet As xCompanyTypesDataSet _
          ) As Integer Implements IxCompanyTypesDataAdapter.Fill

    ' Once the parameter from GetFillParameters has a Value, the parameterless Fill loads only the record whose
    ' ID is in the first parameter. Its Value must parse as a Long, or this
    ' throws.
    If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
      Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
    Else

      Try
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xCompanyTypesSet = dataSet
        ' A start row of 0 with max rows -1 selects every row, with no paging.
        LoadChildXcompanytypes(0, -1)
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
    End If
  End Function

  ''' <summary>
  ''' Loads the one row with the given ID and returns whether it existed. The detached row carrying
  ''' the ID is created only so ScanByCompanyTypeID can bind that ID as its query parameter.
  ''' </summary>
  Public Overridable Function FillByCompanyTypeID( _
          ByVal dataSet As xCompanyTypesDataSet, _
          ByVal companyTypeID As Long _
          ) As Boolean Implements IxCompanyTypesDataAdapter.FillByCompanyTypeID

    InitializeMembers()
    Try
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    xCompanyTypesSet = dataSet
    rowxCompanyTypes = xCompanyTypesSet.xCompanyTypes.NewxCompanyTypesRow()
    rowxCompanyTypes.CompanyTypeID = companyTypeID

      LoadByCompanyTypeID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    ' LoadDataXcompanytypes sets RcdFound6 to 1 when at least one row was added, so this reflects
    ' the whole load and not just the final read.
    If RcdFound6 = 0 Then
      Return False
    End If
    Return True
  End Function

  Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxCompanyTypesDataAdapter.Fill
    ' A typed dataset is filled directly. Any other DataSet is filled through a temporary typed
    ' one whose tables and rows are then merged into it.
    xCompanyTypesSet = TryCast(dataSet, xCompanyTypesDataSet)

    If Not xCompanyTypesSet Is Nothing Then
      Return Fill(xCompanyTypesSet)
    Else
      xCompanyTypesSet = New xCompanyTypesDataSet
      Fill(xCompanyTypesSet)
      dataSet.Merge(xCompanyTypesSet)
    End If
  End Function

  ''' <summary>
  ''' Example: startRow 20 with maxRows 10 loads the 21st to 30th rows in ID order. A negative
  ''' maxRows ignores startRow and loads every row.
  ''' </summary>
  Public Overridable Function FillPage( _
          ByVal dataSet As xCompanyTypesDataSet, _
          ByVal startRow As Integer, _
          ByVal maxRows As Integer _
          ) As Integer Implements IxCompanyTypesDataAdapter.FillPage
    InitializeMembers()
    Try
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    xCompanyTypesSet = dataSet
      LoadChildXcompanytypes(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try

  End Function

  Public Overridable Function GetRecordCount() As Integer Implements IxCompanyTypesDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' Runs one COUNT(*) query and treats a NULL result as 0. With the NOLOCK hint, rows in
  ''' uncommitted transactions can be counted.
  ''' </summary>
  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmxCompanyTypesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xCompanyTypes] WITH (NOLOCK) ", False)
    xCompanyTypesSelect1 = cmxCompanyTypesSelect1.FetchData()

    If xCompanyTypesSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = xCompanyTypesSelect1.GetInt32(0)
    End If
    xCompanyTypesSelect1.Close()

    Return recordCount
  End Function

  ''' <summary>
  ''' Creates a single Int64 parameter named CompanyTypeID, with no Value, on the first call; later
  ''' calls return the same array.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    If fillDataParameters Is Nothing Then
      Dim dbfactory As DbProviderFactory
      dbfactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim param0 As DbParameter
      param0 = dbfactory.CreateParameter
      param0.ParameterName = "CompanyTypeID"
      param0.DbType = DbType.Int64
      fillDataParameters = New DbParameter(0) {param0}

    End If

    Return fillDataParameters
  End Function

  ''' <summary>
  ''' The dataset must be an xCompanyTypesDataSet, or the DirectCast throws. Rows are written in
  ''' table order inside one connection transaction, and any exception rolls back every statement
  ''' already run before it is rethrown.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxCompanyTypesDataAdapter.Update
    Dim updateSet As xCompanyTypesDataSet = DirectCast(dataSet, xCompanyTypesDataSet)
    InitializeMembers()

    xCompanyTypesSet = updateSet
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    If Not xCompanyTypesSet Is Nothing Then
      Try
        connDefault.BeginTransaction()
        For Each rowxCompanyTypes In xCompanyTypesSet.xCompanyTypes
          ' Unchanged rows are skipped. ReadRowXcompanytypes must run first because it sets
          ' Gx_mode, the original values and _Gxremove, which the branch below depends on.
          If Helpers.IsRowChanged(rowxCompanyTypes) Then
            ReadRowXcompanytypes()
            If rowxCompanyTypes.RowState = DataRowState.Added Then
              InsertXcompanytypes()
            Else
              If _Gxremove Then
                Delete()
              Else
                UpdateXcompanytypes()
              End If
            End If
          End If

        Next

        ' AcceptChanges runs only after every row has been written and committed. A failed update
        ' or commit leaves the dataset's pending changes in place.
        connDefault.Commit()
        dataSet.AcceptChanges()
      Catch e As Exception
        connDefault.Rollback()
        Throw e
      Finally
        Cleanup()
      End Try
    Else
      ' This branch has no Try, so the store is disposed here before the throw.
      Cleanup()
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If

  End Function

  Private Sub LoadRowXcompanytypes()
    AddRowXcompanytypes()
  End Sub

  ''' <summary>
  ''' Captures what the write steps need from the current row. Modified and deleted rows give their
  ''' Original version, so the check compares against what was loaded; an added row has no Original
  ''' version, so its current values are used.
  ''' </summary>
  Private Sub ReadRowXcompanytypes()

    Gx_mode = Utils.Mode.FromRowState(rowxCompanyTypes.RowState)

    If rowxCompanyTypes.RowState <> DataRowState.Added Then
      m__CompanyTypeNameOriginal = rowxCompanyTypes.Item("CompanyTypeName", DataRowVersion.Original)
      m__CompanyTypeShowOriginal = rowxCompanyTypes.Item("CompanyTypeShow", DataRowVersion.Original)
    Else
      m__CompanyTypeNameOriginal = rowxCompanyTypes.Item("CompanyTypeName")
      m__CompanyTypeShowOriginal = rowxCompanyTypes.Item("CompanyTypeShow")
    End If

    ' A deleted row's current values cannot be read, so the field is swapped for a clone holding
    ' its original values. The delete and its events then work on that clone, not on the dataset's
    ' row.
    _Gxremove = rowxCompanyTypes.RowState = DataRowState.Deleted
    If _Gxremove Then
      rowxCompanyTypes = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowxCompanyTypes), xCompanyTypesDataSet.xCompanyTypesRow)
    End If
  End Sub

  ''' <summary>
  ''' Looks up the current row's ID. When found, it overwrites the row's three columns with the
  ''' stored values and sets RcdFound6 to 1; otherwise RcdFound6 becomes 0 and the row is left as it
  ''' was.
  ''' </summary>
  Private Sub GetByPrimaryKey()

    Dim cmdGetByPrimaryKey As ReadWriteCommand = connDefault.GetCommand( _
      "SELECT [CompanyTypeID], " & _
      "[CompanyTypeName], " & _
      "[CompanyTypeShow] FROM [xCompanyTypes] WITH (NOLOCK) " & _
      "WHERE [CompanyTypeID] = @CompanyTypeID " _
      , False)

    ' Parameters are added only when the command has none, so a command that already carries them
    ' just receives new values.
    If cmdGetByPrimaryKey.IDbCommand.Parameters.Count = 0 Then
      cmdGetByPrimaryKey.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
    End If
    cmdGetByPrimaryKey.SetParameter(0, rowxCompanyTypes.Item("CompanyTypeID"))

    Dim dr As IDataReader = cmdGetByPrimaryKey.FetchData
    If cmdGetByPrimaryKey.HasMoreRows Then
      RcdFound6 = 1

      rowxCompanyTypes.Item("CompanyTypeID") = dsDefault.Db.GetInt64(dr, 0)
      rowxCompanyTypes.Item("CompanyTypeName") = dsDefault.Db.GetString(dr, 1)
      rowxCompanyTypes.Item("CompanyTypeShow") = dsDefault.Db.GetBoolean(dr, 2)
      sMode6 = Gx_mode
      Gx_mode = StatementType.Select

      Gx_mode = sMode6
    Else
      RcdFound6 = 0
    End If
    dr.Close()
  End Sub

  ''' <summary>
  ''' Skipped for inserts. The stored row is read with UPDLOCK, which holds an update lock until the
  ''' transaction ends, so the row cannot change between this check and the write. Example: the name
  ''' was loaded as A and another session saved B; the read returns B, the comparison fails and
  ''' xCompanyTypesDataChangedException is thrown, which makes Update roll back.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyXcompanytypes()
    If Gx_mode <> StatementType.Insert Then

      Dim cmdCheck As ReadWriteCommand = connDefault.GetCommand( _
        "SELECT [CompanyTypeID], " & _
        "[CompanyTypeName], " & _
        "[CompanyTypeShow] FROM [xCompanyTypes] WITH (UPDLOCK) " & _
        "WHERE [CompanyTypeID] = @CompanyTypeID " _
        , False)

      If cmdCheck.IDbCommand.Parameters.Count = 0 Then
        cmdCheck.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
      End If
      cmdCheck.SetParameter(0, rowxCompanyTypes.Item("CompanyTypeID"))

      Dim dr As IDataReader = cmdCheck.FetchData
      If cmdCheck.Locked Then
        dr.Close()
        Throw New xCompanyTypesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xCompanyTypes")))
      Else
        ' A missing row, meaning it was removed elsewhere, is treated like a changed one. The name
        ' is compared through ObjectStringEquals and the flag through Equals on the boxed original
        ' value.
        If Not cmdCheck.HasMoreRows OrElse Not Utils.StringUtil.ObjectStringEquals(Me.m__CompanyTypeNameOriginal, dsDefault.Db.GetString(dr, 1)) OrElse Not Me.m__CompanyTypeShowOriginal.Equals(dsDefault.Db.GetBoolean(dr, 2)) Then
          dr.Close()
          Throw New xCompanyTypesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xCompanyTypes")))
        End If
      End If
      dr.Close()
    End If
  End Sub

  ''' <summary>
  ''' The Updating event fires before the parameters are read, so a handler that edits the row's
  ''' name or flag changes what is inserted.
  ''' </summary>
  Private Sub InsertXcompanytypes()
    CheckOptimisticConcurrencyXcompanytypes()
    AfterConfirmXcompanytypes()


    Dim cmdInsert As ReadWriteCommand = connDefault.GetCommand( _
      "INSERT INTO [xCompanyTypes] " & _
      "([CompanyTypeName], " & _
      "[CompanyTypeShow]) " & _
      "VALUES (@CompanyTypeName, " & _
      "@CompanyTypeShow); SELECT SCOPE_IDENTITY()" _
      , False)

    If cmdInsert.IDbCommand.Parameters.Count = 0 Then
      cmdInsert.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeName", DbType.AnsiString, 50))
      cmdInsert.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeShow", DbType.Boolean))
    End If

    cmdInsert.ErrorMask = cmdInsert.ErrorMask Or ErrorMask.SelfSeed
    cmdInsert.SetParameter(0, rowxCompanyTypes.Item("CompanyTypeName"))
    cmdInsert.SetParameter(1, rowxCompanyTypes.Item("CompanyTypeShow"))

    Dim dr As IDataReader = cmdInsert.FetchData
    ' SCOPE_IDENTITY returns a numeric value, so it is read as Decimal and converted. The identity
    ' generated by the database then replaces the ID in the dataset row before the Updated event
    ' fires.
    rowxCompanyTypes.CompanyTypeID = Convert.ToInt64(dr.GetDecimal(0))
    dr.Close()

    OnxCompanyTypesUpdated(New xCompanyTypesDataAdapter.xCompanyTypesEventArgs(rowxCompanyTypes, StatementType.Insert))

    EndLevelXcompanytypes()
  End Sub

  ''' <summary>
  ''' The WHERE clause uses only the ID; the earlier concurrency check is what rejects rows that
  ''' others have changed.
  ''' </summary>
  Private Sub UpdateXcompanytypes()
    CheckOptimisticConcurrencyXcompanytypes()
    AfterConfirmXcompanytypes()

    Dim cmdUpdate As ReadWriteCommand = connDefault.GetCommand( _
      "UPDATE [xCompanyTypes] SET " & _
      "[CompanyTypeName]=@CompanyTypeName, " & _
      "[CompanyTypeShow]=@CompanyTypeShow " & _
      " WHERE [CompanyTypeID] = @CompanyTypeID" _
      , False)

    If cmdUpdate.IDbCommand.Parameters.Count = 0 Then
      cmdUpdate.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeName", DbType.AnsiString, 50))
      cmdUpdate.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeShow", DbType.Boolean))
      cmdUpdate.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
    End If
    cmdUpdate.SetParameter(0, rowxCompanyTypes.Item("CompanyTypeName"))
    cmdUpdate.SetParameter(1, rowxCompanyTypes.Item("CompanyTypeShow"))
    cmdUpdate.SetParameter(2, rowxCompanyTypes.Item("CompanyTypeID"))

    cmdUpdate.ExecuteStmt()

    OnxCompanyTypesUpdated(New xCompanyTypesDataAdapter.xCompanyTypesEventArgs(rowxCompanyTypes, StatementType.Update))

    EndLevelXcompanytypes()
  End Sub

  Private Sub Delete()
    ' Set here so that the concurrency check runs and the Updating event reports a delete. The row
    ' is the clone made by ReadRowXcompanytypes.
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyXcompanytypes()
    AfterConfirmXcompanytypes()


    Dim cmdDelete As ReadWriteCommand = connDefault.GetCommand( _
      "DELETE FROM [xCompanyTypes] " & _
      " WHERE [CompanyTypeID] = @CompanyTypeID" _
      , False)

    If cmdDelete.IDbCommand.Parameters.Count = 0 Then
      cmdDelete.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
    End If
    ' With this flag added, a foreign key failure is reported through ForeignKeyError, which is
    ' checked below.
    cmdDelete.ErrorMask = cmdDelete.ErrorMask Or ErrorMask.ForeignKeyViolation
    cmdDelete.SetParameter(0, rowxCompanyTypes.Item("CompanyTypeID"))

    cmdDelete.ExecuteStmt()
    ' The xCompanies lookup runs only when the delete hit a foreign key, and it throws if a
    ' company still refers to this type.
    If cmdDelete.ForeignKeyError Then
      CheckDeleteErrorsXcompanytypes()
    End If

    OnxCompanyTypesUpdated(New xCompanyTypesDataAdapter.xCompanyTypesEventArgs(rowxCompanyTypes, StatementType.Delete))
    ' This marks the clone as deleted, not the dataset's row. The dataset's deleted row is removed
    ' by AcceptChanges after the commit.
    rowxCompanyTypes.Delete()
    sMode6 = Gx_mode

    Gx_mode = StatementType.Delete
    EndLevelXcompanytypes()
    Gx_mode = sMode6

  End Sub

  ''' <summary>
  ''' Looks for one company row that references this type's ID. Any match raises
  ''' xCompaniesInvalidDeleteException, which Update turns into a rollback.
  ''' </summary>
  Private Sub CheckDeleteErrorsXcompanytypes()


    Dim cmdCheckDelete As ReadWriteCommand = connDefault.GetCommand( _
      "SELECT TOP 1 [CompanyID] FROM [xCompanies] WITH (NOLOCK) " & _
      "WHERE [CompanyTypeID] = @CompanyTypeID " _
      , False)

    If cmdCheckDelete.IDbCommand.Parameters.Count = 0 Then
      cmdCheckDelete.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
    End If
    cmdCheckDelete.SetParameter(0, rowxCompanyTypes.Item("CompanyTypeID"))

    Dim dr As IDataReader = cmdCheckDelete.FetchData
    If cmdCheckDelete.HasMoreRows Then
      dr.Close()
      Throw New xCompaniesInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xCompanies"))
    End If
    dr.Close()

  End Sub

  Private Sub EndLevelXcompanytypes()
    IsModified = 0
  End Sub

  ''' <summary>
  ''' Uses the same query shapes as ScanStartXcompanytypes, with a filter on the ID added. The ID
  ''' comes from rowxCompanyTypes, so the caller must set it first.
  ''' </summary>
  Private Sub ScanByCompanyTypeID( _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[CompanyTypeID] = @CompanyTypeID"
    ' There are three query forms: TOP n for the first page, a ROW_NUMBER window for later pages,
    ' and an unlimited select when maxRows is negative. Example: startRow 20 with maxRows 10 gives
    ' DK_PAGENUM BETWEEN 21 AND 30.
    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & _
            m_SelectString6 & _
            "  FROM [xCompanyTypes] TM1 " & _
            "WITH (NOLOCK)" & _
            m_WhereString & _
            " ORDER BY TM1.[CompanyTypeID]"
      Else
        scmdbuf = " SELECT * FROM ( " & _
          "SELECT " & _
          " " & m_SelectString6 & ", " & _
          "ROW_NUMBER() OVER  " & _
          "(  ORDER BY TM1.[CompanyTypeID] ) AS DK_PAGENUM " & _
          "  FROM [xCompanyTypes] TM1 " & _
          "WITH (NOLOCK) " & _
          m_WhereString & _
          " ) AS DK_PAGE " & _
          "WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString6 & _
            " FROM [xCompanyTypes] TM1 " & _
            "WITH (NOLOCK)" & _
            m_WhereString & _
            " ORDER BY TM1.[CompanyTypeID] "
    End If

    cmxCompanyTypesSelect4 = connDefault.GetCommand(scmdbuf, False)

    If cmxCompanyTypesSelect4.IDbCommand.Parameters.Count = 0 Then
      cmxCompanyTypesSelect4.IDbCommand.Parameters.Add( _
        dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
    End If
    cmxCompanyTypesSelect4.SetParameter(0, rowxCompanyTypes.Item("CompanyTypeID"))

    xCompanyTypesSelect4 = cmxCompanyTypesSelect4.FetchData()

    RcdFound6 = 0
    ScanLoadXcompanytypes()

    LoadDataXcompanytypes(maxRows)

  End Sub

  ''' <summary>
  ''' Builds the unfiltered query for the whole table or one page, opens the shared reader and hands
  ''' off to LoadDataXcompanytypes.
  ''' </summary>
  Private Sub ScanStartXcompanytypes( _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer)

    m_WhereString = ""
    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & _
            m_SelectString6 & _
            "  FROM [xCompanyTypes] TM1 " & _
            "WITH (NOLOCK)" & _
            m_WhereString & _
            " ORDER BY TM1.[CompanyTypeID]"
      Else
        scmdbuf = " SELECT * FROM ( " & _
          "SELECT " & _
          " " & m_SelectString6 & ", " & _
          "ROW_NUMBER() OVER  " & _
          "(  ORDER BY TM1.[CompanyTypeID] ) AS DK_PAGENUM " & _
          "  FROM [xCompanyTypes] TM1 " & _
          "WITH (NOLOCK) " & _
          m_WhereString & _
          " ) AS DK_PAGE " & _
          "WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString6 & _
            " FROM [xCompanyTypes] TM1 " & _
            "WITH (NOLOCK)" & _
            m_WhereString & _
            " ORDER BY TM1.[CompanyTypeID] "
    End If

    cmxCompanyTypesSelect4 = connDefault.GetCommand(scmdbuf, False)

    xCompanyTypesSelect4 = cmxCompanyTypesSelect4.FetchData()


    RcdFound6 = 0
    ScanLoadXcompanytypes()

    LoadDataXcompanytypes(maxRows)

  End Sub

  ''' <summary>
  ''' Advances the shared reader and records on the command whether a row is there, which
  ''' ScanLoadXcompanytypes relies on.
  ''' </summary>
  Private Sub ScanNextXcompanytypes()

    cmxCompanyTypesSelect4.HasMoreRows = xCompanyTypesSelect4.Read()

    RcdFound6 = 0
    ScanLoadXcompanytypes()
  End Sub

  ''' <summary>
  ''' Copies the reader's current row into rowxCompanyTypes and sets RcdFound6 to 1. When no row is
  ''' there, RcdFound6 keeps the 0 its callers set beforehand.
  ''' </summary>
  Private Sub ScanLoadXcompanytypes()

    Gx_mode = StatementType.Select
    If cmxCompanyTypesSelect4.HasMoreRows Then
      RcdFound6 = 1

      rowxCompanyTypes.Item("CompanyTypeID") = dsDefault.Db.GetInt64(xCompanyTypesSelect4, 0)
      rowxCompanyTypes.Item("CompanyTypeName") = dsDefault.Db.GetString(xCompanyTypesSelect4, 1)
      rowxCompanyTypes.Item("CompanyTypeShow") = dsDefault.Db.GetBoolean(xCompanyTypesSelect4, 2)
    End If
  End Sub

  Private Sub ScanEndXcompanytypes()
    xCompanyTypesSelect4.Close()
  End Sub

  ''' <summary>
  ''' Raises Updating with the current row and Gx_mode just before each insert, update or delete
  ''' statement. Because it runs inside Update's Try, an exception from a handler rolls back the
  ''' whole transaction.
  ''' </summary>
  Private Sub AfterConfirmXcompanytypes()
    OnxCompanyTypesUpdating(New xCompanyTypesDataAdapter.xCompanyTypesEventArgs(rowxCompanyTypes, Gx_mode))
  End Sub


  Private Sub CreateNewRowXcompanytypes()
    rowxCompanyTypes = xCompanyTypesSet.xCompanyTypes.NewxCompanyTypesRow()
  End Sub

  ''' <summary>
  ''' Starts with a fresh detached row for the scan to fill. BeginLoadData suspends notifications,
  ''' index upkeep and constraints while rows are added, EndLoadData resumes them, and
  ''' EnforceConstraints is then set back to the value it had before.
  ''' </summary>
  Private Sub LoadChildXcompanytypes( _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer)

    CreateNewRowXcompanytypes()
    Dim enforceConstraints As Boolean = xCompanyTypesSet.EnforceConstraints
    xCompanyTypesSet.xCompanyTypes.BeginLoadData()
    ScanStartXcompanytypes(startRow, maxRows)
    xCompanyTypesSet.xCompanyTypes.EndLoadData()
    xCompanyTypesSet.EnforceConstraints = enforceConstraints

  End Sub

  ''' <summary>
  ''' Adds rows until the reader runs out or maxRows rows are in. Because i6 starts at 0 and only
  ''' grows, a negative maxRows never matches and every row is read, while maxRows 0 adds none. Each
  ''' pass adds the filled row, creates the next empty row, then reads into it.
  ''' </summary>
  Private Sub LoadDataXcompanytypes(ByVal maxRows As Integer)
    Dim i6 As Integer = 0

    If RcdFound6 <> 0 Then ' Load records
      ScanLoadXcompanytypes()
      While ((RcdFound6 <> 0) AndAlso (i6 <> maxRows))
        i6 += 1
        LoadRowXcompanytypes()
        CreateNewRowXcompanytypes()
        ScanNextXcompanytypes()
      End While
    End If
    ' The loop ends with RcdFound6 at 0 when the reader runs out, so it is set back to 1 if any
    ' row was added.
    If i6 > 0 Then
      RcdFound6 = 1
    End If
    ScanEndXcompanytypes()

    ' The last row created by the loop is never added; pointing the field at the table's last row
    ' leaves it on a row that is in the table.
    If xCompanyTypesSet.xCompanyTypes.Count > 0 Then
      rowxCompanyTypes = xCompanyTypesSet.xCompanyTypes(xCompanyTypesSet.xCompanyTypes.Count - 1)
    End If
  End Sub


  ''' <summary>
  ''' Uses the same load bracketing as LoadChildXcompanytypes, but keeps the caller's detached row
  ''' so that ScanByCompanyTypeID can bind its ID.
  ''' </summary>
  Private Sub LoadByCompanyTypeID( _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer)

    Dim enforceConstraints As Boolean = xCompanyTypesSet.EnforceConstraints
    xCompanyTypesSet.xCompanyTypes.BeginLoadData()
    ScanByCompanyTypeID(startRow, maxRows)
    xCompanyTypesSet.xCompanyTypes.EndLoadData()
    xCompanyTypesSet.EnforceConstraints = enforceConstraints
    If xCompanyTypesSet.xCompanyTypes.Count > 0 Then
      rowxCompanyTypes = xCompanyTypesSet.xCompanyTypes(xCompanyTypesSet.xCompanyTypes.Count - 1)
    End If
  End Sub

  Private Sub AddRowXcompanytypes()
    xCompanyTypesSet.xCompanyTypes.AddxCompanyTypesRow(rowxCompanyTypes)
  End Sub

  ''' <summary>
  ''' Carries the row and statement kind to Updating and Updated handlers. For deletes the row is
  ''' the clone of original values, and replacing Row does not change what the adapter writes.
  ''' </summary>
  Public Class xCompanyTypesEventArgs
    Inherits System.EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As xCompanyTypesDataSet.xCompanyTypesRow

    Public Sub New(ByVal row As xCompanyTypesDataSet.xCompanyTypesRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    Public Property Row() As xCompanyTypesDataSet.xCompanyTypesRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As xCompanyTypesDataSet.xCompanyTypesRow)
        m_dataRow = Value
      End Set
    End Property

  End Class


  ''' <summary>
  ''' Thrown by Fill when no row has the requested ID.
  ''' </summary>
  <Serializable()> _
  Public Class xCompanyTypesNotFoundException
    Inherits DataNotFoundException

    Public Sub New()
      MyBase.New()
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
  ''' Thrown by the concurrency check when the stored row is locked.
  ''' </summary>
  <Serializable()> _
  Public Class xCompanyTypesDataLockedException
    Inherits DataLockedException

    Public Sub New()
      MyBase.New()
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
  ''' Thrown by the concurrency check when the stored row is missing or differs from the values
  ''' originally loaded.
  ''' </summary>
  <Serializable()> _
  Public Class xCompanyTypesDataChangedException
    Inherits DataChangedException

    Public Sub New()
      MyBase.New()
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
  ''' Thrown when a type being deleted is still referenced by xCompanies rows.
  ''' </summary>
  <Serializable()> _
  Public Class xCompaniesInvalidDeleteException
    Inherits InvalidDeleteException

    Public Sub New()
      MyBase.New()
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
  ''' Raised after each insert, update or delete statement runs, still inside the transaction, so a
  ''' later failure can roll the change back.
  ''' </summary>
  Public Event xCompanyTypesUpdated As xCompanyTypesUpdateEventHandler
  Private Sub OnxCompanyTypesUpdated(ByVal e As xCompanyTypesDataAdapter.xCompanyTypesEventArgs)
    If Not (xCompanyTypesUpdatedEvent Is Nothing) Then
       RaiseEvent xCompanyTypesUpdated(Me, e)
    End If
  End Sub

  Public Event xCompanyTypesUpdating As xCompanyTypesUpdateEventHandler
  Private Sub OnxCompanyTypesUpdating(ByVal e As xCompanyTypesDataAdapter.xCompanyTypesEventArgs)
    If Not (xCompanyTypesUpdatingEvent Is Nothing) Then
       RaiseEvent xCompanyTypesUpdating(Me, e)
    End If
  End Sub
  ''' <summary>
  ''' Disposes the DataStore built by InitializeMembers; it is called when each load, count and
  ''' update ends.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub
  Public Delegate Sub xCompanyTypesUpdateEventHandler(ByVal sender As Object, ByVal e As xCompanyTypesDataAdapter.xCompanyTypesEventArgs)
  ''' <summary>
  ''' Resets the per-call state and resource managers. The original-value fields are set to fresh
  ''' Objects, which equal no database value until ReadRowXcompanytypes fills them.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


    RcdFound6 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    m__CompanyTypeNameOriginal = New Object
    m__CompanyTypeShowOriginal = New Object
    IsModified = 0
    m_WhereString = ""

    ' When no transaction was assigned, or the one held has ended, any transaction stored in the
    ' thread's named data slot is joined. Work done on that thread then shares one transaction.
    If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
    End If

  End Sub
End Class
