' Reads and writes rows of the xLicenseServer SQL Server table, keyed by the string
' LicenseServerKey, into and out of a typed xLicenseServerDataSet through a Deklarit DataStore and
' ReadWriteConnection. Each public fill, count or update rebuilds its working state in
' InitializeMembers, gets a connection tied to the current transaction, and disposes the store in
' Cleanup. Reads build a SELECT into scmdbuf, copy each fetched record into the pending row
' rowxLicenseServer, and add it to the table until the reader runs out or maxRows is reached.
' Update walks the changed rows inside one transaction, checks each non-insert against its loaded
' values under an update lock, raises Updating and Updated events around each statement, and rolls
' back on any failure.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Deklarit.Data


''' <summary>
''' Implements both the generic IDataAdapter contract and the table-specific
''' IxLicenseServerDataAdapter; several methods serve both interfaces.
''' </summary>
Public Class xLicenseServerDataAdapter
  Implements System.Data.IDataAdapter
  Implements IxLicenseServerDataAdapter

#Region "Class data members"

  ''' <summary>
  ''' Dataset being filled or saved; InitializeMembers replaces it with an empty one, and each
  ''' public method then points it at the caller's dataset.
  ''' </summary>
  Private xLicenseServerSet As xLicenseServerDataSet
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' Pending row: during reads it receives each fetched record before being added to the table;
  ''' during Update it is the row being written, or a copy of its original values when that row is
  ''' deleted.
  ''' </summary>
  Private rowxLicenseServer As xLicenseServerDataSet.xLicenseServerRow
  ''' <summary>
  ''' Created on demand by GetFillParameters; once set, Fill(xLicenseServerDataSet) loads only the
  ''' key held in its first parameter instead of the whole table.
  ''' </summary>
  Private fillDataParameters() As DbParameter
  ''' <summary>
  ''' Column list with the TM1 alias shared by both scans; its order fixes the reader ordinals used
  ''' by ScanLoadXlicenseserver: 0 key, 1 value, 2 date.
  ''' </summary>
  Private ReadOnly m_SelectString20 As String = "TM1.[LicenseServerKey], TM1.[LicenseServerValue], " & _
"TM1.[LicenseServerDate]"
  ''' <summary>
  ''' 1 when the current scan position holds a row, 0 otherwise; FillByLicenseServerKey turns it
  ''' into its Boolean result.
  ''' </summary>
  Private RcdFound20 As Short
  Private IsModified As Short
  Private recordCount As Integer
  Private scmdbuf As String
  Private m_WhereString As String
  ''' <summary>
  ''' True while the row being saved is a deleted one, which sends Update to Delete.
  ''' </summary>
  Private _Gxremove As Boolean
  ''' <summary>
  ''' Replaced by InitializeMembers on each public call and disposed by Cleanup, so one store serves
  ''' exactly one operation.
  ''' </summary>
  Private dsDefault As DataStore
  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As ReadWriteConnection
  Private cmxLicenseServerSelect1 As ReadWriteCommand
  Private xLicenseServerSelect1 As IDataReader
  Private cmxLicenseServerSelect4 As ReadWriteCommand
  Private xLicenseServerSelect4 As IDataReader
  ''' <summary>
  ''' Statement kind for the current row; AfterConfirmXlicenseserver passes it to Updating handlers,
  ''' and the concurrency check is skipped when it is Insert. sMode20 holds a saved copy while it is
  ''' overridden.
  ''' </summary>
  Private Gx_mode As StatementType
  Private sMode20 As StatementType
  ''' <summary>
  ''' Values the row had when loaded, compared with the database before an update or delete; New
  ''' Object is a placeholder until ReadRowXlicenseserver sets them.
  ''' </summary>
  Private m__LicenseServerValueOriginal As Object
  Private m__LicenseServerDateOriginal As Object

  ''' <summary>
  ''' Initialize runs before the store is built because it may pick up the thread-slot transaction
  ''' that GetReadWriteConnection later binds to. The store uses the SqlServer2005 handler and the
  ''' configured connection string.
  ''' </summary>
  Private Sub InitializeMembers()
    xLicenseServerSet = New xLicenseServerDataSet()
    Initialize()
    dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", _
       Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  End Sub
  ''' <summary>
  ''' Transaction the connection joins; when unset or ended, Initialize takes the one stored in the
  ''' thread's named slot.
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


  ''' <summary>
  ''' The setter ignores its value; the getter always reports Passthrough.
  ''' </summary>
  Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
    End Set
  End Property

  ''' <summary>
  ''' The setter ignores its value; the getter always reports Ignore.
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
      Dim paramTables As ITableMappingCollection = New DataTableMappingCollection
      Return paramTables
    End Get
  End Property

#Region "Fill"
#Region "Fill operations"

  ''' <summary>
  ''' Reads no schema from the database and ignores schemaType; it returns the dataset's existing
  ''' tables copied into a new array, so a dataset with two tables yields a two-element array.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim mDataTables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(mDataTables, 0)
    Return mDataTables
  End Function

  ''' <summary>
  ''' Both record overloads take the key from the LicenseServerKey column and delegate to the keyed
  ''' Fill; a DBNull key makes CStr throw InvalidCastException.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As xLicenseServerDataSet, _
                          ByVal dataRecord As System.Data.IDataRecord) As Integer
    Return Fill(dataSet, CStr(dataRecord("LicenseServerKey")))
  End Function

  Public Overridable Function Fill(ByVal dataSet As xLicenseServerDataSet, _
                          ByVal dataRecord As System.Data.DataRow) As Integer
    Return Fill(dataSet, CStr(dataRecord("LicenseServerKey")))
  End Function

  ''' <summary>
  ''' Throws xLicenseServerNotFoundException when no row has the key, with the resource string
  ''' "inex" formatted with the table's display name from the Tables resources. Returns 0 in every
  ''' non-throwing case.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As xLicenseServerDataSet, _
                          ByVal licenseServerKey as String) As Integer Implements IxLicenseServerDataAdapter.Fill
    If Not FillByLicenseServerKey(dataSet,licenseServerKey) Then
      Throw New xLicenseServerNotFoundException( _
        String.Format( _
        System.Globalization.CultureInfo.InvariantCulture, _
        resourceManager.GetString("inex"), resourceManagerTables.GetString("xLicenseServer")))
    End If
    Return 0
  End Function

  Public Overridable Function Fill(ByVal dataSet As xLicenseServerDataSet) As Integer Implements IxLicenseServerDataAdapter.Fill
    ' After GetFillParameters the caller can set the key on the first parameter; Fill then loads
    ' only that key and throws when it is missing, like the keyed overload.
    If fillDataParameters Is Nothing = False Then
      Fill(dataSet, fillDataParameters(0).Value.ToString)
      Return 0
    End If
    ' Populates a new xLicenseServerDataSet with data
    Try
      InitializeMembers()
      'Connect to Default Database
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      ' Connect to Tables
      xLicenseServerSet = dataSet
      ' startRow 0 with maxRows -1 means every row, in key order.
      LoadChildXlicenseserver(0, -1)
      ' Marking loaded rows Unchanged keeps a later Update from writing them back as inserts.
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function


  ''' <summary>
  ''' Returns False instead of throwing when the key has no row. A detached row carrying only the
  ''' key is created first because ScanByLicenseServerKey reads its parameter from
  ''' rowxLicenseServer; the scan then overwrites that row with the fetched values and adds it to
  ''' the table.
  ''' </summary>
  Public Overridable Function FillByLicenseServerKey(ByVal dataSet As xLicenseServerDataSet, _
                          ByVal licenseServerKey as String) As Boolean Implements IxLicenseServerDataAdapter.FillByLicenseServerKey
    InitializeMembers()
    Try
    'Connect to Default Database
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' Connect to Tables
    xLicenseServerSet = dataSet
    ' Create the new record we will search for
    
    rowxLicenseServer = xLicenseServerSet.xLicenseServer.NewxLicenseServerRow 
    rowxLicenseServer.LicenseServerKey = licenseServerKey
    
      LoadByLicenseServerKey(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    ' RcdFound20 is 1 here only when LoadDataXlicenseserver added at least one row.
    If RcdFound20 = 0 Then ' no record found for the PK
       Return False
    End If
    Return True
  End Function

  Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill, IxLicenseServerDataAdapter.Fill
    ' A DataSet of any other type is filled through a new xLicenseServerDataSet merged into it.
    xLicenseServerSet = TryCast(dataSet,xLicenseServerDataSet)
    If xLicenseServerSet Is Nothing Then
      xLicenseServerSet = New xLicenseServerDataSet
      Fill(xLicenseServerSet)
      dataSet.Merge(xLicenseServerSet)
    Else
      Return Fill(xLicenseServerSet)
    End If
    Return 0
  End Function

#End Region
#End Region
#Region "FillPage"
#Region "FillPage opetations"

  ''' <summary>
  ''' Loads one page in key order: startRow is zero-based and maxRows is the page size, so startRow
  ''' 20 with maxRows 10 reads rows 21 to 30. Any negative maxRows reads every row and ignores
  ''' startRow.
  ''' </summary>
  Public Overridable Overloads Function FillPage(ByVal dataSet As xLicenseServerDataSet, _
                          ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxLicenseServerDataAdapter.FillPage
    ' Populates a new xLicenseServerDataSet with data
    InitializeMembers()
    Try
    'Connect to Default Database
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' Connect to Tables
    xLicenseServerSet = dataSet
      LoadChildXlicenseserver(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

#End Region
#End Region


#Region "GetRecordCount"

  ''' <summary>
  ''' Builds and disposes its own store, so it can be called between fills on the same instance.
  ''' </summary>
  Public Overridable Function GetRecordCount() As Integer Implements IxLicenseServerDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCount() As Integer

    'Connect to Default Database
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' NOLOCK takes no shared locks, so rows of uncommitted transactions can be counted.
    cmxLicenseServerSelect1 = connDefault.GetCommand( _
      "SELECT COUNT(*) FROM [xLicenseServer] WITH (NOLOCK) ", False)
    xLicenseServerSelect1 = cmxLicenseServerSelect1.FetchData()
    If xLicenseServerSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = xLicenseServerSelect1.GetInt32(0)
    End If
    xLicenseServerSelect1.Close()
    Return recordCount

  End Function

#End Region


#Region "GetFillParameters"
 
  ''' <summary>
  ''' Built once and cached: a single AnsiString parameter named LicenseServerKey, created through
  ''' the SqlClient provider factory. Returning the same array lets a caller set its Value, which
  ''' Fill(xLicenseServerDataSet) then uses as the key.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory
      factory = DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim paramLicenseServerKey As DbParameter
      paramLicenseServerKey = factory.CreateParameter()
      paramLicenseServerKey.ParameterName = "LicenseServerKey"
      paramLicenseServerKey.DbType = DbType.AnsiString
      fillDataParameters = New DbParameter(0) {paramLicenseServerKey}
    End If
    Return fillDataParameters
  End Function

#End Region


  ''' <summary>
  ''' CType throws InvalidCastException for a DataSet of another type, while a Nothing argument
  ''' becomes Nothing and reaches the ArgumentException branch; Cleanup runs on both branches.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update, IxLicenseServerDataAdapter.Update
    InitializeMembers()
    xLicenseServerSet = CType(dataSet,xLicenseServerDataSet)

    'Connect to Default Database
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    If Not xLicenseServerSet Is Nothing Then
      Try
        ' All row writes of this call are committed or rolled back together.
        connDefault.BeginTransaction()
        ' The loop variable is the field rowxLicenseServer itself, so the write methods act on the
        ' current row without taking parameters.
        For Each rowxLicenseServer In xLicenseServerSet.xLicenseServer
          If Helpers.IsRowChanged(rowxLicenseServer) Then
            ' Must run before any write: it sets Gx_mode, the originals for the concurrency check
            ' and _Gxremove, and swaps a deleted row for a readable copy.
            ReadRowXlicenseserver()
            If rowxLicenseServer.RowState = DataRowState.Added Then
              InsertXlicenseserver()
            Else
              ' Unchanged rows were skipped above, so a row that is neither Added nor Deleted is
              ' written as an update.
              If (_Gxremove) Then
                Delete()
              Else
                UpdateXlicenseserver()
              End If
            End If
          End If
        Next
        ' AcceptChanges runs only after every changed row was written and the commit succeeded. If
        ' any row or the commit throws, the transaction is rolled back and the DataSet keeps its
        ' pending changes, so the save can be retried.
        connDefault.Commit()
        dataSet.AcceptChanges()
      Catch e As Exception
        ' Covers the locked, changed and duplicate-key exceptions from the write methods and
        ' anything thrown by an event handler.
        connDefault.Rollback()
        Throw e
      Finally
        Cleanup()
      End Try
    Else
      Cleanup()
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If
    Return 0
  End Function

#Region "LoadRow Fcts"
  ''' <summary>
  ''' Adds the pending row to the table; LoadDataXlicenseserver calls it once per fetched record.
  ''' </summary>
  Private Sub LoadRowXlicenseserver()

    AddRowXlicenseserver()
  End Sub
#End Region

#Region "ReadRow Fcts"
  Private Sub ReadRowXlicenseserver()
    ' Gx_mode is derived from the row state through Mode.FromRowState.
    Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxLicenseServer.RowState)
    If rowxLicenseServer.RowState <> DataRowState.Deleted Then
      ' Deleted rows are skipped because a deleted DataRow cannot be edited.
      rowxLicenseServer.Item("LicenseServerDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowxLicenseServer.Item("LicenseServerDate"))
    End If
    ' An Added row has no Original version, so its current values stand in; inserts skip the
    ' concurrency check anyway.
    If rowxLicenseServer.RowState <> DataRowState.Added Then
        m__LicenseServerValueOriginal = rowxLicenseServer.Item("LicenseServerValue",DataRowVersion.Original)
        m__LicenseServerDateOriginal = rowxLicenseServer.Item("LicenseServerDate",DataRowVersion.Original)
    Else
        m__LicenseServerValueOriginal = rowxLicenseServer.Item("LicenseServerValue")
        m__LicenseServerDateOriginal = rowxLicenseServer.Item("LicenseServerDate")
    End If
    _Gxremove=( rowxLicenseServer.RowState = DataRowState.Deleted )
    If _Gxremove Then
       ' A deleted row's current values cannot be read, so later steps use a copy built from its
       ' Original version; the dataset's own row is no longer referenced by rowxLicenseServer.
       rowxLicenseServer = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowxLicenseServer),xLicenseServerDataSet.xLicenseServerRow)
    End If
  End Sub
#End Region

#Region "SelectByPrimaryKey"
  ''' <summary>
  ''' Looks up the key held in rowxLicenseServer and, when found, overwrites the row's fields and
  ''' sets RcdFound20 to 1, otherwise 0. The save and restore around the Select assignment leaves
  ''' Gx_mode as it was.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim selectCmd As ReadWriteCommand = connDefault.GetCommand( _
      "SELECT [LicenseServerKey], [LicenseServerValue], [LicenseServerDate] " & _
      "FROM [xLicenseServer] WITH (NOLOCK) " & _
      "WHERE [LicenseServerKey] = @LicenseServerKey ", False)
    ' Parameters are added only when the command returned by GetCommand has none, so one that
    ' already carries them is filled by index rather than given duplicates; the other commands
    ' below follow the same pattern.
    If selectCmd.IDbCommand.Parameters.Count = 0 Then
      selectCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerKey", DbType.AnsiString, 250))
    End If
    selectCmd.SetParameter(0, rowxLicenseServer.Item("LicenseServerKey")) ' Set Where Parameters
    Dim selectReader As IDataReader = selectCmd.FetchData()
    If selectCmd.HasMoreRows Then
      RcdFound20 = 1
      rowxLicenseServer.Item("LicenseServerKey") = dsDefault.Db.GetString(selectReader, 0)
      rowxLicenseServer.Item("LicenseServerValue") = dsDefault.Db.GetString(selectReader, 1)
      rowxLicenseServer.Item("LicenseServerDate") = dsDefault.Db.GetDateTime(selectReader, 2)
      sMode20 = Gx_mode
      Gx_mode = StatementType.Select
      Gx_mode = sMode20
    Else
      RcdFound20 = 0

    End If
    selectReader.Close()
  End Sub
#End Region

#Region "CheckOptimisticConcurrency"


  ''' <summary>
  ''' Rereads the stored row under UPDLOCK inside the update transaction, holding it against other
  ''' writers until commit or rollback. Throws xLicenseServerDataLockedException when the command
  ''' reports a lock, and xLicenseServerDataChangedException when the row is gone or its value or
  ''' date differs from the originals kept by ReadRowXlicenseserver.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyXlicenseserver()

    If Gx_mode <> StatementType.Insert Then
      Dim lockerCmd As ReadWriteCommand = connDefault.GetCommand( _
        "SELECT [LicenseServerKey], [LicenseServerValue], [LicenseServerDate] " & _
        "FROM [xLicenseServer] WITH (UPDLOCK) " & _
        "WHERE [LicenseServerKey] = @LicenseServerKey ", False)
      If lockerCmd.IDbCommand.Parameters.Count = 0 Then
        lockerCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerKey", DbType.AnsiString,250))
      End If
      lockerCmd.SetParameter(0, rowxLicenseServer.Item("LicenseServerKey"))
      Dim xLicenseServerRS As IDataReader
      xLicenseServerRS = lockerCmd.FetchData()
      If (lockerCmd.Locked) Then
        xLicenseServerRS.Close()
        Throw New xLicenseServerDataLockedException( _
          String.Format( _
          System.Globalization.CultureInfo.InvariantCulture, _
          resourceManager.GetString("lock"), resourceManagerTables.GetString("xLicenseServer")))
      End If
      ' OrElse stops at the first failing test, so the reader's columns are never read when no row
      ' came back.
      If Not lockerCmd.HasMoreRows OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__LicenseServerValueOriginal, dsDefault.Db.GetString(xLicenseServerRS, 1)) OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__LicenseServerDateOriginal, dsDefault.Db.GetDateTime(xLicenseServerRS, 2)) Then
        xLicenseServerRS.Close()
        Throw New xLicenseServerDataChangedException( _
          String.Format( _
          System.Globalization.CultureInfo.InvariantCulture, _
          resourceManager.GetString("waschg"), resourceManagerTables.GetString("xLicenseServer")))
      End If
      xLicenseServerRS.Close()
    End If
  End Sub

#End Region

#Region "Insert"
  ''' <summary>
  ''' Updating is raised before the INSERT and Updated after it.
  ''' </summary>
  Private Sub InsertXlicenseserver()
    CheckOptimisticConcurrencyXlicenseserver()
    AfterConfirmXlicenseserver()

    Dim insertCmd As ReadWriteCommand = connDefault.GetCommand( _
        "INSERT INTO [xLicenseServer] " & _
        "([LicenseServerKey], [LicenseServerValue], [LicenseServerDate]) " & _
        "VALUES (@LicenseServerKey, @LicenseServerValue, @LicenseServerDate)", False)
    If insertCmd.IDbCommand.Parameters.Count = 0 Then
      insertCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerKey", DbType.AnsiString, 250))
      insertCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerValue", DbType.AnsiString, 250))
      insertCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerDate", DbType.Date))
    End If
    ' With the duplicate-key bit set, a key collision is reported through DupKey after
    ' ExecuteStmt, and the exception below then rolls back the whole Update.
    insertCmd.ErrorMask = insertCmd.ErrorMask Or ErrorMask.DuplicateKeyErrorMask
    insertCmd.SetParameter(0, rowxLicenseServer.Item("LicenseServerKey"))
    insertCmd.SetParameter(1, rowxLicenseServer.Item("LicenseServerValue"))
    ' The date goes through SetParameterDateObject to match the DbType.Date parameter.
    insertCmd.SetParameterDateObject(2, rowxLicenseServer.Item("LicenseServerDate"))
    insertCmd.ExecuteStmt()
    If insertCmd.DupKey Then
      Throw New xLicenseServerDuplicateKeyException(resourceManager.GetString("noupdate"))
    End If
    OnxLicenseServerUpdated( _
        New xLicenseServerEventArgs(rowxLicenseServer, StatementType.Insert))
    EndLevelXlicenseserver()
  End Sub
#End Region

#Region "Update"
   Private Sub UpdateXlicenseserver()
    CheckOptimisticConcurrencyXlicenseserver()
    AfterConfirmXlicenseserver()
    Dim updateCmd As ReadWriteCommand = connDefault.GetCommand( _
      "UPDATE [xLicenseServer] SET " & _
      "[LicenseServerValue]=@LicenseServerValue, " & _
      "[LicenseServerDate]=@LicenseServerDate  " & _
      "WHERE [LicenseServerKey] = @LicenseServerKey", False)

    ' Parameters are added in the order Value, Date, Key to match the SET and WHERE placeholders
    ' and the indexes 0 to 2 set below.
    If updateCmd.IDbCommand.Parameters.Count = 0 Then
      updateCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerValue", DbType.AnsiString, 250))
      updateCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerDate", DbType.Date))
      updateCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerKey", DbType.AnsiString, 250))
    End If
    updateCmd.SetParameter(0, rowxLicenseServer.Item("LicenseServerValue"))
    updateCmd.SetParameterDateObject(1, rowxLicenseServer.Item("LicenseServerDate"))
    updateCmd.SetParameter(2, rowxLicenseServer.Item("LicenseServerKey"))
    updateCmd.ExecuteStmt()
    OnxLicenseServerUpdated( _
      New xLicenseServerEventArgs(rowxLicenseServer, StatementType.Update))
   EndLevelXlicenseserver()
  End Sub
#End Region

#Region "Delete"
   Private Sub Delete()
    ' Set explicitly so the concurrency check runs and Updating handlers see Delete.
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyXlicenseserver()
    AfterConfirmXlicenseserver()
    Dim deleteCmd As ReadWriteCommand = connDefault.GetCommand( _
       "DELETE FROM [xLicenseServer]  " & _
       "WHERE [LicenseServerKey] = @LicenseServerKey", False)
    If deleteCmd.IDbCommand.Parameters.Count = 0 Then
      deleteCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerKey", DbType.AnsiString, 250))
    End If
    deleteCmd.ErrorMask = deleteCmd.ErrorMask Or ErrorMask.NotFoundErrorMask
    deleteCmd.SetParameter(0, rowxLicenseServer.Item("LicenseServerKey"))
    deleteCmd.ExecuteStmt()
    OnxLicenseServerUpdated( _
      New xLicenseServerEventArgs(rowxLicenseServer, StatementType.Delete))
    ' This marks the copy made in ReadRowXlicenseserver; the dataset's deleted row is removed when
    ' Update calls AcceptChanges after the commit.
    rowxLicenseServer.Delete()
    sMode20 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelXlicenseserver()
    Gx_mode = sMode20
    
  End Sub
#End Region

#Region "EndLevel"
  Private Sub EndLevelXlicenseserver()
    ' Cleared after each written row.
    IsModified = 0
  End Sub
#End Region

#Region "Scan By LicenseServerKey Fcts"
  Private Sub ScanByLicenseServerKey( _
    ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Scan By LicenseServerKey Starts
    m_WhereString = " WHERE TM1.[LicenseServerKey] = @LicenseServerKey"

    If maxRows >= 0 Then

      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & _
          maxRows.ToString & "  " & _
          m_SelectString20 & " " & _
          " FROM [xLicenseServer] TM1 WITH (NOLOCK)" & _
          m_WhereString & _
          " ORDER BY TM1.[LicenseServerKey]"
      Else
        scmdbuf = " SELECT * FROM (" & _
          " SELECT  " & m_SelectString20 & _
          ", ROW_NUMBER() OVER " & _
          " ( " & _
          " ORDER BY TM1.[LicenseServerKey] " & _
          ") AS DK_PAGENUM " & _
          "  FROM [xLicenseServer] TM1 WITH (NOLOCK) " & _
        m_WhereString & _
        " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
        (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
      End If
    Else ' max rows = -1
      scmdbuf = "SELECT " & _
        m_SelectString20 & _
        " FROM [xLicenseServer] TM1 WITH (NOLOCK)" & _
        m_WhereString & _
        " ORDER BY TM1.[LicenseServerKey] "
    End If
    cmxLicenseServerSelect4 = connDefault.GetCommand(scmdbuf,False)

    If cmxLicenseServerSelect4.IDbCommand.Parameters.Count = 0 Then
      cmxLicenseServerSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerKey", DbType.AnsiString, 250))
    End If
    ' The key comes from the pending row prepared by FillByLicenseServerKey.
    cmxLicenseServerSelect4.SetParameter(0, rowxLicenseServer.Item("LicenseServerKey"))
    xLicenseServerSelect4 = cmxLicenseServerSelect4.FetchData()
    ' ScanLoadXlicenseserver copies the first fetched record, if any, into the pending row and
    ' sets RcdFound20; LoadDataXlicenseserver then adds it and the rest.
    RcdFound20 = 0
    ScanLoadXlicenseserver()
    LoadDataXlicenseserver(maxRows)
    ' Scan By LicenseServerKey Ends
  End Sub
#End Region


#Region "Scan Start Fcts"
  ''' <summary>
  ''' Reads the whole table, or one page of it, in key order into the dataset.
  ''' </summary>
  Private Sub ScanStartXlicenseserver( _
    ByVal startRow As Integer, ByVal maxRows As Integer)
     ' Scan TM1 Starts
     m_WhereString = ""
     If maxRows >= 0 Then

      If startRow = 0 Then
        ' For the first page TOP suffices: startRow 0 and maxRows 10 give TOP 10.
        scmdbuf = "SELECT TOP " & _
          maxRows.ToString & "  " & _
          m_SelectString20 & " " & _
          " FROM [xLicenseServer] TM1 WITH (NOLOCK)" & _
          m_WhereString & _
          " ORDER BY TM1.[LicenseServerKey]"
      Else
        ' Later pages number rows by key with ROW_NUMBER and keep the one-based range startRow+1
        ' to startRow+maxRows; startRow 20 and maxRows 10 give BETWEEN 21 AND 30.
        scmdbuf = " SELECT * FROM (" & _
          " SELECT  " & m_SelectString20 & _
          ", ROW_NUMBER() OVER " & _
          " ( " & _
          " ORDER BY TM1.[LicenseServerKey] " & _
          ") AS DK_PAGENUM " & _
          "  FROM [xLicenseServer] TM1 WITH (NOLOCK) " & _
        m_WhereString & _
        " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
        (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
      End If
    Else ' max rows = -1
      ' Any negative maxRows selects every row and ignores startRow.
      scmdbuf = "SELECT " & _
        m_SelectString20 & _
        " FROM [xLicenseServer] TM1 WITH (NOLOCK)" & _
        m_WhereString & _
        " ORDER BY TM1.[LicenseServerKey] "
    End If
    cmxLicenseServerSelect4 = connDefault.GetCommand(scmdbuf,False)

    xLicenseServerSelect4 = cmxLicenseServerSelect4.FetchData()
    RcdFound20 = 0
    ScanLoadXlicenseserver()
    LoadDataXlicenseserver(maxRows)
     ' Scan TM1 Ends
  End Sub
#End Region

#Region "Scan Next Fcts"
  ''' <summary>
  ''' Advances the reader and stores whether a record is there in HasMoreRows, which
  ''' ScanLoadXlicenseserver tests.
  ''' </summary>
  Private Sub ScanNextXlicenseserver()
    cmxLicenseServerSelect4.HasMoreRows = xLicenseServerSelect4.Read()
    RcdFound20 = 0
    ScanLoadXlicenseserver()
  End Sub
#End Region

#Region "Scan Load Fcts"
  ''' <summary>
  ''' Copies the reader's current record into the pending row by ordinal; when there is no record,
  ''' RcdFound20 keeps the 0 its caller set.
  ''' </summary>
  Private Sub ScanLoadXlicenseserver()
    Gx_mode = StatementType.Select
    If cmxLicenseServerSelect4.HasMoreRows Then
      RcdFound20 = 1
      rowxLicenseServer.Item("LicenseServerKey") = dsDefault.Db.GetString(xLicenseServerSelect4, 0)
      rowxLicenseServer.Item("LicenseServerValue") = dsDefault.Db.GetString(xLicenseServerSelect4, 1)
      rowxLicenseServer.Item("LicenseServerDate") = dsDefault.Db.GetDateTime(xLicenseServerSelect4, 2)
    End If
  End Sub
#End Region

#Region "Scan End Fcts"
  Private Sub ScanEndXlicenseserver()
    xLicenseServerSelect4.Close()
  End Sub
#End Region

#Region "After Confirm Fcts"
  ''' <summary>
  ''' Raised after the concurrency check and before the SQL statement; a handler that throws aborts
  ''' Update and rolls back the transaction.
  ''' </summary>
  Private Sub AfterConfirmXlicenseserver()
    OnxLicenseServerUpdating( _
      New xLicenseServerEventArgs(rowxLicenseServer, Gx_mode))
  End Sub
#End Region

#Region "Load Child Fcts"
  Private Sub CreateNewRowXlicenseserver()

    ' Creates a detached row with the table's schema; it joins the table only through
    ' AddRowXlicenseserver.
    rowxLicenseServer = xLicenseServerSet.xLicenseServer.NewxLicenseServerRow

  End Sub

  ''' <summary>
  ''' BeginLoadData and EndLoadData suspend notifications, index maintenance and constraint checks
  ''' while rows are added; EnforceConstraints is saved beforehand and restored after.
  ''' </summary>
  Private Sub LoadChildXlicenseserver( _
    ByVal startRow As Integer, ByVal maxRows As Integer)

    CreateNewRowXlicenseserver() ' cria row para ser snapshotada

    Dim EnforceConstraints As Boolean = xLicenseServerSet.EnforceConstraints
    xLicenseServerSet.xLicenseServer.BeginLoadData()
    ScanStartXlicenseserver(startRow, maxRows)
    xLicenseServerSet.xLicenseServer.EndLoadData()
    xLicenseServerSet.EnforceConstraints = EnforceConstraints
  End Sub

  ''' <summary>
  ''' Adds the current record, makes a fresh pending row, advances, and repeats until no record
  ''' remains or nRows reaches maxRows. With maxRows 2 and three matching rows, two rows are added;
  ''' the third is read into the pending row but never added.
  ''' </summary>
  Private Sub LoadDataXlicenseserver(ByVal maxRows As Integer)
    Dim nRows As Integer
    nRows = 0
    If Not RcdFound20 = 0 Then
       ScanLoadXlicenseserver()
       ' nRows never equals a negative maxRows, so -1 loads until the reader is exhausted.
       While Not RcdFound20 = 0 AndAlso nRows <> maxRows
         nRows = nRows + 1
         LoadRowXlicenseserver() 
         ' A fresh row is needed because a DataRow already in the table cannot be added again.
         CreateNewRowXlicenseserver()
         ScanNextXlicenseserver()
       End While
    End If
    If (nRows > 0 ) Then
       RcdFound20 = 1
    End If
    ScanEndXlicenseserver()
    ' Leaves rowxLicenseServer on the table's last row, which may be one present before this load
    ' when nothing was added.
    If xLicenseServerSet.xLicenseServer.Count > 0 Then
       rowxLicenseServer = xLicenseServerSet.xLicenseServer(xLicenseServerSet.xLicenseServer.Count - 1)
    End If
  End Sub

#End Region

#Region "LoadByPrimaryKey"
  ''' <summary>
  ''' Like LoadChildXlicenseserver but filtered by the key on the pending row, which must be set
  ''' before this call.
  ''' </summary>
  Private Sub LoadByLicenseServerKey( _
    ByVal startRow As Integer, ByVal maxRows As Integer)

    Dim EnforceConstraints As Boolean = xLicenseServerSet.EnforceConstraints
    xLicenseServerSet.xLicenseServer.BeginLoadData()
    ScanByLicenseServerKey(startRow, maxRows)
    xLicenseServerSet.xLicenseServer.EndLoadData()
    xLicenseServerSet.EnforceConstraints = EnforceConstraints
    If xLicenseServerSet.xLicenseServer.Count > 0 Then
       rowxLicenseServer = xLicenseServerSet.xLicenseServer(xLicenseServerSet.xLicenseServer.Count - 1)
    End If
  End Sub
#End Region

#Region "AddRow"
   Private Sub AddRowXlicenseserver()
    xLicenseServerSet.xLicenseServer.AddxLicenseServerRow(rowxLicenseServer)
  End Sub
#End Region

#Region "Events"

  ''' <summary>
  ''' Raised after each INSERT, UPDATE or DELETE has executed, while the transaction is still open.
  ''' </summary>
  Public Event xLicenseServerUpdated As xLicenseServerUpdateEventHandler
  Private Sub OnxLicenseServerUpdated(ByVal e As xLicenseServerEventArgs)
    RaiseEvent xLicenseServerUpdated(Me, e)
  End Sub
  ''' <summary>
  ''' Raised before each write, after the concurrency check.
  ''' </summary>
  Public Event xLicenseServerUpdating As xLicenseServerUpdateEventHandler
  Private Sub OnxLicenseServerUpdating(ByVal e As xLicenseServerEventArgs)
    RaiseEvent xLicenseServerUpdating(Me, e)
  End Sub
#End Region

#Region "Cleanup"
  ''' <summary>
  ''' Disposes the store created by InitializeMembers; each public method calls it in a Finally
  ''' block or before throwing.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub
#End Region

#Region "Initialize Fcts"
  Private Sub Initialize()
    ' Message strings such as "inex", "lock", "waschg", "noupdate" and "nulldset" come from this
    ' manager; table display names come from the Tables resources of this assembly.
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

    RcdFound20 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    ' Fresh placeholder objects stand in until ReadRowXlicenseserver stores real originals.
    m__LicenseServerValueOriginal = New Object
    m__LicenseServerDateOriginal = New Object
    IsModified = 0
    m_WhereString = ""

    ' When no transaction was assigned, or the one held has ended, the one stored in the thread's
    ' named data slot for DeklaritTransaction is used. The adapter then takes part in a
    ' transaction opened elsewhere on the same thread.
    If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
    End If
  End Sub
#End Region

#Region "Inner class"
  ''' <summary>
  ''' Carries the row being written and the statement kind to Updating and Updated handlers; for
  ''' deletes the row is the copy of original values.
  ''' </summary>
  Public Class xLicenseServerEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As xLicenseServerDataSet.xLicenseServerRow

    Public Sub New(ByVal row As xLicenseServerDataSet.xLicenseServerRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    Public Property Row() As xLicenseServerDataSet.xLicenseServerRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As xLicenseServerDataSet.xLicenseServerRow)
        m_dataRow = Value
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Thrown by the keyed Fill when no row has the key.
  ''' </summary>
  <Serializable()> _
  Public Class xLicenseServerNotFoundException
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
    ''' The serialization constructor lets the exception be rebuilt when it is deserialized.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when the UPDLOCK read reports the row locked.
  ''' </summary>
  <Serializable()> _
  Public Class xLicenseServerDataLockedException
    Inherits Deklarit.DataLockedException

    Public Sub New()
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
  ''' Thrown when the stored row is missing or differs from the values it had when loaded.
  ''' </summary>
  <Serializable()> _
  Public Class xLicenseServerDataChangedException
    Inherits Deklarit.DataChangedException

    Public Sub New()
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
  ''' Thrown when an insert hits an existing key.
  ''' </summary>
  <Serializable()> _
  Public Class xLicenseServerDuplicateKeyException
    Inherits Deklarit.DuplicateKeyException

    Public Sub New()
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
  ''' Signature shared by xLicenseServerUpdating and xLicenseServerUpdated.
  ''' </summary>
  Public Delegate Sub xLicenseServerUpdateEventHandler(ByVal sender As Object, ByVal e As xLicenseServerEventArgs)
#End Region

End Class
