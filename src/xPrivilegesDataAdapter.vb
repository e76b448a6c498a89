Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Runtime.Serialization
Imports System.Threading

Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' Represent a DataSet that connects to a SqlServer database.
''' It allows the filling of a <see cref="xPrivilegesDataSet">xPrivilegesDataSet</see>
''' and the processing of its inserts, updates and deletes.
''' A privilege that users still hold cannot be deleted.
''' </summary>
Public Class xPrivilegesDataAdapter
    Implements IDataAdapter
    Implements IxPrivilegesDataAdapter

#Region "Class Member Declarations"

    ''' <summary>
    ''' All per-call state lives in fields, so one instance must not run two calls at once.
    ''' </summary>
    Private xPrivilegesSet As xPrivilegesDataSet
    Private daCurrentTransaction As IDbTransaction
    Private rowxPrivileges As xPrivilegesDataSet.xPrivilegesRow
    Private fillDataParameters As DbParameter()
    Private ReadOnly m_SelectString3 As String = "TM1.[PrivilegeID], TM1.[PrivilegeDescription], TM1.[PrivilegeLevel]"

#End Region 'Class Member Declarations

#Region "Constructors"
    ''' <summary>
    ''' Initialize class members
    ''' </summary>
    Private Sub InitializeMembers()
        Me.xPrivilegesSet = New xPrivilegesDataSet
        Initialize()
        ' A new DataStore is built on every public call and disposed in Cleanup.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
#End Region 'Constructors

#Region "Properties"
    ''' <summary>
    ''' Will always return MissingMappingAction.Passthrough; the setter ignores its value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Will always return MissingSchemaAction.Ignore; the setter ignores its value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Will always return a new, empty TableMappingCollection.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property
#End Region 'Properties

#Region "Base Adapter Methods"
    ''' <summary>
    ''' FillSchema does nothing because the xPrivilegesDataSet schema is statically built.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim retTables() As DataTable = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(retTables, 0)
        Return retTables
    End Function

    Overloads Public Overridable Function Fill(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Integer Implements IxPrivilegesDataAdapter.Fill
        ' This overload throws when nothing matches, while FillByPrivilegeID returns False.
        If Not FillByPrivilegeID(dataSet, privilegeID) Then
            Throw New xPrivilegesNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xPrivileges")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Fill a <see cref="xPrivilegesDataSet">xPrivilegesDataSet</see> with all privileges, or,
    ''' once the parameter from GetFillParameters has a value, with the privilege whose ID it holds.
    ''' </summary>
    Overloads Public Overridable Function Fill(ByVal dataSet As xPrivilegesDataSet) As Integer Implements IxPrivilegesDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.xPrivilegesSet = dataSet
                LoadChildXprivileges(0, -1)
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    Overloads Public Overridable Function FillByPrivilegeID(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Boolean Implements IxPrivilegesDataAdapter.FillByPrivilegeID
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.xPrivilegesSet = dataSet
        ' A row carrying only the key feeds @PrivilegeID in ScanByPrivilegeID. It enters the
        ' table only if the database returns a match.
        rowxPrivileges = xPrivilegesSet.xPrivileges.NewxPrivilegesRow()
        rowxPrivileges.PrivilegeID = privilegeID
            LoadByPrivilegeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return RcdFound3 <> 0
    End Function

    ''' <summary>
    ''' Fill a DataSet that is not necessarily an xPrivilegesDataSet: it is filled through a
    ''' temporary xPrivilegesDataSet that is then merged in.
    ''' </summary>
    Overloads Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IxPrivilegesDataAdapter.Fill
        xPrivilegesSet = TryCast(dataSet, xPrivilegesDataSet)
        If Not xPrivilegesSet Is Nothing Then
            Return Fill(xPrivilegesSet)
        End If
        xPrivilegesSet = New xPrivilegesDataSet
        Fill(xPrivilegesSet)
        dataSet.Merge(CType(xPrivilegesSet, DataSet))
        Return 0
    End Function

    ''' <summary>
    ''' Fill maxRows records of a DataSet starting after startRow, in PrivilegeID order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxPrivilegesDataAdapter.FillPage
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.xPrivilegesSet = dataSet
            LoadChildXprivileges(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Retrieve the number of records that would be retrieved in a Fill operation.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IxPrivilegesDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT COUNT(*) FROM [xPrivileges] WITH (NOLOCK) ", False)
            Dim DataReader As IDataReader = cmd.FetchData()
            Dim recordCount As Integer = 0
            If Not DataReader.IsDBNull(0) Then
                recordCount = DataReader.GetInt32(0)
            End If
            DataReader.Close()
            Return recordCount
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Creates once the PrivilegeID parameter; after it, Fill(xPrivilegesDataSet) loads only the
    ''' privilege with that ID.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = factory.CreateParameter()
            param1.ParameterName = "PrivilegeID"
            param1.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {param1}
        End If
        Return fillDataParameters
    End Function
#End Region 'Base Adapter Methods

#Region "Update Methods"
    ''' <summary>
    ''' Update data in database, processing inserts, updates and deletes for all rows in the
    ''' DataSet, in one transaction.
    ''' </summary>
    Overloads Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IxPrivilegesDataAdapter.Update
        InitializeMembers()
        Me.xPrivilegesSet = CType(dataSet, xPrivilegesDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Me.xPrivilegesSet Is Nothing Then
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Try
            ' Any exception rolls back every row written so far and is rethrown. AcceptChanges is
            ' reached only after every row has succeeded and the commit has gone through.
            connDefault.BeginTransaction()
            For Each row As xPrivilegesDataSet.xPrivilegesRow In xPrivilegesSet.xPrivileges
                rowxPrivileges = row
                If Helpers.IsRowChanged(rowxPrivileges) Then
                    ReadRowXprivileges()
                    If rowxPrivileges.RowState = DataRowState.Added Then
                        InsertXprivileges()
                    ElseIf _Gxremove Then
                        Delete()
                    Else
                        UpdateXprivileges()
                    End If
                End If
            Next
            connDefault.Commit()
            dataSet.AcceptChanges()
        Catch
            connDefault.Rollback()
            Throw
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
#End Region 'Update Methods

#Region "Row Methods"
    ''' <summary>
    ''' Captures the original values for the concurrency check. A deleted row is swapped for a
    ''' copy built from its original values, because a Deleted row's current values cannot be read.
    ''' </summary>
    Private Sub ReadRowXprivileges()
        Gx_mode = Mode.FromRowState(rowxPrivileges.RowState)
        If rowxPrivileges.RowState <> DataRowState.Added Then
            m__PrivilegeDescriptionOriginal = rowxPrivileges("PrivilegeDescription", DataRowVersion.Original)
            m__PrivilegeLevelOriginal = rowxPrivileges("PrivilegeLevel", DataRowVersion.Original)
        Else
            m__PrivilegeDescriptionOriginal = rowxPrivileges("PrivilegeDescription")
            m__PrivilegeLevelOriginal = rowxPrivileges("PrivilegeLevel")
        End If
        _Gxremove = rowxPrivileges.RowState = DataRowState.Deleted
        If _Gxremove Then
            rowxPrivileges = CType(DataSetUtil.CloneOriginalDataRow(rowxPrivileges), xPrivilegesDataSet.xPrivilegesRow)
        End If
    End Sub
#End Region 'Row Methods

#Region "Level Methods"
    ''' <summary>
    ''' Verify that the row has not been modified by another user since it was read.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyXprivileges()
        If Gx_mode = StatementType.Insert Then Exit Sub
        ' UPDLOCK holds the row until the transaction ends, so it cannot change between this
        ' check and the UPDATE or DELETE that follows.
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [PrivilegeID], [PrivilegeDescription], [PrivilegeLevel] FROM [xPrivileges] WITH (UPDLOCK) WHERE [PrivilegeID] = @PrivilegeID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowxPrivileges("PrivilegeID"))
        Dim DataReader As IDataReader = cmd.FetchData
        If cmd.Locked Then
            DataReader.Close()
            Throw New xPrivilegesDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xPrivileges")))
        End If
        If (Not cmd.HasMoreRows) OrElse (Not StringUtil.ObjectStringEquals(m__PrivilegeDescriptionOriginal, dsDefault.Db.GetString(DataReader, 1))) OrElse (Not m__PrivilegeLevelOriginal.Equals(GetPrivilegeLevel(DataReader, 2))) Then
            DataReader.Close()
            Throw New xPrivilegesDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xPrivileges")))
        End If
        DataReader.Close()
    End Sub

    ''' <summary>
    ''' PrivilegeLevel as the row holds it: DBNull for a NULL level.
    ''' </summary>
    Private Function GetPrivilegeLevel(ByVal DataReader As IDataReader, ByVal i As Integer) As Object
        Dim isNull As Boolean
        Dim level As Integer = dsDefault.Db.GetInt32(DataReader, i, isNull)
        If isNull Then Return DBNull.Value
        Return level
    End Function

    ''' <summary>
    ''' Insert record
    ''' </summary>
    Private Sub InsertXprivileges()
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xPrivileges] ([PrivilegeDescription], [PrivilegeLevel]) VALUES (@PrivilegeDescription, @PrivilegeLevel); SELECT SCOPE_IDENTITY()", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeDescription", DbType.AnsiString, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeLevel", DbType.Int32))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.AutoIncrementing
        cmd.SetParameter(0, rowxPrivileges("PrivilegeDescription"))
        cmd.SetParameter(1, rowxPrivileges("PrivilegeLevel"))
        Dim DataReader As IDataReader = cmd.FetchData
        ' The generated identity replaces the row's temporary key.
        rowxPrivileges.PrivilegeID = Convert.ToInt64(DataReader.GetDecimal(0))
        DataReader.Close()
    End Sub

    ''' <summary>
    ''' Update record
    ''' </summary>
    Private Sub UpdateXprivileges()
        CheckOptimisticConcurrencyXprivileges()
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xPrivileges] SET [PrivilegeDescription]=@PrivilegeDescription, [PrivilegeLevel]=@PrivilegeLevel  WHERE [PrivilegeID] = @PrivilegeID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeDescription", DbType.AnsiString, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeLevel", DbType.Int32))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowxPrivileges("PrivilegeDescription"))
        cmd.SetParameter(1, rowxPrivileges("PrivilegeLevel"))
        cmd.SetParameter(2, rowxPrivileges("PrivilegeID"))
        cmd.ExecuteStmt()
    End Sub

    ''' <summary>
    ''' Delete a record; refused while users hold the privilege.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyXprivileges()
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xPrivileges]  WHERE [PrivilegeID] = @PrivilegeID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
        End If
        ' Masking the foreign key error keeps ExecuteStmt from throwing, so users that still hold
        ' this privilege are reported below as a specific exception.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
        cmd.SetParameter(0, rowxPrivileges("PrivilegeID"))
        cmd.ExecuteStmt()
        If cmd.ForeignKeyError Then
            CheckDeleteErrorsXprivileges()
        End If
        rowxPrivileges.Delete()
    End Sub

    Private Sub CheckDeleteErrorsXprivileges()
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [UserID] FROM [xUsers] WITH (NOLOCK) WHERE [PrivilegeID] = @PrivilegeID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowxPrivileges("PrivilegeID"))
        Dim DataReader As IDataReader = cmd.FetchData
        If cmd.HasMoreRows Then
            DataReader.Close()
            ' The message names the referencing table, xUsers.
            Throw New xUsersInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xUsers"))
        End If
        DataReader.Close()
    End Sub
#End Region 'Level Methods

#Region "Scan Methods"
    Private Sub ScanByPrivilegeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ScanXprivileges(" WHERE TM1.[PrivilegeID] = @PrivilegeID", startRow, maxRows)
    End Sub

    Private Sub ScanStartXprivileges(ByVal startRow As Integer, ByVal maxRows As Integer)
        ScanXprivileges("", startRow, maxRows)
    End Sub

    ''' <summary>
    ''' A negative maxRows reads all rows and ignores startRow; startRow 0 uses TOP; otherwise
    ''' ROW_NUMBER is used, e.g. startRow 20 with maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30.
    ''' </summary>
    Private Sub ScanXprivileges(ByVal whereString As String, ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim scmdbuf As String
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString3 & "  FROM [xPrivileges] TM1 WITH (NOLOCK)" & whereString & " ORDER BY TM1.[PrivilegeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString3 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PrivilegeID] ) AS DK_PAGENUM   FROM [xPrivileges] TM1 WITH (NOLOCK) " & whereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString3 & " FROM [xPrivileges] TM1 WITH (NOLOCK)" & whereString & " ORDER BY TM1.[PrivilegeID] "
        End If
        cmxPrivilegesSelect3 = connDefault.GetCommand(scmdbuf, False)
        If whereString <> "" Then
            cmxPrivilegesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PrivilegeID", DbType.Int64))
            cmxPrivilegesSelect3.SetParameter(0, rowxPrivileges("PrivilegeID"))
        End If
        xPrivilegesSelect3 = cmxPrivilegesSelect3.FetchData()
        RcdFound3 = 0
        ScanLoadXprivileges()
        LoadDataXprivileges(maxRows)
    End Sub

    Private Sub ScanNextXprivileges()
        cmxPrivilegesSelect3.HasMoreRows = xPrivilegesSelect3.Read()
        RcdFound3 = 0
        ScanLoadXprivileges()
    End Sub

    Private Sub ScanLoadXprivileges()
        If cmxPrivilegesSelect3.HasMoreRows Then
            RcdFound3 = 1
            rowxPrivileges("PrivilegeID") = dsDefault.Db.GetInt64(xPrivilegesSelect3, 0)
            rowxPrivileges("PrivilegeDescription") = dsDefault.Db.GetString(xPrivilegesSelect3, 1)
            rowxPrivileges("PrivilegeLevel") = GetPrivilegeLevel(xPrivilegesSelect3, 2)
        End If
    End Sub
#End Region 'Scan Methods

#Region "Load Child Methods"
    ''' <summary>
    ''' Loads all rows (or a page); the scan writes into rowxPrivileges, so a work row is made first.
    ''' </summary>
    Private Sub LoadChildXprivileges(ByVal startRow As Integer, ByVal maxRows As Integer)
        rowxPrivileges = xPrivilegesSet.xPrivileges.NewxPrivilegesRow()
        Dim enforceCon As Boolean = xPrivilegesSet.EnforceConstraints
        xPrivilegesSet.xPrivileges.BeginLoadData()
        ScanStartXprivileges(startRow, maxRows)
        xPrivilegesSet.xPrivileges.EndLoadData()
        xPrivilegesSet.EnforceConstraints = enforceCon
    End Sub

    ''' <summary>
    ''' Adds rows until the reader is exhausted or maxRows rows are added (a negative maxRows
    ''' never equals the counter, so every row is read), then closes the reader.
    ''' </summary>
    Private Sub LoadDataXprivileges(ByVal maxRows As Integer)
        Dim iRecordCount As Integer = 0
        While RcdFound3 <> 0 AndAlso iRecordCount <> maxRows
            iRecordCount += 1
            xPrivilegesSet.xPrivileges.AddxPrivilegesRow(rowxPrivileges)
            ' A fresh row is needed after each add, because ScanLoadXprivileges writes into
            ' rowxPrivileges.
            rowxPrivileges = xPrivilegesSet.xPrivileges.NewxPrivilegesRow()
            ScanNextXprivileges()
        End While
        ' FillByPrivilegeID reports found when at least one row was loaded.
        If iRecordCount > 0 Then
            RcdFound3 = 1
        End If
        xPrivilegesSelect3.Close()
    End Sub

    Private Sub LoadByPrivilegeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceCon As Boolean = xPrivilegesSet.EnforceConstraints
        xPrivilegesSet.xPrivileges.BeginLoadData()
        ScanByPrivilegeID(startRow, maxRows)
        xPrivilegesSet.xPrivileges.EndLoadData()
        xPrivilegesSet.EnforceConstraints = enforceCon
    End Sub
#End Region 'Load Child Methods

#Region "DataAdapter Exception Classes"
    ''' <summary>
    ''' The exception that is thrown when a record is not found.
    ''' </summary>
    <Serializable()> Public Class xPrivilegesNotFoundException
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
    ''' The exception that is thrown when data in the database is locked.
    ''' </summary>
    <Serializable()> Public Class xPrivilegesDataLockedException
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
    ''' The exception that is thrown when data was changed in the database.
    ''' </summary>
    <Serializable()> Public Class xPrivilegesDataChangedException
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
    ''' The exception that is thrown when a privilege still held by users is deleted.
    ''' </summary>
    <Serializable()> Public Class xUsersInvalidDeleteException
        Inherits InvalidDeleteException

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
#End Region 'DataAdapter Exception Classes

#Region "Additional Code"
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' 1 when the last scan found a row, 0 otherwise.
    ''' </summary>
    Private RcdFound3 As Short
    Private cmxPrivilegesSelect3 As ReadWriteCommand
    Private xPrivilegesSelect3 As IDataReader
    Private _Gxremove As Boolean
    Private Gx_mode As StatementType
    Private m__PrivilegeDescriptionOriginal As Object
    Private m__PrivilegeLevelOriginal As Object

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound3 = 0
        _Gxremove = False
        ' When no transaction is running yet, or the one held has ended, the one stored in the
        ' thread's named data slot is joined.
        If daCurrentTransaction Is Nothing OrElse daCurrentTransaction.Connection Is Nothing Then
            daCurrentTransaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub
#End Region 'Additional Code

End Class
