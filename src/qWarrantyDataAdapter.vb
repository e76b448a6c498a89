Imports System
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Deklarit.Data
Imports System.Security
Imports System.Data
Imports Deklarit.Utils
Imports Deklarit
Imports System.Data.Common
Imports DeklaritTransaction = WeldaTra.DeklaritTransaction
Imports System.Globalization
Imports System.Resources
''' <summary>
''' Reads and writes qWarranty rows for the typed qWarrantyDataSet. Each public call opens its own
''' data store and disposes it before returning.
''' </summary>
Public Class qWarrantyDataAdapter
Implements IDataAdapter, IqWarrantyDataAdapter


Private qWarrantySet As qWarrantyDataSet
Private daCurrentTransaction As IDbTransaction
Private rowqWarranty As qWarrantyDataSet.qWarrantyRow
Private fillDataParameters() As DbParameter
Private ReadOnly m_SelectString27 As String = "TM1.[WarrantyID], TM1.[WarrantyDescription], TM1.[WarrantyIsActive]"
''' <summary>Event raised after an update on table qWarranty</summary>
Public Event qWarrantyUpdated As qWarrantyUpdateEventHandler
''' <summary>Event raised before an update on table qWarranty</summary>
Public Event qWarrantyUpdating As qWarrantyUpdateEventHandler
Private RcdFound27 As Int16
Private IsModified As Int16
Private recordCount As Int32
Private scmdbuf As String
Private m_WhereString As String
Private _Gxremove As Boolean
Private dsDefault As DataStore
Private resourceManager As System.Resources.ResourceManager
Private resourceManagerTables As System.Resources.ResourceManager
' Mappings manually written code
Private connDefault As ReadWriteConnection
Private cmqWarrantySelect1 As ReadWriteCommand
Private qWarrantySelect1 As IDataReader
Private cmqWarrantySelect4 As ReadWriteCommand
Private qWarrantySelect4 As IDataReader
' End of Mappings manually written code

Private Gx_mode As StatementType
Private sMode27 As StatementType
''' <summary>
''' Holds the value read from the store so the concurrency check can detect edits made since then.
''' </summary>
Private m__WarrantyDescriptionOriginal As Object
Private m__WarrantyIsActiveOriginal As Object

''' <summary>
''' Initializes the DataSet, first manually written code
''' </summary>
''' <remarks>
''' </remarks>
Private Sub InitializeMembers()
    qWarrantySet = New qWarrantyDataSet()
    Initialize()
    ' A new DataStore is built on each call and Cleanup disposes it at the end. For this reason
    ' every public operation calls InitializeMembers first.
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    ' End of Initialize manually written code
End Sub

''' <summary>
''' The Transaction to execute this command.  Not required.
''' </summary>
''' <value>The Transaction for this command.</value>
''' <remarks></remarks>
Public Property Transaction() As IDbTransaction
    Get
        Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
        daCurrentTransaction = Value
    End Set
End Property


Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
        ' The setter ignores assigned values; missing mappings always pass through.
        Return MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
    End Set
End Property
Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
        ' The setter ignores assigned values; missing schema is always ignored.
        Return MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
    End Set
End Property
Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
        Dim dtm As New DataTableMappingCollection
        Return dtm
    End Get
End Property

''' <summary>
''' Creates the tables used by the DataAdapter.
''' </summary>
''' <param name="dataSet">A System.Data.DataSet to copy DataTable objects to. The DataTable objects contain the schema information of the source.</param>
''' <param name="schemaType">A System.Data.SchemaType that specifies the criteria for choosing the source tables from the specified System.Data.DataSet.</param>
''' <returns>An array of DataTable objects that contains references to information about each retrieved table in the data store.</returns>
Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim dta(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(dta, 0)
    Return dta
End Function
  
''' <summary>
''' Adds or refreshes rows in the System.Data.DataSet to match those in the data store.
''' </summary>
''' <param name="dataSet">A System.Data.DataSet to fill with records and, if necessary, schema.</param>
''' <param name="dataRecord">The data reader, used as a source of data while filling the <em>dataSet</em>.</param>
''' <returns>The number of rows successfully added to or refreshed in the System.Data.DataSet. This does 
''' not include rows affected by statements that do not return rows.</returns>
Public Overridable Overloads Function Fill(dataSet As qWarrantyDataSet, dataRecord As IDataRecord) As Integer
    Return Fill(dataSet, CType(dataRecord.Item("WarrantyID"),Int64))
End Function

''' <summary>
''' Adds or refreshes rows in the System.Data.DataSet to match those in the data store.
''' </summary>
''' <param name="dataSet">A System.Data.DataSet to fill with records and, if necessary, schema.</param>
''' <param name="dataRecord">The DataRow, used as a source of data while filling the <em>dataSet</em>.</param>
''' <returns>The number of rows successfully added to or refreshed in the System.Data.DataSet. This does 
''' not include rows affected by statements that do not return rows.</returns>
Public Overridable Overloads Function Fill(dataSet As qWarrantyDataSet, dataRecord As DataRow) As Integer
    Return Fill(dataSet, CType(dataRecord.Item("WarrantyID"),Int64))
End Function

''' <summary>
''' Adds or refreshes rows in the System.Data.DataSet to match those in the data store.
''' </summary>
''' <param name="dataSet">A System.Data.DataSet to fill with records and, if necessary, schema.</param>
''' <param name="warrantyID">The warrantyID field, used as a source key to fill the <em>dataSet</em>.</param>
''' <returns>The number of rows successfully added to or refreshed in the System.Data.DataSet. 
''' </returns>
Public Overridable Overloads Function Fill(dataSet As qWarrantyDataSet, warrantyID As Int64) As Integer Implements IqWarrantyDataAdapter.Fill
    If (Not FillByWarrantyID(dataSet, warrantyID)) Then
        ' Fill by key treats a missing record as an error, while FillByWarrantyID returns False
        ' instead.
        Throw New qWarrantyNotFoundException((String.Format((CultureInfo.InvariantCulture), (resourceManager.GetString("inex")), _
         (resourceManagerTables.GetString("qWarranty")))))
    End If
    Return 0
End Function


''' <summary>
''' Adds or refreshes rows in the System.Data.DataSet to match those in the data store.
''' </summary>
''' <param name="dataSet">A System.Data.DataSet to fill with records and, if necessary, schema.</param>
''' <returns>The number of rows successfully added to or refreshed in the System.Data.DataSet. This does 
''' not include rows affected by statements that do not return rows.</returns>
Public Overridable Overloads Function Fill(dataSet As qWarrantyDataSet) As Integer Implements IqWarrantyDataAdapter.Fill
    If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
        ' Once the first parameter from GetFillParameters has a Value, Fill loads only the record
        ' whose key it holds. That Value must be a number.
        Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
    Else
        Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            qWarrantySet = dataSet
            ' Start 0 and -1 mean every row from the first.
            LoadChildQwarranty(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
    End If
    Return 0
End Function  ' Fill

''' <summary>
''' Adds or refreshes rows in the System.Data.DataSet to match those in the data store.
''' </summary>
''' <param name="dataSet">A System.Data.DataSet to fill with records and, if necessary, schema.</param>
''' <param name="warrantyID">The warrantyID field, used as a source key to fill the <em>dataSet</em>.</param>
''' <returns>true if the row was found, false otherwise.</returns>
''' <remarks></remarks>
Public Overridable Function FillByWarrantyID(dataSet As qWarrantyDataSet, warrantyID As Int64) As Boolean Implements IqWarrantyDataAdapter.FillByWarrantyID
    InitializeMembers()
    Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        qWarrantySet = dataSet
        ' This row is not yet in the table; it only carries the key for the WHERE parameter and
        ' receives the values read.
        rowqWarranty = qWarrantySet.qWarranty.NewqWarrantyRow()
        rowqWarranty.WarrantyID = warrantyID

        LoadByWarrantyID(0, -1)
        dataSet.AcceptChanges()
    Finally
        Cleanup()
    End Try
    ' RcdFound27 is 1 only when at least one row was loaded, which tells the caller whether the
    ' key exists.
    If RcdFound27 = 0 Then
        Return False
    End If
    Return True
End Function

''' <summary>
''' Adds or refreshes rows in the System.Data.DataSet to match those in the data store.
''' </summary>
''' <param name="dataSet">A System.Data.DataSet to fill with records and, if necessary, schema.</param>
''' <returns>The number of rows successfully added to or refreshed in the System.Data.DataSet. This does 
''' not include rows affected by statements that do not return rows.</returns>
Public Overridable Overloads Function Fill(dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IqWarrantyDataAdapter.Fill
    ' A typed DataSet is filled directly. Any other DataSet is filled through a temporary typed
    ' one and merged in.
    qWarrantySet = TryCast(dataSet, qWarrantyDataSet)
    If Not qWarrantySet Is Nothing Then
        Return Fill(qWarrantySet)
    End If
    qWarrantySet = New qWarrantyDataSet()
    ' Call Fill for this new DataSet
    Fill(qWarrantySet)
    ' Merge the DataSets
    dataSet.Merge(qWarrantySet)
    Return 0
End Function ' Fill

''' <summary>
''' Adds or refreshes rows in the System.Data.DataSet to match those in the data store.
''' </summary>
''' <param name="dataSet">A System.Data.DataSet to fill with records and, if necessary, schema.</param>
''' <param name="startRow">Indicates the index of the first row to read from the data record and
''' copy into the System.Data.DataTable object starting at zero</param>
''' <param name="maxRows">Indicates the maximum number of rows to be fetched into the DataTable.</param>
''' <returns>The number of rows successfully added to or refreshed in the System.Data.DataSet. This does 
''' not include rows affected by statements that do not return rows.</returns>
Public Overridable Function FillPage(dataSet As qWarrantyDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IqWarrantyDataAdapter.FillPage
    InitializeMembers()
    Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        qWarrantySet = dataSet
        LoadChildQwarranty(startRow, maxRows)
        dataSet.AcceptChanges()
    Finally
        Cleanup()
    End Try
    Return 0   ' Fill
End Function

''' <summary>
''' Returns the number of records in the underlying data store.
''' </summary>
''' <returns>The number of records in the underlying data store.</returns>
Public Overridable Function GetRecordCount() As Integer Implements IqWarrantyDataAdapter.GetRecordCount
    Try
        InitializeMembers()
        Return GetInternalRecordCount()
    Finally
        Cleanup()
    End Try
End Function

Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' NOLOCK lets the count include rows from transactions that are not yet committed.
    cmqWarrantySelect1 = connDefault.GetCommand(  "SELECT COUNT(*) FROM [qWarranty] WITH (NOLOCK) " _
                       , False)
    qWarrantySelect1 = cmqWarrantySelect1.FetchData()
    If qWarrantySelect1.IsDBNull(0) Then
        recordCount = 0
    Else
        recordCount = qWarrantySelect1.GetInt32(0)
    End If
    qWarrantySelect1.Close()
    Return recordCount
End Function

''' <summary>
''' Provides the IDataParameter[] array to use when calling Fill().
''' </summary>
''' <returns>The IDataParameter[] parameters to use for the Fill() method on this DataAdapter</returns>
Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    ' Built once and cached; later calls return the same array, so a Value set by the caller is
    ' kept.
    If fillDataParameters Is Nothing Then
        Dim dbFactory As System.Data.Common.DbProviderFactory = _
            System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
        Dim paramWarrantyID As DbParameter = dbFactory.CreateParameter()
        paramWarrantyID.ParameterName = "WarrantyID"
        paramWarrantyID.DbType = DbType.Int64
        fillDataParameters = New System.Data.Common.DbParameter() {paramWarrantyID}
    End If
    Return fillDataParameters
End Function

''' <summary>
''' Updates a data store by calling the corresponding insert, update, or delete method for each inserted,
''' updated, or deleted row in the System.Data.DataSet.
''' </summary>
''' <param name="dataSet">The System.Data.DataSet used to update the data store.</param>
''' <returns>The number of rows successfully updated from the System.Data.DataSet. </returns>
Public Overridable Function Update(dataSet As DataSet) As Integer Implements IDataAdapter.Update, IqWarrantyDataAdapter.Update
    ' The cast runs before the data store is made, so a set of another type leaves nothing open.
    Dim typedSet As qWarrantyDataSet = dataSet
    InitializeMembers()
    qWarrantySet = typedSet
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    If Not qWarrantySet Is Nothing Then
        Try
            connDefault.BeginTransaction()
            ' All changed rows are written inside one transaction. Any exception rolls every row
            ' back and is rethrown.
            For Each rowqWarrantyLocal As qWarrantyDataSet.qWarrantyRow In qWarrantySet.qWarranty
                rowqWarranty = rowqWarrantyLocal
                ' Unchanged rows are skipped, so they raise no events and take no locks.
                If Helpers.IsRowChanged(rowqWarranty) Then
                    ReadRowQwarranty()
                    If rowqWarranty.RowState = DataRowState.Added Then
                        InsertQwarranty()
                    Else
                        If _Gxremove Then
                            Delete()
                        Else
                            UpdateQwarranty()
                        End If
                    End If
                End If
            Next
            ' Reached only when every row succeeded and the commit went through, so a failed
            ' Update leaves the DataSet's pending changes in place for a retry.
            connDefault.Commit()
            dataSet.AcceptChanges()
        Catch ex As Exception
            connDefault.Rollback()
            Throw ex
        Finally
            Cleanup()
        End Try
    Else
        Cleanup()
        Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If
    Return 0   ' Update
End Function


Private Sub LoadRowQwarranty()
    AddRowQwarranty()
End Sub

Private Sub ReadRowQwarranty()
    Gx_mode = Mode.FromRowState(rowqWarranty.RowState)
    If rowqWarranty.RowState <> DataRowState.Added Then
        ' Originals are taken from the version loaded from the store, not the edited one, because
        ' the concurrency check must compare against what the caller last saw. Added rows have no
        ' original version, so their current values are used.
        m__WarrantyDescriptionOriginal = rowqWarranty("WarrantyDescription", DataRowVersion.Original)
        m__WarrantyIsActiveOriginal = rowqWarranty("WarrantyIsActive", DataRowVersion.Original)
    Else
        m__WarrantyDescriptionOriginal = rowqWarranty("WarrantyDescription")
        m__WarrantyIsActiveOriginal = rowqWarranty("WarrantyIsActive")
    End If
    _Gxremove = (rowqWarranty.RowState = DataRowState.Deleted)
    If (_Gxremove) Then
        ' A deleted DataRow refuses reads of its current values, so a copy built from its original
        ' version is used from here on. The key, events and delete statement all read from that
        ' copy.
        rowqWarranty = CType(DataSetUtil.CloneOriginalDataRow(rowqWarranty), qWarrantyDataSet.qWarrantyRow)
    End If
End Sub

 
Private Sub GetByPrimaryKey()
    Dim cmqWarrantySelect3 As ReadWriteCommand = connDefault.GetCommand("SELECT [WarrantyID], " & "[WarrantyDescription], [WarrantyIsActive] " & _
                      "FROM [qWarranty] WITH (NOLOCK) WHERE [WarrantyID] = @WarrantyID ", False)

    ' Parameters are added only when the command has none, so a command returned again keeps its
    ' existing parameter list and only the values are reset.
    If cmqWarrantySelect3.IDbCommand.Parameters.Count = 0 Then
        CType(cmqWarrantySelect3.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
    End If
    cmqWarrantySelect3.SetParameter(0, rowqWarranty("WarrantyID"))
    Dim qWarrantySelect3 As IDataReader = cmqWarrantySelect3.FetchData()
    If cmqWarrantySelect3.HasMoreRows Then
        RcdFound27 = 1
        rowqWarranty("WarrantyID") = dsDefault.Db.GetInt64(qWarrantySelect3,0)
        rowqWarranty("WarrantyDescription") = dsDefault.Db.GetString(qWarrantySelect3,1)
        rowqWarranty("WarrantyIsActive") = dsDefault.Db.GetBoolean(qWarrantySelect3,2)
        sMode27 = Gx_mode
        Gx_mode = StatementType.Select
        Gx_mode = sMode27
    Else
        RcdFound27 = 0
    End If
    qWarrantySelect3.Close()
End Sub

Private Sub CheckOptimisticConcurrencyQwarranty()
    ' An inserted row has no stored version to compare against, so the check runs only for updates
    ' and deletes.
    If Gx_mode <> StatementType.Insert Then
        ' UPDLOCK keeps the row locked until the surrounding transaction ends, so no other writer
        ' can change it between this check and the write that follows.
        Dim cmqWarrantySelect2 As ReadWriteCommand = connDefault.GetCommand("SELECT [WarrantyID], " & _
          "[WarrantyDescription], [WarrantyIsActive] FROM [qWarranty] WITH (UPDLOCK) WHERE [WarrantyID] = @WarrantyID " , False)

        If cmqWarrantySelect2.IDbCommand.Parameters.Count = 0 Then
            CType(cmqWarrantySelect2.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
        End If
        cmqWarrantySelect2.SetParameter(0, rowqWarranty("WarrantyID"))

        Dim qWarrantySelect2 As IDataReader = cmqWarrantySelect2.FetchData()
        ' Another transaction holds the row, so the operation stops instead of waiting to
        ' overwrite it.
        If cmqWarrantySelect2.Locked Then
            qWarrantySelect2.Close()
            Throw New qWarrantyDataLockedException(( String.Format((CultureInfo.InvariantCulture), (resourceManager.GetString("lock")), (resourceManagerTables.GetString("qWarranty")))))
        End If
        ' A missing row or any column differing from the value read earlier counts as a change by
        ' someone else. The description compares as strings and the flag by Equals against the
        ' stored Boolean, so the row only passes when both still match what the caller originally
        ' loaded.
        If (Not cmqWarrantySelect2.HasMoreRows) OrElse (Not StringUtil.ObjectStringEquals(m__WarrantyDescriptionOriginal, dsDefault.Db.GetString(qWarrantySelect2,1))) OrElse (Not m__WarrantyIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(qWarrantySelect2,2))) Then
            qWarrantySelect2.Close()
            Throw New qWarrantyDataChangedException(( String.Format((CultureInfo.InvariantCulture), (resourceManager.GetString("waschg")), (resourceManagerTables.GetString("qWarranty")))))
        End If
        qWarrantySelect2.Close()
    End If
End Sub

''' <summary>
''' Include the code for the insert rule manually
''' </summary>
''' <remarks>
''' </remarks>
Private Sub InsertQwarranty()
    CheckOptimisticConcurrencyQwarranty()

    AfterConfirmQwarranty()

    Dim cmqWarrantyIDENTITY As ReadWriteCommand = connDefault.GetCommand("INSERT INTO " & _
        "[qWarranty] ([WarrantyDescription], [WarrantyIsActive]) VALUES (@WarrantyDescription," & _
        " @WarrantyIsActive); SELECT SCOPE_IDENTITY()", False)
    If cmqWarrantyIDENTITY.IDbCommand.Parameters.Count = 0 Then
        ' Sent as non-Unicode text of at most 50 characters.
        CType(cmqWarrantyIDENTITY.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyDescription", DbType.AnsiString, 50))
        CType(cmqWarrantyIDENTITY.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyIsActive", DbType.Boolean))
    End If
    cmqWarrantyIDENTITY.ErrorMask = cmqWarrantyIDENTITY.ErrorMask Or ErrorMask.InvalidKey
    cmqWarrantyIDENTITY.SetParameter(0, rowqWarranty("WarrantyDescription"))
    cmqWarrantyIDENTITY.SetParameter(1, rowqWarranty("WarrantyIsActive"))

    Dim dr As IDataReader = cmqWarrantyIDENTITY.FetchData()
    ' SCOPE_IDENTITY() comes back as a decimal, so it is converted to Int64. The key is written
    ' into the row so listeners and the caller see the new WarrantyID.
    rowqWarranty.WarrantyID = Convert.ToInt64(dr.GetDecimal(0))
    dr.Close()

    ' Fires before the commit, so a later failing row can still roll this write back.
    OnqWarrantyUpdated(New qWarrantyEventArgs(rowqWarranty, StatementType.Insert))

    EndLevelQwarranty()
End Sub

''' <summary>
''' Include the code for the update rule manually
''' </summary>
''' <remarks>
''' </remarks>
Private Sub UpdateQwarranty()
    CheckOptimisticConcurrencyQwarranty()

    AfterConfirmQwarranty()
    Dim cmqWarrantyPK As ReadWriteCommand = connDefault.GetCommand("UPDATE [qWarranty] " & _
        "SET [WarrantyDescription]=@WarrantyDescription, [WarrantyIsActive]=@WarrantyIsActive " & _
        " WHERE [WarrantyID] = @WarrantyID", False)

    If cmqWarrantyPK.IDbCommand.Parameters.Count = 0 Then
        CType(cmqWarrantyPK.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyDescription", DbType.AnsiString, 50))
        CType(cmqWarrantyPK.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyIsActive", DbType.Boolean))
        CType(cmqWarrantyPK.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
    End If
    cmqWarrantyPK.SetParameter(0, rowqWarranty("WarrantyDescription"))
    cmqWarrantyPK.SetParameter(1, rowqWarranty("WarrantyIsActive"))
    cmqWarrantyPK.SetParameter(2, rowqWarranty("WarrantyID"))
    cmqWarrantyPK.ExecuteStmt()

    OnqWarrantyUpdated(New qWarrantyEventArgs(rowqWarranty, StatementType.Update))

    EndLevelQwarranty()
End Sub

''' <summary>
''' Include the code for the delete rule manually
''' </summary>
''' <remarks>
''' </remarks>
Private Sub Delete()
    ' Set explicitly so the concurrency check runs and the updating event reports a delete.
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyQwarranty()
    AfterConfirmQwarranty()
    Dim cmqWarrantyPK As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [qWarranty] " & _
        " WHERE [WarrantyID] = @WarrantyID", False)


    If cmqWarrantyPK.IDbCommand.Parameters.Count = 0 Then
        CType(cmqWarrantyPK.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
    End If
    ' With the foreign key flag in the mask, a reference violation sets ForeignKeyError instead of
    ' surfacing as a raw database error. The check below turns it into a specific exception.
    cmqWarrantyPK.ErrorMask = cmqWarrantyPK.ErrorMask Or ErrorMask.ForeignKey
    cmqWarrantyPK.SetParameter(0, rowqWarranty("WarrantyID"))
    cmqWarrantyPK.ExecuteStmt()
    If cmqWarrantyPK.ForeignKeyError Then
        CheckDeleteErrorsQwarranty()
    End If

    OnqWarrantyUpdated(New qWarrantyEventArgs(rowqWarranty, StatementType.Delete))

    rowqWarranty.Delete()
    ' The mode is saved and restored around the end step, so the caller's mode survives the
    ' delete.
    sMode27 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelQwarranty()
    Gx_mode = sMode27
End Sub

Private Sub CheckDeleteErrorsQwarranty()

    ' Only existence matters, so one referencing item is enough to refuse the delete.
    Dim cmqWarrantySelect5 As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [ItemID] FROM [qItem] WITH (NOLOCK) WHERE [WarrantyID] = @WarrantyID " , False)

    If cmqWarrantySelect5.IDbCommand.Parameters.Count = 0 Then
        CType(cmqWarrantySelect5.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
    End If
    cmqWarrantySelect5.SetParameter(0, rowqWarranty("WarrantyID"))

    Dim qWarrantySelect5 As IDataReader = cmqWarrantySelect5.FetchData()

    If cmqWarrantySelect5.HasMoreRows Then
        qWarrantySelect5.Close()
        Throw (New qItemInvalidDeleteException((String.Format(resourceManager.GetString("del"), "qItem"))))
    End If
    qWarrantySelect5.Close()

End Sub

''' <summary>
''' Include the code for the child table end manually
''' </summary>
''' <remarks>
''' </remarks>
Private Sub EndLevelQwarranty()
    IsModified = 0
End Sub

Private Sub ScanByWarrantyID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Restricts the scan to the single WarrantyID held in rowqWarranty.
    m_WhereString = " WHERE TM1.[WarrantyID] = @WarrantyID"
    If maxRows >= 0 Then
        If startRow = 0 Then
            ' Page example: startRow 20 and maxRows 10 select row numbers 21 to 30 in WarrantyID
            ' order. startRow 0 uses TOP instead, and a negative maxRows reads every row.
            scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString27 & "  FROM [qWarranty] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WarrantyID]"
        Else
            scmdbuf = " SELECT * FROM ( " & "SELECT  " & m_SelectString27 & _
            ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WarrantyID] ) AS DK_PAGENUM " & _
            "  FROM [qWarranty] TM1 WITH (NOLOCK) " & m_WhereString & _
            " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
        End If
    Else
        scmdbuf = "SELECT " & m_SelectString27 & " FROM [qWarranty] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WarrantyID] "
    End If
    cmqWarrantySelect4 = connDefault.GetCommand(scmdbuf, False)
    If cmqWarrantySelect4.IDbCommand.Parameters.Count = 0 Then
        CType(cmqWarrantySelect4.IDbCommand, System.Data.IDbCommand).Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
    End If
    cmqWarrantySelect4.SetParameter(0, rowqWarranty("WarrantyID"))
    qWarrantySelect4 = cmqWarrantySelect4.FetchData()

    RcdFound27 = 0
    ScanLoadQwarranty()
    LoadDataQwarranty(maxRows)
End Sub

Private Sub ScanStartQwarranty(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = ""
    If maxRows >= 0 Then
        If startRow = 0 Then
            ' Same paging rule as the key scan: startRow 20 with maxRows 10 yields rows 21 to 30,
            ' and maxRows 0 yields no rows.
            scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString27 & "  FROM [qWarranty] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WarrantyID]"
        Else
            scmdbuf = " SELECT * FROM ( " & "SELECT  " & m_SelectString27 & _
            ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WarrantyID] ) AS DK_PAGENUM " & _
            "  FROM [qWarranty] TM1 WITH (NOLOCK) " & m_WhereString & _
            " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
        End If
    Else
        scmdbuf = "SELECT " & m_SelectString27 & " FROM [qWarranty] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WarrantyID] "
    End If
    cmqWarrantySelect4 = connDefault.GetCommand(scmdbuf, False)

    qWarrantySelect4 = cmqWarrantySelect4.FetchData()

    RcdFound27 = 0
    ScanLoadQwarranty()
    LoadDataQwarranty(maxRows)
End Sub

''' <summary>
''' Should/Can execute the next command
''' </summary>
''' <remarks>
''' </remarks>
Private Sub ScanNextQwarranty()
    ' The result of Read becomes HasMoreRows, which is how ScanLoadQwarranty detects the end of
    ' the data.
    cmqWarrantySelect4.HasMoreRows = qWarrantySelect4.Read()
    RcdFound27 = 0
    ScanLoadQwarranty()
End Sub

Private Sub ScanLoadQwarranty()
    ' Rows read during a scan are loaded in select mode, never as pending changes.
    Gx_mode = StatementType.Select
    If cmqWarrantySelect4.HasMoreRows Then
        RcdFound27 = 1
        rowqWarranty("WarrantyID") = dsDefault.Db.GetInt64(qWarrantySelect4,0)
        rowqWarranty("WarrantyDescription") = dsDefault.Db.GetString(qWarrantySelect4,1)
        rowqWarranty("WarrantyIsActive") = dsDefault.Db.GetBoolean(qWarrantySelect4,2)
    End If
End Sub

Private Sub ScanEndQwarranty()
    qWarrantySelect4.Close()
End Sub

''' <summary>
''' Fires an updating event with old transaction values
''' </summary>
''' <remarks>
''' </remarks>
Private Sub AfterConfirmQwarranty()
    ' Fires after the concurrency check and before the SQL statement. An exception thrown by a
    ' handler aborts the whole Update and rolls it back.
    OnqWarrantyUpdating(New qWarrantyEventArgs(rowqWarranty, Gx_mode))
End Sub

''' <summary>
''' Create a new row to be added to the data table, including creation
''' of DataView detail rows to match any detail tables
''' </summary>
''' <remarks>
''' </remarks>
Private Sub CreateNewRowQwarranty()
    rowqWarranty = qWarrantySet.qWarranty.NewqWarrantyRow()
End Sub

''' <summary>
''' Begin reading records from and filling the System.Data.DataSet
''' </summary>
''' <param name="startRow">The index of the first row to read, starting at zero.</param>
''' <param name="maxRows">The maximum number of rows to read, or -1 for all rows.</param>
''' <remarks>
''' </remarks>
Private Sub LoadChildQwarranty(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' A blank row must exist before the scan writes the first record's values into it.
    CreateNewRowQwarranty()
    ' BeginLoadData suspends constraint checks while loading. The caller's EnforceConstraints
    ' setting is put back afterwards.
    Dim m_enforceConstraint As Boolean = qWarrantySet.EnforceConstraints
    qWarrantySet.qWarranty.BeginLoadData()
    ScanStartQwarranty(startRow, maxRows)
    qWarrantySet.qWarranty.EndLoadData()
    qWarrantySet.EnforceConstraints = m_enforceConstraint
End Sub

''' <summary>
''' Does the actual reading of data records and filling of the System.Data.DataSet
''' </summary>
''' <param name="maxRows">The commandbuilt maxRows parameter.</param>
''' <remarks>
''' </remarks>
Private Sub LoadDataQwarranty(ByVal maxRows As Integer)
    Dim rowCount As Integer = 0
    If RcdFound27 <> 0 Then
        ScanLoadQwarranty()
        ' The -1 passed for all rows never equals rowCount, so the loop stops only at the end of
        ' the reader.
        While (RcdFound27 <> 0 AndAlso rowCount <> maxRows)
            rowCount += 1
            ' The current row is added to the table before a fresh row is created, because each
            ' record is written into the row held in rowqWarranty.
            LoadRowQwarranty()
            CreateNewRowQwarranty()
            ScanNextQwarranty()
        End While
    End If
    If rowCount > 0 Then
        RcdFound27 = 1
    End If

    ' Caller should set row filters because we don't necessarily load all the data
    ' before we return because of the maxRows
    ' Call the close operation to clean up the select
    ScanEndQwarranty()
    If qWarrantySet.qWarranty.Count > 0 Then
        ' Points rowqWarranty at the last row actually added, not at the blank row made for the
        ' next read that was never filled.
        rowqWarranty = qWarrantySet.qWarranty(qWarrantySet.qWarranty.Count - 1)
    End If
End Sub

Private Sub LoadByWarrantyID(startRow As Integer, maxRows As Integer)
    Dim m_enforceConstraint As Boolean = qWarrantySet.EnforceConstraints
    qWarrantySet.qWarranty.BeginLoadData()
    ScanByWarrantyID(startRow, maxRows)
    qWarrantySet.qWarranty.EndLoadData()
    qWarrantySet.EnforceConstraints = m_enforceConstraint
    If qWarrantySet.qWarranty.Count > 0 Then
        rowqWarranty = qWarrantySet.qWarranty(qWarrantySet.qWarranty.Count - 1)
    End If
End Sub

''' <summary>
''' Adds the detail row or rows to the DataTable
''' </summary>
''' <remarks>
''' </remarks>
Private Sub AddRowQwarranty()
    qWarrantySet.qWarranty.AddqWarrantyRow(rowqWarranty)
End Sub

Private Sub OnqWarrantyUpdated(ByVal e As qWarrantyEventArgs)
    RaiseEvent qWarrantyUpdated(Me, e)
End Sub

Private Sub OnqWarrantyUpdating(ByVal e As qWarrantyEventArgs)
    RaiseEvent qWarrantyUpdating(Me, e)
End Sub

Protected Sub Cleanup()
    dsDefault.Dispose()
End Sub

Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
    RcdFound27 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    m__WarrantyDescriptionOriginal = New Object()
    m__WarrantyIsActiveOriginal = New Object()
    IsModified = 0
    m_WhereString = ""
    ' When no transaction was assigned, or the one held has ended, the one stored in the thread's
    ' named data slot is used. This lets the adapter join work already started on the same thread.
    If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
        Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
    End If
End Sub

''' <summary>
''' Carries the row being written and the kind of statement. After an insert the row already holds
''' the new WarrantyID. For a delete it is the copy of the original values.
''' </summary>
Public Class qWarrantyEventArgs
    Inherits System.EventArgs

    Private m_statementType As System.Data.StatementType
    Private m_dataRow As qWarrantyDataSet.qWarrantyRow

    Public Sub New(row As qWarrantyDataSet.qWarrantyRow, statementType As System.Data.StatementType)
        Me.m_dataRow = row
        Me.m_statementType = statementType
    End Sub

    ''' <summary>
    ''' Get the StatementType of the command that spawned the current event
    ''' </summary>
    Public ReadOnly Property StatementType As System.Data.StatementType
        Get
            Return m_statementType
        End Get
    End Property

    ''' <summary>
    ''' The current Row
    ''' </summary>
    Public Property Row As qWarrantyDataSet.qWarrantyRow
        Get
            Return Me.m_dataRow
        End Get
        Set(value As qWarrantyDataSet.qWarrantyRow)
            m_dataRow = value
        End Set
    End Property

End Class

    ''' <summary>
    ''' The qWarrantyNotFoundException is thrown when no records were found 
    ''' in the underlying data store after attempting a Fill operation.
    ''' </summary>
<Serializable()> _
    Public Class qWarrantyNotFoundException
        Inherits DataNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, Context As StreamingContext)
            MyBase.New(info, Context)
        End Sub
    End Class

    ''' <summary>
    ''' The qWarrantyDataLockedException is thrown when another user has records  
    ''' already locked in the underlying data store after attempting an update or 
    ''' delete operation with optimistic concurrency control set to databaseDefault.
    ''' </summary>
<Serializable()> _
    Public Class qWarrantyDataLockedException
        Inherits DataLockedException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, Context As StreamingContext)
            MyBase.New(info, Context)
        End Sub
    End Class

    ''' <summary>
    ''' The qWarrantyDataChangedException is thrown when another user has changed 
    ''' records in the underlying data store after attempting an update or delete 
    ''' operation with optimistic concurrency control set to Modified Data.
    ''' </summary>
<Serializable()> _
    Public Class qWarrantyDataChangedException
        Inherits DataChangedException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, Context As StreamingContext)
            MyBase.New(info, Context)
        End Sub
    End Class

    ''' <summary>
    ''' The qItemInvalidDeleteException is thrown when attempting to delete a 
    ''' record from the underlying data store that violates database foreign
    '''  key constraints.
    ''' </summary>
<Serializable()> _
    Public Class qItemInvalidDeleteException
        Inherits InvalidDeleteException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, Context As StreamingContext)
            MyBase.New(info, Context)
        End Sub
    End Class

''' <summary>
''' Signature shared by the updating and updated events.
''' </summary>
Public Delegate Sub qWarrantyUpdateEventHandler(ByVal sender As Object, ByVal e As qWarrantyEventArgs)
End Class
