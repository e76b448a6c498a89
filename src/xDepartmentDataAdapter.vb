' Moves rows of the xDepartment table between a SQL Server database and the typed
' xDepartmentDataSet, through the IDataAdapter contract plus by-ID, paged and count queries. Each
' fill, page, count and update path first calls InitializeMembers to reset the shared fields and
' build a fresh data store, and disposes that store through Cleanup when done. Reads follow a scan
' cycle of start, load, next and end that copies each reader record into the shared rowxDepartment
' field and appends it to the table. Update walks the changed rows inside one transaction,
' captures each row's original values and checks them against the database under an update lock.
' It then runs the INSERT, UPDATE or DELETE, raising Updating before and Updated after each
' statement. The private steps take no arguments for the row, mode, connection or readers but
' share them through fields, so they must be called in the order the public methods use.
Imports System.Runtime.Serialization
Imports spcls = Deklarit.Utils.StringUtil

Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports System.Globalization


''' <summary>
''' Implements the data adapter for table: xDepartment
''' </summary>
Public Class xDepartmentDataAdapter
    Implements IDataAdapter ,IxDepartmentDataAdapter
    
    
#Region "Member Variables"
    
    ''' <summary>
    ''' The typed dataset that the current fill or update reads from or writes into;
    ''' InitializeMembers replaces it with an empty set, and each public path then points it at the
    ''' caller's dataset.
    ''' </summary>
    Private xDepartmentSet as xDepartmentDataSet
    ''' <summary>
    ''' Backing field for Transaction; it is passed to GetReadWriteConnection so the connection's
    ''' work joins that transaction.
    ''' </summary>
    Private daCurrentTransaction as IDbTransaction
    ''' <summary>
    ''' Row cursor shared by all private steps: scans fill it before it is added to the table, and
    ''' Update points it at each changed row in turn.
    ''' </summary>
    Private rowxDepartment as xDepartmentDataSet.xDepartmentRow
    ''' <summary>
    ''' Created lazily by GetFillParameters and kept across calls, so a Value the caller puts on its
    ''' first element changes what the parameterless Fill loads.
    ''' </summary>
    Private fillDataParameters() as DbParameter
    ''' <summary>
    ''' Column list for both scan queries; ScanLoadXdepartment reads ordinals 0, 1 and 2, so the
    ''' order must stay ID, code, name.
    ''' </summary>
    private readonly m_SelectString21 As String = "TM1.[DepartmentID], TM1.[DepartmentCode], TM1.[DepartmentName]"
    
#End Region
    
    
#Region "Events"
    
    Public Delegate Sub xDepartmentUpdateEventHandler(ByVal sender As Object, ByVal e As xDepartmentEventArgs)
    
    ''' <summary>
    ''' Raised after an INSERT, UPDATE or DELETE statement has run, with the row and the statement
    ''' kind.
    ''' </summary>
    Public Event xDepartmentUpdated As xDepartmentUpdateEventHandler
    ''' <summary>
    ''' Raised through AfterConfirmXdepartment after the concurrency check and before the SQL
    ''' statement for the row is built.
    ''' </summary>
    Public Event xDepartmentUpdating As xDepartmentUpdateEventHandler
    
    Private Sub OnxDepartmentUpdated(ByVal e As xDepartmentEventArgs)
        RaiseEvent xDepartmentUpdated(Me, e)
    End Sub
    
    Private Sub OnxDepartmentUpdating(ByVal e As xDepartmentEventArgs)
        RaiseEvent xDepartmentUpdating(Me, e)
    End Sub
    
#End Region
    
    
#Region "Event Args classes"
    
    ''' <summary>
    ''' Row refers to the same row object the adapter then writes, so an Updating handler that edits
    ''' that row's columns changes the values sent to the database.
    ''' </summary>
    Public Class xDepartmentEventArgs
        Inherits System.EventArgs
        Public Sub New(ByVal row as xDepartmentDataSet.xDepartmentRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        
        Private m_statementType As System.Data.StatementType
        
        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property
        
        Private m_dataRow As xDepartmentDataSet.xDepartmentRow
        
        Public Property Row() As xDepartmentDataSet.xDepartmentRow
            Get
                Return m_dataRow
            End Get
            Set
                m_dataRow = Value
            End Set
        End Property
    End Class
    
#End Region
    
    
#Region "Exception classes"
    
    ''' <summary>
    ''' Thrown by the by-ID Fill overloads when no row has the requested DepartmentID; the protected
    ''' constructor lets the exception be rebuilt when deserialized.
    ''' </summary>
    <Serializable()>  _
    Public Class xDepartmentNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
            MyBase.New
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
    ''' Thrown by the concurrency check when the update-lock read reports the row as locked.
    ''' </summary>
    <Serializable()>  _
    Public Class xDepartmentDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
            MyBase.New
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
    ''' Thrown by the concurrency check when the stored row is gone or its code or name no longer
    ''' match the values first read.
    ''' </summary>
    <Serializable()>  _
    Public Class xDepartmentDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
            MyBase.New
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
    ''' Thrown during a delete when a foreign-key failure is traced to xContacts rows that still
    ''' reference the department.
    ''' </summary>
    <Serializable()>  _
    Public Class xContactsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New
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
    
#End Region
    
    
#Region "Properties"
    
    
    ''' <summary>
    ''' When this is left empty, Initialize fills it from the transaction stored in the thread's
    ''' named data slot. Once set, it stays for later calls until it has ended.
    ''' </summary>
    Public Property Transaction() As IDbTransaction 
        Get
            Return daCurrentTransaction
        End Get
        Set
            daCurrentTransaction = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Always reports Passthrough and ignores assignments.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set
        End Set
    End Property
    
    ''' <summary>
    ''' Always reports Ignore and ignores assignments.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set
        End Set
    End Property
    
    ''' <summary>
    ''' Returns a new, empty collection on every call, so mappings added to it are not kept or used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim aTM As ITableMappingCollection = new DataTableMappingCollection
            
            Return aTM
        End Get
    End Property
    
    ''' <summary>
    ''' Changes no schema: it only returns the dataset's existing tables as an array, whatever
    ''' schemaType is.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) as DataTable()  Implements IDataAdapter.FillSchema
        ' VB sizes arrays by upper bound, so Count - 1 gives exactly Count slots; an empty dataset
        ' yields a zero-length array.
        Dim newDataTables(dataSet.Tables.Count - 1) as DataTable
        dataSet.Tables.CopyTo(newDataTables, 0)
        Return newDataTables
    End Function
    
#End Region
    
    
#Region "Overloaded Fill by DepartmentID"
    
    ''' <summary>
    ''' Takes the key from the record's DepartmentID column; a DBNull or non-numeric value fails in
    ''' the CType conversion.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xDepartmentDataSet, ByVal dataRecord as IDataRecord) as Integer
        Return Fill(dataSet, Ctype(dataRecord("DepartmentID"), Long))
    End Function
    
    Public Overridable Function Fill(ByVal dataSet As xDepartmentDataSet, ByVal dataRecord as DataRow) as Integer
        Return Fill(dataSet, Ctype(dataRecord("DepartmentID"), Long))
    End Function
    
    ''' <summary>
    ''' Unlike FillByDepartmentID, a missing row is an error here; the return value is always 0, not
    ''' a row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) as Integer Implements IxDepartmentDataAdapter.Fill
        If Not FillByDepartmentID(dataSet, departmentID)  Then 
            ' The message joins the shared "inex" text with the table's display name from the
            ' Tables resources, formatted with the invariant culture.
            Throw New xDepartmentNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xDepartment")))
        End If
        Return 0
    End Function
    
#End Region
    
    
#Region "Fill a Data Set"
    
    ''' <summary>
    ''' Once the parameter from GetFillParameters has a Value, this overload loads only the record
    ''' whose ID is in the first parameter's Value. Otherwise it loads the whole table.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xDepartmentDataSet ) as Integer Implements IxDepartmentDataAdapter.Fill
        ' Example: a caller sets GetFillParameters()(0).Value to 7; ToString gives "7", Long.Parse
        ' gives 7, and only that department is loaded, with a not-found exception if it is absent.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
        Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            xDepartmentSet = dataSet
            ' Start 0 with max -1 means no TOP and no paging, so every row is read in DepartmentID
            ' order.
            LoadChildXdepartment(0, - 1)
            
            ' Marks the loaded rows Unchanged so a later Update doesn't treat them as inserts.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        End If
        
        Return 0
        
    End Function
    
    ''' <summary>
    ''' Returns False instead of throwing when the key matches no row.
    ''' </summary>
    Public Overridable Function FillByDepartmentID(ByVal dataSet As xDepartmentDataSet , ByVal departmentID As Long) as Boolean Implements IxDepartmentDataAdapter.FillByDepartmentID
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xDepartmentSet = dataSet
        ' A detached row carries the key because ScanByDepartmentID takes its @DepartmentID value
        ' from rowxDepartment; the same row then receives the fetched columns and is added to the
        ' table.
        rowxDepartment = xDepartmentSet.xDepartment.NewxDepartmentRow()
        rowxDepartment.DepartmentID = departmentID
            LoadByDepartmentID(0,- 1)
            dataSet.AcceptChanges()
            
        Finally
            Cleanup()
        End Try
        ' RcdFound21 is a field that Cleanup doesn't touch, so it still holds the scan's result: 1
        ' when at least one row was loaded, otherwise 0.
        If RcdFound21 = 0 Then
            Return False
        End If
        Return True
    End Function
    
#End Region
    
    
#Region "Fill a Base Class Data Set"
    
    ''' <summary>
    ''' A typed dataset is handed straight on; any other DataSet is filled through a temporary typed
    ''' set and then merged, which adds the xDepartment table and its rows to it.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet ) as Integer  Implements IDataAdapter.Fill, IxDepartmentDataAdapter.Fill
        
        xDepartmentSet = TryCast(dataSet, xDepartmentDataSet)
        If Not xDepartmentSet Is Nothing Then
            Return Fill(xDepartmentSet)
        Else
            xDepartmentSet = New xDepartmentDataSet
            Fill(xDepartmentSet)
            Dataset.Merge(xDepartmentSet)
            Return 0
        End If
        
    End Function
    
#End Region
    
    
#Region "Fill a Data Page"
    ''' <summary>
    ''' startRow is zero-based and maxRows caps the count; a negative maxRows ignores startRow and
    ''' loads the whole table. The return value is always 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xDepartmentDataSet , ByVal startRow as Integer, ByVal maxRows as Integer) as Integer Implements IxDepartmentDataAdapter.FillPage
        InitializeMembers()
        Try
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        xDepartmentSet = dataSet
            
            LoadChildXdepartment (startRow, maxRows)
            dataSet.AcceptChanges()
            
        Finally
            Cleanup()
        End Try
        
        Return 0
        
    End Function
#End Region
    
    
#Region "Count Total Rows"
    
    Public Overridable Function GetRecordCount() as Integer Implements IxDepartmentDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount
        Finally
            Cleanup()
        End Try
    End Function  
    
    ''' <summary>
    ''' COUNT(*) runs WITH (NOLOCK), so the figure can include rows of uncommitted transactions; a
    ''' DBNull result is stored as 0 in the recordCount field.
    ''' </summary>
    Private Function GetInternalRecordCount() as Integer 
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxDepartmentSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xDepartment] WITH (NOLOCK) ", False)
        
        xDepartmentSelect1 = cmxDepartmentSelect1.FetchData()
        
        If xDepartmentSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xDepartmentSelect1.GetInt32(0)
        End If
        
        
        xDepartmentSelect1.Close()
        Return recordCount
    End Function
    
#End Region
    
    
#Region "Get parameters from the current fill statement"
    
    ''' <summary>
    ''' Built once through the SqlClient provider factory; later calls return the same array, so a
    ''' Value set on its parameter persists for the next Fill.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            
            Dim parameterDepartmentID As DbParameter = factory.CreateParameter()
            parameterDepartmentID.ParameterName = "DepartmentID"
            parameterDepartmentID.DbType = DbType.Int64
            
            fillDataParameters = New DbParameter(){parameterDepartmentID}
        End If
        
        Return fillDataParameters
    End Function
    
#End Region
    
    
#Region "Update the Data Set"
    
    ''' <summary>
    ''' All changed rows are saved in one transaction. Any exception rolls every row back and is
    ''' rethrown, and AcceptChanges runs only after every row succeeded and the commit went through.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet ) as Integer Implements IDataAdapter.Update, IxDepartmentDataAdapter.Update
        ' CType throws InvalidCastException when dataSet is not an xDepartmentDataSet; Nothing
        ' passes through and is rejected below.
        Dim updateSet As xDepartmentDataSet = CType(dataSet, xDepartmentDataSet)
        InitializeMembers()
        
        xDepartmentSet = updateSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not xDepartmentSet Is Nothing  Then  
            Try
                ' Every row's statement and every UPDLOCK read in the loop run inside this
                ' transaction.
                connDefault.BeginTransaction()
                
                ' The loop variable is the shared field, so each private step below sees the
                ' current row without being passed it.
                For Each rowxDepartment In xDepartmentSet.xDepartment
                   
                    If Deklarit.Data.Helpers.IsRowChanged(rowxDepartment) Then
                        ' Must run first: it sets Gx_mode and the original values the concurrency
                        ' check compares, and swaps a deleted row for a readable copy.
                        ReadRowXdepartment()
                        If rowxDepartment.RowState = DataRowState.Added  Then
                            InsertXdepartment()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateXdepartment()
                        End If
                    End If
                    
                Next
                
                connDefault.Commit()
                dataSet.AcceptChanges()
                
            Catch OriginalException as Exception
                connDefault.Rollback()
                Throw OriginalException
            Finally
                Cleanup()
            End Try  
            
        Else
            ' A null dataset is rejected here; the store and connection already set up are released.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        
        Return 0
        
    End Function
    
#End Region
    
    
#Region " Load record based on record identifier "
    
    Private Sub LoadRowXdepartment ()
        
        AddRowXdepartment()
        
    End Sub
    
    ''' <summary>
    ''' For Modified and Deleted rows the Original version holds what was loaded from the database,
    ''' which the concurrency check compares; an Added row has no Original version, so its current
    ''' values are taken.
    ''' </summary>
    Private Sub ReadRowXdepartment ()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxDepartment.RowState)
        If rowxDepartment.RowState <> DataRowState.Added Then
            m__DepartmentCodeOriginal = rowxDepartment("DepartmentCode", DataRowVersion.Original)
            m__DepartmentNameOriginal = rowxDepartment("DepartmentName", DataRowVersion.Original)
            
        Else
            m__DepartmentCodeOriginal = rowxDepartment("DepartmentCode")
            m__DepartmentNameOriginal = rowxDepartment("DepartmentName")
        End If
        _Gxremove = (rowxDepartment.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' Reading the current values of a Deleted row throws, so the delete steps work on the
            ' row returned by CloneOriginalDataRow instead.
            rowxDepartment = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowxDepartment), xDepartmentDataSet.xDepartmentRow)
        End If
    End Sub
    
    ''' <summary>
    ''' Reads one row by the key in rowxDepartment into that row and sets RcdFound21 to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey ()
        Dim cmd1 as Deklarit.Data.ReadWriteCommand
        ' Get Record:T1
        cmd1 = connDefault.GetCommand("SELECT [DepartmentID], [DepartmentCode], [DepartmentName] FROM [xDepartment] WITH (NOLOCK) WHERE [DepartmentID] = @DepartmentID ", False)
        ' Parameters are added only when the returned command has none, so a command that already
        ' carries them gets no duplicates.
        If cmd1.IDbCommand.Parameters.Count = 0 Then
            cmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If
        cmd1.SetParameter(0, rowxDepartment("DepartmentID"))
        
        Dim xDepartmentReader1 As IDataReader = cmd1.FetchData
        If cmd1.HasMoreRows Then
            RcdFound21 = 1
            rowxDepartment("DepartmentID") = dsDefault.Db.GetInt64(xDepartmentReader1,0)
            rowxDepartment("DepartmentCode") = dsDefault.Db.GetString(xDepartmentReader1,1)
            rowxDepartment("DepartmentName") = dsDefault.Db.GetString(xDepartmentReader1,2)
            sMode21 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode21
        Else
            RcdFound21 = 0
        End If
        xDepartmentReader1.Close()
    End Sub
    
    
#End Region
    
    
#Region "Check Optimistic Concurrency"
    
    ''' <summary>
    ''' Inserts are skipped, as there is no stored row to compare with.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyXdepartment ()
        
        If Gx_mode = StatementType.Insert Then
        Else
            
            Dim cmdDept As Deklarit.Data.ReadWriteCommand
            ' UPDLOCK keeps the row locked until the transaction ends, so no other writer can
            ' change it between this check and the statement that follows.
            cmdDept = connDefault.GetCommand("SELECT [DepartmentID], [DepartmentCode], [DepartmentName] FROM [xDepartment] WITH (UPDLOCK) WHERE [DepartmentID] = @DepartmentID ", False)
            If cmdDept.IDbCommand.Parameters.Count = 0 Then
                cmdDept.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
            End If
            cmdDept.SetParameter(0, rowxDepartment("DepartmentID"))
            
            Dim xDepartmentReaderDept As IDataReader = cmdDept.FetchData
            ' The reader is closed before each throw so the connection isn't left with an open
            ' reader.
            If cmdDept.Locked Then
                xDepartmentReaderDept.Close()
                Throw New xDepartmentDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xDepartment")))
            End If
            If cmdDept.HasMoreRows Then
                ' Example: the row was loaded with name Sales; if someone has since saved
                ' Marketing, the stored name no longer equals the original and the save stops with
                ' DataChanged.
                If Not spcls.ObjectStringEquals(m__DepartmentCodeOriginal, dsDefault.Db.GetString(xDepartmentReaderDept,1)) OrElse Not spcls.ObjectStringEquals(m__DepartmentNameOriginal, dsDefault.Db.GetString(xDepartmentReaderDept,2))  Then
                    xDepartmentReaderDept.Close()
                    Throw New xDepartmentDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xDepartment")))
                End If
            Else
                ' No row with this key exists any more, which is also reported as a change.
                xDepartmentReaderDept.Close()
                Throw New xDepartmentDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xDepartment")))
            End If
            
            xDepartmentReaderDept.Close()
            
            
        End If
    End Sub
    
#End Region
    
    
#Region "Insert Record"
    
    ''' <summary>
    ''' Gx_mode is Insert here, so the concurrency check does nothing and only the Updating event
    ''' runs before the INSERT.
    ''' </summary>
    Private Sub InsertXdepartment ()
        
        CheckOptimisticConcurrencyXdepartment()
        AfterConfirmXdepartment()
        
        Dim cmd1 as Deklarit.Data.ReadWriteCommand
        ' Insert Record
        cmd1 = connDefault.GetCommand("INSERT INTO [xDepartment] ([DepartmentCode], [DepartmentName]) VALUES (@DepartmentCode, @DepartmentName); SELECT SCOPE_IDENTITY()", False)
        If cmd1.IDbCommand.Parameters.Count = 0 Then
            cmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentCode", DbType.AnsiString,50))
            cmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentName", DbType.AnsiString,50))
        End If
        ' The flag is OR'ed onto the command's existing ErrorMask, so flags already set are kept.
        cmd1.ErrorMask = cmd1.ErrorMask Or Deklarit.Data.ErrorMask.InsertDuplicate
        
        cmd1.SetParameter(0,rowxDepartment("DepartmentCode"))
        cmd1.SetParameter(1,rowxDepartment("DepartmentName"))
        Dim insertedID299 As IDataReader = cmd1.FetchData
        
        ' SCOPE_IDENTITY is numeric and read as Decimal; for example 42D becomes 42L and is
        ' written back so the dataset row carries the database key.
        rowxDepartment.DepartmentID = Convert.ToInt64(insertedID299.GetDecimal(0))
        insertedID299.Close()
        OnxDepartmentUpdated(New xDepartmentEventArgs(rowxDepartment, StatementType.Insert))
        EndLevelXdepartment()
    End Sub
    
#End Region
    
    
#Region "Update Record"
    
    Private Sub UpdateXdepartment ()
        CheckOptimisticConcurrencyXdepartment()
        AfterConfirmXdepartment()
        Dim cmd1 as Deklarit.Data.ReadWriteCommand
        ' Update Record
        cmd1 = connDefault.GetCommand("UPDATE [xDepartment] SET [DepartmentCode]=@DepartmentCode, [DepartmentName]=@DepartmentName  WHERE [DepartmentID] = @DepartmentID", False)
        ' Parameters are added in the same order as the SetParameter indices 0, 1 and 2 below.
        If cmd1.IDbCommand.Parameters.Count = 0 Then
            cmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentCode", DbType.AnsiString ,50))
            cmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentName", DbType.AnsiString ,50))
            cmd1.IDbCommand.Parameters.Add( dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If
        cmd1.SetParameter(0, rowxDepartment("DepartmentCode"))
        cmd1.SetParameter(1, rowxDepartment("DepartmentName"))
        cmd1.SetParameter(2, rowxDepartment("DepartmentID"))
        cmd1.ExecuteStmt()
        OnxDepartmentUpdated(New xDepartmentEventArgs(rowxDepartment, StatementType.Update))
        EndLevelXdepartment()
    End Sub
        
#End Region
    
    
#Region "Delete Record"
    
    ''' <summary>
    ''' Gx_mode is forced to Delete first so the concurrency check runs and the Updating event
    ''' reports a delete.
    ''' </summary>
    Private Sub Delete()
        Dim cmd1 as Deklarit.Data.ReadWriteCommand
        ' Delete Record
        Gx_mode = StatementType.Delete
        
        CheckOptimisticConcurrencyXdepartment()
        AfterConfirmXdepartment()
        cmd1 = connDefault.GetCommand("DELETE FROM [xDepartment]  WHERE [DepartmentID] = @DepartmentID", False)
        If cmd1.IDbCommand.Parameters.Count = 0 Then
            cmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If
        cmd1.ErrorMask = cmd1.ErrorMask Or Deklarit.Data.ErrorMask.DeleteForeign
        cmd1.SetParameter(0,rowxDepartment("DepartmentID"))
        cmd1.ExecuteStmt()
        ' A foreign-key failure is looked into further: if xContacts rows still use this
        ' department, the contacts-specific exception is thrown.
        If cmd1.ForeignKeyError Then
            CheckDeleteErrorsXdepartment()
        End If
        OnxDepartmentUpdated(New xDepartmentEventArgs(rowxDepartment, StatementType.Delete))
        rowxDepartment.Delete()
        sMode21 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelXdepartment()
        Gx_mode = sMode21
        
    End Sub
    
    Private Sub CheckDeleteErrorsXdepartment()
        
        Dim cmdDelXref As Deklarit.Data.ReadWriteCommand
        ' TOP 1 is enough because only whether any contact still references the department
        ' matters.
        cmdDelXref = connDefault.GetCommand("SELECT TOP 1 [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [DepartmentID] = @DepartmentID ", False)
        If cmdDelXref.IDbCommand.Parameters.Count = 0 Then
            cmdDelXref.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If
        cmdDelXref.SetParameter(0, rowxDepartment("DepartmentID"))
        
        Dim xDepartmentReaderDelXref As IDataReader = cmdDelXref.FetchData
        If cmdDelXref.HasMoreRows Then
            xDepartmentReaderDelXref.Close()
            Throw New xContactsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xContacts"))
        End If
        
        xDepartmentReaderDelXref.Close()
        
    End Sub
    
#End Region
    
    
#Region "Table: xDepartment"
    
    ''' <summary>
    ''' Resets IsModified after each written row.
    ''' </summary>
    Private Sub EndLevelXdepartment()
        ' EndLevel Event
        IsModified = 0
    End Sub
    
    ''' <summary>
    ''' Set by each scan builder just before it is used in the query text.
    ''' </summary>
    Private m_WhereString As String = ""
    
    ''' <summary>
    ''' Builds the key-filtered query, passing the key from rowxDepartment, then reads the matches
    ''' into the table.
    ''' </summary>
    Private Sub ScanByDepartmentID(startRow As Integer, maxRows As Integer)
        
        m_WhereString = " WHERE TM1.[DepartmentID] = @DepartmentID"
        
        ' A negative maxRows selects all matches; otherwise the first page uses TOP and later
        ' pages use ROW_NUMBER.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + _
                "  " & m_SelectString21 & _
                "  FROM [xDepartment] TM1 WITH (NOLOCK)" + m_WhereString + _
                " ORDER BY TM1.[DepartmentID]"
            Else
                ' ROW_NUMBER is 1-based, so zero-based startRow 20 with maxRows 10 selects
                ' DK_PAGENUM 21 to 30; SELECT * also returns DK_PAGENUM after the three columns,
                ' which ordinals 0 to 2 don't reach.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString21 + _
                ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DepartmentID] ) AS DK_PAGENUM   FROM [xDepartment] TM1 WITH (NOLOCK) " + _
                m_WhereString & _
                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString21 & _
            " FROM [xDepartment] TM1 WITH (NOLOCK)" +m_WhereString & _
            " ORDER BY TM1.[DepartmentID] "
        End If
        cmxDepartmentSelect4 = connDefault.GetCommand(scmdbuf, False)
        
        If cmxDepartmentSelect4.IDbCommand.Parameters.Count = 0 Then
            cmxDepartmentSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If
        cmxDepartmentSelect4.SetParameter(0, rowxDepartment("DepartmentID"))
        
        xDepartmentSelect4 = cmxDepartmentSelect4.FetchData()
        RcdFound21 = 0
        
        ' ScanLoadXdepartment copies the current record when HasMoreRows is set and sets
        ' RcdFound21, which LoadDataXdepartment checks before looping.
        ScanLoadXdepartment()
        LoadDataXdepartment(maxRows)
        
        
    End Sub
    
    ''' <summary>
    ''' Same paging rules as ScanByDepartmentID, but with no WHERE clause and no parameter.
    ''' </summary>
    Private Sub ScanStartXdepartment(startRow As Integer, maxRows As Integer)
        
        m_WhereString = ""
        
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + _
                "  " & m_SelectString21 & _
                "  FROM [xDepartment] TM1 WITH (NOLOCK)" + m_WhereString + _
                " ORDER BY TM1.[DepartmentID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString21 + _
                ", ROW_NUMBER() OVER  (  ORDER BY TM1.[DepartmentID] ) AS DK_PAGENUM   FROM [xDepartment] TM1 WITH (NOLOCK) " + _
                m_WhereString & _
                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString21 & _
            " FROM [xDepartment] TM1 WITH (NOLOCK)" +m_WhereString & _
            " ORDER BY TM1.[DepartmentID] "
        End If
        cmxDepartmentSelect4 = connDefault.GetCommand(scmdbuf, False)
        
        
        xDepartmentSelect4 = cmxDepartmentSelect4.FetchData()
        RcdFound21 = 0
        
        ScanLoadXdepartment()
        LoadDataXdepartment(maxRows)
        
        
    End Sub
    
    Private Sub ScanNextXdepartment()
        ' Read's result becomes HasMoreRows, which ScanLoadXdepartment checks before copying.
        cmxDepartmentSelect4.HasMoreRows = xDepartmentSelect4.Read()
        RcdFound21 = 0
        
        ScanLoadXdepartment()
        
    End Sub
    
    ''' <summary>
    ''' RcdFound21 is only raised here; callers zero it first, so it stays 0 once the reader is
    ''' exhausted.
    ''' </summary>
    Private Sub ScanLoadXdepartment()
        Gx_mode = StatementType.Select
        If cmxDepartmentSelect4.HasMoreRows Then
            RcdFound21 = 1
            
            rowxDepartment("DepartmentID") = dsDefault.Db.GetInt64(xDepartmentSelect4,0)
            
            rowxDepartment("DepartmentCode") = dsDefault.Db.GetString(xDepartmentSelect4,1)
            
            rowxDepartment("DepartmentName") = dsDefault.Db.GetString(xDepartmentSelect4,2)
            
        End If
    End Sub
    
    Private Sub ScanEndXdepartment()
        xDepartmentSelect4.Close()
        
    End Sub
    
    Private Sub AfterConfirmXdepartment()
        OnxDepartmentUpdating(New xDepartmentEventArgs(rowxDepartment, Gx_mode))
        
    End Sub
    
    ''' <summary>
    ''' The new row is detached until AddRowXdepartment adds it to the table.
    ''' </summary>
    Private Sub CreateNewRowXdepartment()
        rowxDepartment = xDepartmentSet.xDepartment.NewxDepartmentRow()
        
    End Sub
    
    ''' <summary>
    ''' BeginLoadData turns off notifications, index upkeep and constraints during the bulk load;
    ''' EnforceConstraints is saved and put back afterwards.
    ''' </summary>
    Private Sub LoadChildXdepartment(startRow As Integer, maxRows As Integer)
        CreateNewRowXdepartment()
        Dim EnforceConstraints As Boolean = xDepartmentSet.EnforceConstraints
        xDepartmentSet.xDepartment.BeginLoadData()
        ScanStartXdepartment(startRow, maxRows)
        xDepartmentSet.xDepartment.EndLoadData()
        xDepartmentSet.EnforceConstraints = EnforceConstraints
    End Sub
    
    Private Sub LoadDataXdepartment(maxRows As Integer)
        Dim recordCount As Integer = 0
        If RcdFound21 <> 0 Then
            ' The current record is copied into rowxDepartment again before the first row is
            ' added.
            ScanLoadXdepartment()
            ' maxRows -1 never equals the count, so the loop runs until the reader is exhausted;
            ' maxRows 0 stops before any row is added.
            While RcdFound21 <> 0 AndAlso Not recordCount = maxRows
                recordCount = recordCount + 1
                LoadRowXdepartment()
                
                CreateNewRowXdepartment()
                ScanNextXdepartment()
            End While
        End If
        ' The loop ends with RcdFound21 at 0, so it is set back to 1 when rows were loaded;
        ' FillByDepartmentID relies on this.
        If recordCount > 0 Then
            RcdFound21 = 1
        End If
        
        ScanEndXdepartment()
        ' Leaves rowxDepartment pointing at the last row in the table rather than the unused new
        ' row from the final iteration.
        If xDepartmentSet.xDepartment.Count > 0 Then
            rowxDepartment = xDepartmentSet.xDepartment(xDepartmentSet.xDepartment.Count - 1)
            
        End If
    End Sub
    
    ''' <summary>
    ''' Wraps ScanByDepartmentID in the same BeginLoadData and EnforceConstraints handling as
    ''' LoadChildXdepartment.
    ''' </summary>
    Private Sub LoadByDepartmentID(startRow As Integer, maxRows As Integer)
        Dim EnforceConstraints As Boolean = xDepartmentSet.EnforceConstraints
        xDepartmentSet.xDepartment.BeginLoadData()
        ScanByDepartmentID(startRow, maxRows)
        xDepartmentSet.xDepartment.EndLoadData()
        xDepartmentSet.EnforceConstraints = EnforceConstraints
        If xDepartmentSet.xDepartment.Count > 0 Then
            rowxDepartment = xDepartmentSet.xDepartment(xDepartmentSet.xDepartment.Count - 1)
        End If
    End Sub
    
    Private Sub AddRowXdepartment()
        xDepartmentSet.xDepartment.AddxDepartmentRow(rowxDepartment)
    End Sub
    
#End Region
    
    
#Region "Local Member Variables"
    
    'Tables used.
    'Tables accessed for output. no lock
    'Tables in the from: [xDepartment]
    
    Private RcdFound21 As Int16
    ''' <summary>
    ''' Cleared by Initialize and after each written row.
    ''' </summary>
    Private IsModified As Int16
    Private recordCount As Integer = 0
    ''' <summary>
    ''' Holds the last query text built by a scan method.
    ''' </summary>
    Private scmdbuf as String = "" 
    
    ''' <summary>
    ''' True while Update is handling a Deleted row.
    ''' </summary>
    Private _Gxremove as Boolean = False
    ''' <summary>
    ''' Recreated by InitializeMembers on each call and disposed by Cleanup.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore 
    Private resourceManager As ResourceManager 
    Private resourceManagerTables As ResourceManager 
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Command and reader pair for the record count.
    ''' </summary>
    Private cmxDepartmentSelect1 As Deklarit.Data.ReadWriteCommand
    Private xDepartmentSelect1 As IDataReader
    
    ''' <summary>
    ''' Command and reader pair shared by both scan queries and ScanNextXdepartment.
    ''' </summary>
    Private cmxDepartmentSelect4 As Deklarit.Data.ReadWriteCommand
    Private xDepartmentSelect4 As IDataReader
    
    ''' <summary>
    ''' Resets state for a new call: an empty dataset, then Initialize, then a data store using the
    ''' SQL Server 2005 handler, the SqlClient provider, the configured connection string and the
    ''' transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        
        xDepartmentSet = New xDepartmentDataSet
        Initialize
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        
    End Sub
    
    ''' <summary>
    ''' Current statement kind: set from the row state, forced to Delete by Delete, set to Select by
    ''' scans, and reported in the Updating event.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    Private sMode21 as StatementType 
    '**************************
    
    'Original values for concurrency check
    
    Private m__DepartmentCodeOriginal as Object = New Object
    ''' <summary>
    ''' Values captured by ReadRowXdepartment and compared by the concurrency check; Initialize
    ''' resets both to fresh objects.
    ''' </summary>
    Private m__DepartmentNameOriginal as Object = New Object
    
    '**************************
    
    
#End Region
    
    
#Region "Initialize Object"
    
    ''' <summary>
    ''' Resets the per-call fields so nothing from a previous fill or update carries into this one.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table display names used in exception messages come from the Tables resources of this
        ' assembly.
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        
        'LOCALS
        
        RcdFound21 = 0
        scmdbuf = ""
        recordCount = 0
        
        _Gxremove = False
        
        m__DepartmentCodeOriginal = New Object
        m__DepartmentNameOriginal = New Object
        
        ' Flags for eventual generated code
        IsModified = 0
        
        m_WhereString = ""
        ' A transaction whose Connection is Nothing has already been committed or rolled back, so
        ' it is replaced too; the thread slot may hold Nothing, which leaves no transaction.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),System.Data.IDbTransaction)
        End If
        
    End Sub
    
#End Region
    
    
#Region "Cleanup Object"
    
    ''' <summary>
    ''' Disposes the data store built by InitializeMembers; it is Protected, so derived classes can
    ''' call it.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
        
    End Sub
    
#End Region
    
    
End Class
