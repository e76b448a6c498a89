' Loads and saves rows of the qItemType table (ItemTypeID, ItemTypeName) between a typed DataSet
' and SQL Server. Each public entry point calls InitializeMembers to build a fresh DataStore and
' resource managers, gets a connection under the current transaction, does its work, and disposes
' the store in Cleanup. Reads run a scan: a SELECT built for all rows, one page or one key feeds a
' reader whose rows are copied into a detached scratch row and appended one by one. Update walks
' every changed row, checks the stored name against the row's original name, then inserts, updates
' or deletes inside one transaction, raising qItemTypeUpdating before and qItemTypeUpdated after
' each statement. Fields such as rowqItemType, Gx_mode and RcdFound55 carry state between these
' steps, so one instance holds the state of one operation at a time.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.EventArgs
Imports System.Exception
Imports System.Globalization
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Data.SqlServer2005Handler

''' <summary>
''' Implements the DataAdapter class for the qItemType table
''' </summary>
Public Class qItemTypeDataAdapter
    Implements IDataAdapter
    Implements IqItemTypeDataAdapter
    ''' <summary>
    ''' The dataset being filled or saved; each entry point replaces it with the dataset it was
    ''' given.
    ''' </summary>
    Private qItemTypeSet As qItemTypeDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Current row: during a scan, a detached row filled from the reader before it is added; during
    ''' Update, the row being written, or a clone of its original values when it is deleted.
    ''' </summary>
    Private rowqItemType As qItemTypeDataSet.qItemTypeRow
    ''' <summary>
    ''' Built once by GetFillParameters; when its first Value is set, Fill(dataSet) becomes a
    ''' single-key load.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Column order matters: ScanLoadQitemtype reads ItemTypeID at ordinal 0 and ItemTypeName at
    ''' ordinal 1.
    ''' </summary>
    Private ReadOnly m_SelectString55 As String = "TM1.[ItemTypeID], TM1.[ItemTypeName]"
    ''' <summary>
    ''' 1 when the last fetch or load produced a row, 0 otherwise; FillByItemTypeID returns its
    ''' result from this.
    ''' </summary>
    Private RcdFound55 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Rebuilt by InitializeMembers and disposed by Cleanup, so any public method that touches the
    ''' database must run InitializeMembers first.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmqItemTypeSelect1 As ReadWriteCommand
    Private qItemTypeSelect1 As IDataReader
    Private cmqItemTypeSelect4 As ReadWriteCommand
    Private qItemTypeSelect4 As IDataReader
    ''' <summary>
    ''' Statement type of the current write; it is passed to the Updating event, and Insert makes
    ''' the concurrency check a no-op.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode55 As StatementType
    ''' <summary>
    ''' Name value the concurrency check compares with the value now stored in the database.
    ''' </summary>
    Private m__ItemTypeNameOriginal As Object

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Replaces qItemTypeSet with an empty dataset, so callers assign their own dataset afterwards.
    ''' Initialize runs before any connection is taken because it may pick up the thread's
    ''' transaction.
    ''' </summary>
    Private Sub InitializeMembers()
        qItemTypeSet = New qItemTypeDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value; the getter always returns Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is returned on each get, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim result As ITableMappingCollection = New DataTableMappingCollection
            Return result
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Copies the tables already in the given dataset; nothing is read from the database. An
        ' empty dataset gives an upper bound of -1, which is a zero-length array.
        Dim result As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(result, 0)
        Return result
    End Function

    ''' <summary>
    ''' Both record overloads read the ItemTypeID column, convert it with CLng and delegate to the
    ''' key overload.
    ''' </summary>
    Public Overloads Overridable Function [Fill](ByVal dataSet As qItemTypeDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return [Fill](dataSet, CLng(dataRecord("ItemTypeID")))
    End Function

    Public Overloads Overridable Function [Fill](ByVal dataSet As qItemTypeDataSet, ByVal dataRecord As DataRow) As Integer
        Return [Fill](dataSet, CLng(dataRecord("ItemTypeID")))
    End Function

    ''' <summary>
    ''' Turns a missing key into qItemTypeNotFoundException, whose message is built from the "inex"
    ''' resource and the table's display name. The return value is 0 whether or not a row is found.
    ''' </summary>
    Public Overloads Overridable Function [Fill](ByVal dataSet As qItemTypeDataSet, ByVal itemTypeID As Long) As Integer Implements IqItemTypeDataAdapter.Fill
        If Not [FillByItemTypeID](dataSet, itemTypeID) Then
            Throw New qItemTypeNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qItemType")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' After GetFillParameters, a first parameter's Value selects a single key and must parse as
    ''' Int64. Without those parameters or that Value, every row is loaded.
    ''' </summary>
    Public Overloads Overridable Function [Fill](ByVal dataSet As qItemTypeDataSet) As Integer Implements IqItemTypeDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            [Fill](dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Assigned after InitializeMembers, which would otherwise leave an empty dataset
                ' in the field.
                Me.qItemTypeSet = dataSet
                ' A negative maxRows selects the unpaged query, and the load loop's row count
                ' never equals -1, so every row is loaded.
                Me.LoadChildQitemtype(0, -1)
                ' Marks the loaded rows Unchanged so a later Update does not insert them again.
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return 0
    End Function

    Public Overloads Overridable Function [FillByItemTypeID](ByVal dataSet As qItemTypeDataSet, ByVal itemTypeID As Long) As Boolean Implements IqItemTypeDataAdapter.FillByItemTypeID
        InitializeMembers()
        Me.qItemTypeSet = dataSet
        rowqItemType = qItemTypeSet.qItemType.NewqItemTypeRow
        rowqItemType.ItemTypeID = itemTypeID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Me.LoadByItemTypeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        If RcdFound55 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A typed dataset goes straight through. Any other dataset is loaded into a fresh typed set
    ''' and then merged into the caller's dataset.
    ''' </summary>
    Public Overloads Overridable Function [Fill](ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IqItemTypeDataAdapter.Fill
        Me.qItemTypeSet = TryCast(dataSet, qItemTypeDataSet)
        If Not (Me.qItemTypeSet Is Nothing) Then
            Return [Fill](Me.qItemTypeSet)
        End If
        Me.qItemTypeSet = New qItemTypeDataSet
        [Fill](Me.qItemTypeSet)
        dataSet.Merge(Me.qItemTypeSet)
        Return 0
    End Function

    ''' <summary>
    ''' startRow is a zero-based offset. For example, startRow 20 with maxRows 10 selects ROW_NUMBER
    ''' 21 through 30, while startRow 0 uses TOP 10 instead.
    ''' </summary>
    Public Overloads Overridable Function [FillPage](ByVal dataSet As qItemTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqItemTypeDataAdapter.FillPage
        InitializeMembers()
        Me.qItemTypeSet = dataSet
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Me.LoadChildQitemtype(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function [GetRecordCount]() As Integer Implements IqItemTypeDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return [GetInternalRecordCount]()
        Finally
            Me.Cleanup()
        End Try
    End Function

    Private Function [GetInternalRecordCount]() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Counts every row with NOLOCK; a DBNull result is treated as 0.
        cmqItemTypeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qItemType] WITH (NOLOCK) ", False)
        qItemTypeSelect1 = cmqItemTypeSelect1.FetchData()
        If qItemTypeSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qItemTypeSelect1.GetInt32(0)
        End If
        qItemTypeSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Supplies one Int64 parameter named ItemTypeID, created on the first call and reused. Setting
    ''' its Value makes Fill(dataSet) load only that key.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If Me.fillDataParameters Is Nothing Then
            Dim providerFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim itemTypeIDParam As DbParameter = providerFactory.CreateParameter
            itemTypeIDParam.ParameterName = "ItemTypeID"
            itemTypeIDParam.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {itemTypeIDParam}
        End If
        Return Me.fillDataParameters
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IqItemTypeDataAdapter.Update
        InitializeMembers()
        ' A dataset of another type fails this cast; Nothing reaches the ArgumentException branch
        ' below, after Cleanup has run.
        Me.qItemTypeSet = CType(dataSet, qItemTypeDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not (Me.qItemTypeSet Is Nothing) Then
            Try
                ' All row writes share one transaction. Any exception rolls them all back and is
                ' rethrown. AcceptChanges runs only after the commit, so rows keep their states
                ' when the save fails.
                connDefault.BeginTransaction()
                For Each rowqItemType As qItemTypeDataSet.qItemTypeRow In Me.qItemTypeSet.qItemType
                    Me.rowqItemType = rowqItemType
                    If Helpers.IsRowChanged(Me.rowqItemType) Then
                        ' Must run before the write: it sets Gx_mode, the original name and
                        ' _Gxremove, and for a deleted row it swaps in a clone whose values can
                        ' still be read.
                        ReadRowQitemtype()
                        If Me.rowqItemType.RowState = DataRowState.Added Then
                            InsertQitemtype()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateQitemtype()
                        End If
                    End If
                Next
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Me.Cleanup()
            End Try
        Else
            Me.Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    Private Sub LoadRowQitemtype()
        AddRowQitemtype()
    End Sub

    Private Sub ReadRowQitemtype()
        Gx_mode = Mode.FromRowState(rowqItemType.RowState)

        ' The concurrency check compares against the value that was loaded, so the Original
        ' version is read. Added rows have no Original version, so their current value is used.
        If rowqItemType.RowState <> DataRowState.Added Then
            m__ItemTypeNameOriginal = rowqItemType("ItemTypeName", DataRowVersion.Original)
        Else
            m__ItemTypeNameOriginal = rowqItemType("ItemTypeName")
        End If

        _Gxremove = rowqItemType.RowState = DataRowState.Deleted
        If _Gxremove Then
            ' The Current version of a deleted DataRow cannot be read, so the clone carries the
            ' original values, including the ItemTypeID bound in Delete.
            rowqItemType = CType(DataSetUtil.CloneOriginalDataRow(rowqItemType), qItemTypeDataSet.qItemTypeRow)
        End If
    End Sub

    Private Sub GetByPrimaryKey()
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemTypeID], [ItemTypeName] FROM [qItemType] WITH (NOLOCK) WHERE [ItemTypeID] = @ItemTypeID ", False)
        ' Parameters are added only when the command has none, so a command that GetCommand
        ' returns again keeps a single set.
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowqItemType("ItemTypeID"))
        Dim reader As IDataReader = cmd.FetchData()

        If cmd.HasMoreRows Then
            RcdFound55 = 1
            rowqItemType("ItemTypeID") = dsDefault.Db.GetInt64(reader, 0)
            rowqItemType("ItemTypeName") = dsDefault.Db.GetString(reader, 1)
            sMode55 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode55
        Else
            RcdFound55 = 0
        End If
        reader.Close()
    End Sub

    Private Sub CheckOptimisticConcurrencyQitemtype()
        If Gx_mode <> StatementType.Insert Then
            ' UPDLOCK holds the row until the transaction ends, so it cannot change between this
            ' check and the write that follows.
            Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemTypeID], [ItemTypeName] FROM [qItemType] WITH (UPDLOCK) WHERE [ItemTypeID] = @ItemTypeID ", False)
            If cmd.IDbCommand.Parameters.Count = 0 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
            End If
            cmd.SetParameter(0, rowqItemType("ItemTypeID"))
            Dim reader As IDataReader = cmd.FetchData()

            If cmd.Locked Then
                reader.Close()
                Throw New qItemTypeDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("qItemType")))
            End If
            ' A missing row or a different name aborts the save. For example, a row loaded as
            ' "Tools" and since renamed to "Parts" in the database throws
            ' qItemTypeDataChangedException. Only ItemTypeName is compared.
            If cmd.HasMoreRows = False OrElse Not StringUtil.ObjectStringEquals(m__ItemTypeNameOriginal, dsDefault.Db.GetString(reader, 1)) Then
                reader.Close()
                Throw New qItemTypeDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("qItemType")))
            End If
            reader.Close()
        End If
    End Sub

    Private Sub InsertQitemtype()
        ' Gx_mode is Insert here, so this check does nothing for inserts.
        CheckOptimisticConcurrencyQitemtype()

        AfterConfirmQitemtype()

        ' ItemTypeID is not sent, because the database generates it. SCOPE_IDENTITY returns a
        ' decimal, so a value such as 42D is read with GetDecimal and stored as 42 before the
        ' Updated event fires.
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [qItemType] ([ItemTypeName]) VALUES (@ItemTypeName); SELECT SCOPE_IDENTITY()", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeName", DbType.AnsiString, 50))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.Dup
        ' Values are bound after AfterConfirmQitemtype, so changes an Updating handler makes to
        ' the row are what gets written.
        cmd.SetParameter(0, rowqItemType("ItemTypeName"))
        Dim reader As IDataReader = cmd.FetchData()

        rowqItemType.ItemTypeID = Convert.ToInt64(reader.GetDecimal(0))
        reader.Close()
        OnqItemTypeUpdated(New qItemTypeEventArgs(rowqItemType, StatementType.Insert))

        EndLevelQitemtype()
    End Sub

    Private Sub UpdateQitemtype()
        CheckOptimisticConcurrencyQitemtype()

        AfterConfirmQitemtype()

        Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [qItemType] SET [ItemTypeName]=@ItemTypeName  WHERE [ItemTypeID] = @ItemTypeID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeName", DbType.AnsiString, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
        End If
        ' Indexes follow the order in which parameters were added: 0 is the name and 1 is the key.
        cmd.SetParameter(0, rowqItemType("ItemTypeName"))
        cmd.SetParameter(1, rowqItemType("ItemTypeID"))
        cmd.ExecuteStmt()
        OnqItemTypeUpdated(New qItemTypeEventArgs(rowqItemType, StatementType.Update))

        EndLevelQitemtype()
    End Sub

    Private Sub Delete()
        ' Set before the check and the Updating event so that handlers receive Delete.
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyQitemtype()

        AfterConfirmQitemtype()

        Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [qItemType]  WHERE [ItemTypeID] = @ItemTypeID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.NotFound
        cmd.SetParameter(0, rowqItemType("ItemTypeID"))
        cmd.ExecuteStmt()

        ' When the delete hits a foreign key, a referencing qItem row produces
        ' qItemInvalidDeleteException.
        If cmd.ForeignKeyError Then
            CheckDeleteErrorsQitemtype()
        End If

        ' Updated is raised while the row still holds its values, before it is marked deleted.
        OnqItemTypeUpdated(New qItemTypeEventArgs(rowqItemType, StatementType.Delete))
        Me.rowqItemType.Delete()
        sMode55 = Gx_mode
        Gx_mode = StatementType.Delete

        EndLevelQitemtype()

        Gx_mode = sMode55
    End Sub

    Private Sub CheckDeleteErrorsQitemtype()
        ' Looks for any qItem row that still points at this type. When none is found, the method
        ' returns without throwing.
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [ItemID] FROM [qItem] WITH (NOLOCK) WHERE [ItemTypeID] = @ItemTypeID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowqItemType("ItemTypeID"))
        Dim reader As IDataReader = cmd.FetchData()

        If cmd.HasMoreRows Then
            reader.Close()
            Throw New qItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qItem"))
        End If
        reader.Close()
    End Sub

    Private Sub EndLevelQitemtype()
        ' Clears the modified flag after each row is written.
        IsModified = 0
    End Sub

    Private Sub ScanByItemTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Uses the same three query shapes as ScanStartQitemtype and adds a filter on the key held
        ' in rowqItemType.
        m_WhereString = " WHERE TM1.[ItemTypeID] = @ItemTypeID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                    "  " & m_SelectString55 & _
                    "  FROM [qItemType] TM1 WITH (NOLOCK)" & _
                    m_WhereString & _
                    " ORDER BY TM1.[ItemTypeID]"
            Else
                ' Pages by ROW_NUMBER over ItemTypeID. The bounds are inclusive, so startRow 5
                ' with maxRows 5 selects rows 6 through 10.
                scmdbuf = " SELECT * FROM ( SELECT  " & _
                    m_SelectString55 & _
                    ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemTypeID] ) AS DK_PAGENUM  " & _
                    " FROM [qItemType] TM1 WITH (NOLOCK) " & _
                    m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & _
                m_SelectString55 & _
                " FROM [qItemType] TM1 WITH (NOLOCK)" & _
                m_WhereString & _
                " ORDER BY TM1.[ItemTypeID] "
        End If
        cmqItemTypeSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmqItemTypeSelect4.IDbCommand.Parameters.Count = 0 Then
            cmqItemTypeSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
        End If
        cmqItemTypeSelect4.SetParameter(0, rowqItemType("ItemTypeID"))
        qItemTypeSelect4 = cmqItemTypeSelect4.FetchData()
        ' Reset before loading, so an empty result leaves it at 0.
        RcdFound55 = 0
        Me.ScanLoadQitemtype()
        Me.LoadDataQitemtype(maxRows)
    End Sub

    Private Sub ScanStartQitemtype(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' No filter: every row in the table is eligible.
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                    "  " & m_SelectString55 & _
                    "  FROM [qItemType] TM1 WITH (NOLOCK)" & _
                    m_WhereString & _
                    " ORDER BY TM1.[ItemTypeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & _
                    m_SelectString55 & _
                    ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ItemTypeID] ) AS DK_PAGENUM  " & _
                    " FROM [qItemType] TM1 WITH (NOLOCK) " & _
                    m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & _
                m_SelectString55 & _
                " FROM [qItemType] TM1 WITH (NOLOCK)" & _
                m_WhereString & _
                " ORDER BY TM1.[ItemTypeID] "
        End If

        cmqItemTypeSelect4 = connDefault.GetCommand(scmdbuf, False)
        qItemTypeSelect4 = cmqItemTypeSelect4.FetchData()
        RcdFound55 = 0
        Me.ScanLoadQitemtype()
        Me.LoadDataQitemtype(maxRows)
    End Sub

    Private Sub ScanNextQitemtype()
        ' Stores the Read result in HasMoreRows so that ScanLoadQitemtype sees the end of the
        ' reader.
        cmqItemTypeSelect4.HasMoreRows = qItemTypeSelect4.Read()
        RcdFound55 = 0
        Me.ScanLoadQitemtype()
    End Sub

    Private Sub ScanLoadQitemtype()
        Gx_mode = StatementType.Select
        ' When no row remains, the scratch row is left untouched and RcdFound55 stays 0, which
        ' ends the load loop.
        If cmqItemTypeSelect4.HasMoreRows Then
            RcdFound55 = 1
            Me.rowqItemType("ItemTypeID") = dsDefault.Db.GetInt64(qItemTypeSelect4, 0)
            Me.rowqItemType("ItemTypeName") = dsDefault.Db.GetString(qItemTypeSelect4, 1)
        End If
    End Sub

    Private Sub ScanEndQitemtype()
        qItemTypeSelect4.Close()
    End Sub

    Private Sub AfterConfirmQitemtype()
        OnqItemTypeUpdating(New qItemTypeEventArgs(rowqItemType, Gx_mode))
    End Sub

    Private Sub CreateNewRowQitemtype()
        ' Each loaded row needs its own instance, because AddRowQitemtype attaches the current one
        ' to the table.
        rowqItemType = qItemTypeSet.qItemType.NewqItemTypeRow
    End Sub

    Private Sub LoadChildQitemtype(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowQitemtype()
        Dim oldConstraints As Boolean = qItemTypeSet.EnforceConstraints
        ' BeginLoadData suspends notifications, index maintenance and constraints while rows are
        ' added. EnforceConstraints is then restored to the value it had before.
        qItemTypeSet.qItemType.BeginLoadData()
        ScanStartQitemtype(startRow, maxRows)
        qItemTypeSet.qItemType.EndLoadData()
        qItemTypeSet.EnforceConstraints = oldConstraints
    End Sub

    Private Sub LoadDataQitemtype(ByVal maxRows As Integer)
        Dim nRows As Integer = 0
        If RcdFound55 <> 0 Then
            Me.ScanLoadQitemtype()
            ' The loop adds the current row, makes a new scratch row, then advances the reader.
            ' With maxRows 2 and five rows, it stops after nRows reaches 2; with -1 it runs until
            ' the reader is exhausted.
            While RcdFound55 <> 0 AndAlso nRows <> maxRows
                nRows = nRows + 1
                Me.LoadRowQitemtype()
                Me.CreateNewRowQitemtype()
                Me.ScanNextQitemtype()
            End While
        End If
        If nRows > 0 Then
            ' After the loop, RcdFound55 is 0 when the reader ran out; this restores 1 whenever
            ' any row was loaded.
            RcdFound55 = 1
        End If
        Me.ScanEndQitemtype()
        If qItemTypeSet.qItemType.Count > 0 Then
            ' Points rowqItemType at the last row added to the table rather than at the leftover
            ' scratch row.
            Me.rowqItemType = qItemTypeSet.qItemType(qItemTypeSet.qItemType.Count - 1)
        End If
    End Sub

    Private Sub LoadByItemTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' No new row is created here, because FillByItemTypeID already made the row that holds the
        ' key.
        Dim oldConstraints As Boolean = qItemTypeSet.EnforceConstraints
        qItemTypeSet.qItemType.BeginLoadData()
        ScanByItemTypeID(startRow, maxRows)
        qItemTypeSet.qItemType.EndLoadData()
        qItemTypeSet.EnforceConstraints = oldConstraints
        If qItemTypeSet.qItemType.Count > 0 Then
            Me.rowqItemType = qItemTypeSet.qItemType(qItemTypeSet.qItemType.Count - 1)
        End If
    End Sub

    Private Sub AddRowQitemtype()
        qItemTypeSet.qItemType.AddqItemTypeRow(Me.rowqItemType)
    End Sub

    ''' <summary>
    ''' Raised after each insert, update or delete with the row and its statement type; for an
    ''' insert, the row already carries the generated ID.
    ''' </summary>
    Public Event qItemTypeUpdated As qItemTypeUpdateEventHandler

    Private Sub OnqItemTypeUpdated(ByVal e As qItemTypeEventArgs)
        If Not (Me.qItemTypeUpdatedEvent Is Nothing) Then
            RaiseEvent qItemTypeUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised after the concurrency check and before the write. A handler that throws aborts Update
    ''' and rolls back the whole transaction.
    ''' </summary>
    Public Event qItemTypeUpdating As qItemTypeUpdateEventHandler

    Private Sub OnqItemTypeUpdating(ByVal e As qItemTypeEventArgs)
        If Not (Me.qItemTypeUpdatingEvent Is Nothing) Then
            RaiseEvent qItemTypeUpdating(Me, e)
        End If
    End Sub

    Protected Sub Cleanup()
        ' Called from Finally blocks so that the store is disposed whether or not the work
        ' succeeded.
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        ' The "Tables" resources from this assembly provide the table display names used in
        ' exception messages.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        RcdFound55 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False

        ' Overwritten by ReadRowQitemtype before any concurrency check reads it.
        m__ItemTypeNameOriginal = New Object

        IsModified = 0
        m_WhereString = ""

        ' When no Transaction is set, or the one held has ended, the one in the thread's named
        ' data slot is taken.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

    ''' <summary>
    ''' Carries the affected row and statement type to Updating and Updated handlers. The adapter
    ''' keeps writing its own row, so assigning a different Row here does not change what is saved.
    ''' </summary>
    Public Class qItemTypeEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As qItemTypeDataSet.qItemTypeRow

        Public Sub New(ByVal row As qItemTypeDataSet.qItemTypeRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As qItemTypeDataSet.qItemTypeRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As qItemTypeDataSet.qItemTypeRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, itemTypeID) when no row has the requested key.
    ''' </summary>
    <Serializable()> _
    Public Class qItemTypeNotFoundException
        Inherits Deklarit.DataNotFoundException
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
    ''' Thrown during Update when the row could not be locked for the concurrency check.
    ''' </summary>
    <Serializable()> _
    Public Class qItemTypeDataLockedException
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
    ''' Thrown during Update when the row is gone or its name differs from the originally loaded
    ''' value.
    ''' </summary>
    <Serializable()> _
    Public Class qItemTypeDataChangedException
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
    ''' Thrown when a delete is refused because a qItem row still references the item type.
    ''' </summary>
    <Serializable()> _
    Public Class qItemInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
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
    ''' Handler signature shared by the qItemTypeUpdating and qItemTypeUpdated events.
    ''' </summary>
    Public Delegate Sub qItemTypeUpdateEventHandler(ByVal sender As Object, ByVal e As qItemTypeEventArgs)
End Class
