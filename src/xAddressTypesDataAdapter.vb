Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Resources
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Globalization

Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Represents a DataAdapter for xAddressTypes Object
''' </summary>
Public Class xAddressTypesDataAdapter
    Implements IDataAdapter, IxAddressTypesDataAdapter

#Region " Class Member Declarations "

    ' xAddressTypesDataSet - Holds data between operations.
    Private xAddressTypesSet As xAddressTypesDataSet

    ''' <summary>
    ''' The column order here is the ordinal order read in ScanLoadXaddresstypes.
    ''' </summary>
    Private ReadOnly m_SelectString12 As String = "TM1.[AddressTypeID], TM1.[AddressTypeName], TM1.[AddressTypeShow]"

    ' Data Adapter 'Current' Transaction (normaly handled by the DataSource)


    Private daCurrentTransaction As IDbTransaction
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ' The row currently being processed.
    Private rowxAddressTypes As xAddressTypesDataSet.xAddressTypesRow

    ' Holds the fill parameters
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Updated fires after each write and Updating before it. Both receive the row being
    ''' processed and the statement type.
    ''' </summary>
    Public Event xAddressTypesUpdated As xAddressTypesUpdateEventHandler
    Public Event xAddressTypesUpdating As xAddressTypesUpdateEventHandler

    ''' <summary>
    ''' This is 1 when the last scan or lookup found a row, and 0 otherwise.
    ''' </summary>
    Private RcdFound12 As Int16
    Private IsModified As Int16
    ' Used when cheking if a record exists.
    Private recordCount As Integer     ' Used when cheking if a record exists.
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Gx_mode is Select while loading. During Update it is taken from the row state.
    ''' </summary>
    Private Gx_mode As StatementType  ' Maintains the update mode (Insert, Update or Delete)
    Private sMode12 As StatementType
    ' Maintains a copy of modified colums
    Private m__AddressTypeNameOriginal As System.Object
    ''' <summary>
    ''' These hold the values the concurrency check compares against. Initialize resets them to
    ''' plain objects.
    ''' </summary>
    Private m__AddressTypeShowOriginal As System.Object

    ' Sits and returns the data access component
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' The Select4 command and reader are shared by the scan methods and stay open from scan
    ''' start until ScanEndXaddresstypes.
    ''' </summary>
    Private cmxAddressTypesSelect1 As ReadWriteCommand
    Private xAddressTypesSelect1 As IDataReader
    Private cmxAddressTypesSelect4 As ReadWriteCommand
    Private xAddressTypesSelect4 As IDataReader

#End Region

#Region " Class Constants "

    Private Sub InitializeMembers()
        xAddressTypesSet = New xAddressTypesDataSet
        Initialize()
        ' A new DataStore is built on every public call and disposed in Cleanup, so no
        ' connection outlives a single Fill, FillPage, GetRecordCount or Update.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub


#End Region

#Region " IDataAdapter Members "

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores its value, so Passthrough is always returned.
            Return Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' The setter ignores its value, so Ignore is always returned.
            Return Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new, empty collection is returned on every call, so mappings added to it are
            ' not kept.
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

#End Region


#Region " DataAdapter.Xaddresstypes Mappings and Fill Method "
    Public Overridable Function Fill(ByVal dataSet As xAddressTypesDataSet, ByVal dataRecord As Data.IDataRecord) As Integer
        ' The key is taken from the AddressTypeID column. A DBNull there makes CLng throw.
        Return Fill(dataSet, CLng(dataRecord.Item("AddressTypeID")))
    End Function
    Public Overridable Function Fill(ByVal dataSet As xAddressTypesDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("AddressTypeID")))
    End Function

    ''' <summary>
    ''' Fills the xAddressTypesDataSet via the DataAdapter.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Integer Implements IxAddressTypesDataAdapter.Fill
        ' A missing key is reported as xAddressTypesNotFoundException. The return value is
        ' always 0, not a row count.
        If FillByAddressTypeID(dataSet, addressTypeID) = False Then
            Throw New xAddressTypesNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xAddressTypes")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Fills the xAddressTypesDataSet via the DataAdapter.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xAddressTypesDataSet) As Integer Implements IxAddressTypesDataAdapter.Fill
        If Not (Me.fillDataParameters Is Nothing) AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            ' Once parameter 0 from GetFillParameters has a Value, Fill loads only that key.
            ' Its Value must be text that parses as a Long, otherwise Long.Parse
            ' throws.
            Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString))
        Else
            Try
                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

                xAddressTypesSet = dataSet

                ' Start 0 and maxRows -1 select the whole table with no TOP or paging.
                LoadChildXaddresstypes(0, -1)
                ' Loaded rows are marked Unchanged so a later Update does not insert them
                ' again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return 0
    End Function

    Public Overridable Function FillByAddressTypeID(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Boolean Implements IxAddressTypesDataAdapter.FillByAddressTypeID
        InitializeMembers()

        ' XAddressTypesSet is an typed data set to hold information
        ' created inside XAddressTypesDataAdapter
        xAddressTypesSet = dataSet

        ' Create a xAddressTypesRow to hold the returned data
        rowxAddressTypes = xAddressTypesSet.xAddressTypes.NewxAddressTypesRow()
        rowxAddressTypes.AddressTypeID = addressTypeID

        Try
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            LoadByAddressTypeID(0, -1)
            dataSet.AcceptChanges()

        Finally
            Cleanup()
        End Try

        ' RcdFound12 is 1 only if the scan added at least one row to the table.
        If Me.RcdFound12 = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Fills the xAddressTypesDataSet via the DataAdapter.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IxAddressTypesDataAdapter.Fill, IDataAdapter.Fill

        xAddressTypesSet = TryCast(dataSet, xAddressTypesDataSet)
        If Not xAddressTypesSet Is Nothing Then
            Return Fill(xAddressTypesSet)
        Else
            xAddressTypesSet = New xAddressTypesDataSet()
            Fill(xAddressTypesSet)
            dataSet.Merge(xAddressTypesSet)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' startRow is zero-based. For example, startRow 20 and maxRows 10 load rows 21 to 30
    ''' ordered by AddressTypeID. A negative maxRows loads every row and ignores startRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAddressTypesDataAdapter.FillPage

        InitializeMembers()

        ' XAddressTypesSet is an typed data set to hold information
        ' created inside XAddressTypesDataAdapter

        xAddressTypesSet = dataSet
        Try
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            ' Important, first call to create a new row before loading
            LoadChildXaddresstypes(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

#End Region

#Region " DataAdapter GetRecordCount Method "

    Public Overridable Function GetRecordCount() As Integer Implements IxAddressTypesDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return Me.GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' NOLOCK means the count can include uncommitted rows and omit rows being changed.
        ' COUNT(*) returns 0 for an empty table.
        cmxAddressTypesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAddressTypes] WITH (NOLOCK) ", False)

        xAddressTypesSelect1 = cmxAddressTypesSelect1.FetchData()   ' Datareader created


        If xAddressTypesSelect1.IsDBNull(0) = True Then
            recordCount = 0
        Else
            recordCount = xAddressTypesSelect1.GetInt32(0)
        End If
        xAddressTypesSelect1.Close()
        Return recordCount
    End Function

#End Region

#Region " DataAdapter.AddressTypeID Select Method "

    ''' <summary>
    ''' Returns DataAdapter's selectIDCommand SqlCommandCollection
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The parameter is created once per adapter and then reused. Callers set its Value
        ' before calling Fill(dataSet).
        If (Me.fillDataParameters Is Nothing) Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter0 As DbParameter = factory.CreateParameter
            parameter0.ParameterName = "AddressTypeID"
            parameter0.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {parameter0}
        End If
        Return Me.fillDataParameters
    End Function

#End Region

    ''' <summary>
    ''' Updates the xAddressTypesDataSet via the DataAdapter.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update, IxAddressTypesDataAdapter.Update
        InitializeMembers()

        xAddressTypesSet = DirectCast(dataSet, xAddressTypesDataSet)
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        If Not xAddressTypesSet Is Nothing Then
            ' Declare a Try/Catch block to begin a transaction
            ' that can be rolled back if an error occurs
            Try
                ' All changed rows are written in one transaction. Any exception, including
                ' one thrown by an event handler, rolls back every row written so far.
                connDefault.BeginTransaction()

                ' For each row in the xAddressTypesDataSet, process the RowState
                For Each rowxAddressTypes In xAddressTypesSet.xAddressTypes

                    ' Unchanged rows are skipped. Added rows are inserted, deleted rows are
                    ' deleted, and every other changed row is updated.
                    If Deklarit.Data.Helpers.IsRowChanged(rowxAddressTypes) Then

                        ' This must run before the branch below, because it sets Gx_mode and
                        ' _Gxremove and may replace rowxAddressTypes with the original-values
                        ' copy.
                        ReadRowXaddresstypes()

                        If (rowxAddressTypes.RowState = DataRowState.Added) Then
                            InsertXaddresstypes()

                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateXaddresstypes()
                        End If

                    End If

                Next

                ' Commit changes, then accept them, so a failed commit leaves them pending
                connDefault.Commit()
                dataSet.AcceptChanges()

            Catch ex As Exception
                ' Roll back the partial changes and throw the exception
                ' to the user interface
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function


#Region " xAddressTypesDataAdapter Update Related Methods "

    Private Sub LoadRowXaddresstypes()
        AddRowXaddresstypes()

    End Sub

    Private Sub ReadRowXaddresstypes()

        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxAddressTypes.RowState)


        ' Get the original values from the row.
        ' This is necessary if the values changed
        ' row.status=toBeModified and optimistic concurrency checking is
        ' needed as we need the original values to
        ' check if the record has been modified
        If (rowxAddressTypes.RowState <> DataRowState.Added) Then

            ' All row values are returned into members. This code gets called on insert, update, and delete, 
            ' so we need to get the original in case the original was changed

            m__AddressTypeNameOriginal = rowxAddressTypes("AddressTypeName", DataRowVersion.Original)
            ' Original values are kept so the concurrency check compares the database against
            ' what the row held when it was loaded, not against the user's edits.
            m__AddressTypeShowOriginal = rowxAddressTypes("AddressTypeShow", DataRowVersion.Original)

        Else
            ' All row values are returned into members. This code gets called on insert, update, and delete, 
            ' but the row may not have any Orginal since it may not have been in the DB

            m__AddressTypeNameOriginal = rowxAddressTypes("AddressTypeName")
            ' Added rows have no Original version, and reading one would throw, so the current
            ' values are used instead. The concurrency check skips inserts anyway.
            m__AddressTypeShowOriginal = rowxAddressTypes("AddressTypeShow")

        End If

        ' Determine whether a row was deleted.
        If rowxAddressTypes.RowState = DataRowState.Deleted Then
            '  A deleted row might have null keys. Return the original key values
            _Gxremove = True
            ' A deleted row's current values cannot be read, so it is swapped for a copy built
            ' from its original version. This keeps AddressTypeID readable for the concurrency
            ' check and the DELETE.
            rowxAddressTypes = DirectCast(DataSetUtil.CloneOriginalDataRow(rowxAddressTypes), xAddressTypesDataSet.xAddressTypesRow)
        Else                                              ' Otherwise, retun the current values
            _Gxremove = False
        End If


    End Sub

    Private Sub GetByPrimaryKey()
        ' Performs a SELECT statement to see if the row still exists in the database
        ' before an INSERT, UPDATE, or DELETE is performed.  A row in
        ' the DataSet is compared against the returned values to see if it has been modified

        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [AddressTypeID], [AddressTypeName], [AddressTypeShow] FROM [xAddressTypes] WITH (NOLOCK) WHERE [AddressTypeID] = @AddressTypeID ", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))

        End If

        cmd.SetParameter(0, rowxAddressTypes("AddressTypeID"))


        ' Opens a Reader through it's own connection
        Dim xAddressTypesSelect2 As IDataReader = cmd.FetchData()

        If cmd.HasMoreRows Then
            ' Found
            RcdFound12 = 1

            rowxAddressTypes("AddressTypeID") = dsDefault.Db.GetInt64(xAddressTypesSelect2, 0)
            rowxAddressTypes("AddressTypeName") = dsDefault.Db.GetString(xAddressTypesSelect2, 1)
            rowxAddressTypes("AddressTypeShow") = dsDefault.Db.GetBoolean(xAddressTypesSelect2, 2)


            sMode12 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode12
        Else
            ' No record found
            RcdFound12 = 0
        End If

        xAddressTypesSelect2.Close()

    End Sub

    Private Sub CheckOptimisticConcurrencyXaddresstypes()
        ' Inserts are never checked, because there is no stored row to compare against.
        ' Calling this from InsertXaddresstypes does nothing.
        If Me.Gx_mode <> StatementType.Insert Then

            ' Performs a SELECT statement to see if the row still exists in the database
            ' before an INSERT, UPDATE, or DELETE is performed.  A row in
            ' the DataSet is compared against the returned values to see if it has been modified

            Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [AddressTypeID], [AddressTypeName], [AddressTypeShow] FROM [xAddressTypes] WITH (UPDLOCK) WHERE [AddressTypeID] = @AddressTypeID ", False)

            If cmd.IDbCommand.Parameters.Count = 0 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))

            End If

            cmd.SetParameter(0, rowxAddressTypes("AddressTypeID"))


            ' Opens a Reader through it's own connection
            Dim xAddressTypesSelect3 As IDataReader = cmd.FetchData()

            ' A row locked by another session ends the whole Update with DataLockedException,
            ' and the transaction is rolled back.
            If cmd.Locked Then
                ' Check to see if the row is locked.  If it is locked,
                ' throw an exception

                xAddressTypesSelect3.Close()

                Throw New xAddressTypesDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xAddressTypes")))
            End If


            ' The check passes only when the row exists and both AddressTypeName and
            ' AddressTypeShow match the originals. A missing row and a changed value both lead
            ' to DataChangedException.
            If cmd.HasMoreRows Then
                ' Row found. Compare current values in database
                ' with original

                ' NOTE: If the row cannot be found (RowCount = 0), the
                ' row has been modified or deleted

                If (StringUtil.ObjectStringEquals(Me.m__AddressTypeNameOriginal, dsDefault.Db.GetString(xAddressTypesSelect3, 1))) = False Then
                    GoTo changed
                End If
                If (Me.m__AddressTypeShowOriginal.Equals(dsDefault.Db.GetBoolean(xAddressTypesSelect3, 2))) = False Then
                    GoTo changed
                End If

                xAddressTypesSelect3.Close()
                Return
            End If

            ' Row cannot be found, or it has been modified
changed:
            xAddressTypesSelect3.Close()

            Throw New xAddressTypesDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xAddressTypes")))
        End If


    End Sub

    Private Sub InsertXaddresstypes()

        ' Performs concurrency checking and validation before
        ' passing AddressTypeID back to caller
        Me.CheckOptimisticConcurrencyXaddresstypes()
        ' Calls the abstract AfterConfirm method for any processing after the record has been confirmed to exist (or not exist) 
        AfterConfirmXaddresstypes()


        ' AddressTypeID is assigned by the identity column, so any key already in an added row
        ' is ignored and overwritten with the new value.
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xAddressTypes] ([AddressTypeName], [AddressTypeShow]) VALUES (@AddressTypeName, @AddressTypeShow); SELECT SCOPE_IDENTITY()", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            ' The name is sent as a non-Unicode string of at most 50 characters.
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeName", DbType.AnsiString, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeShow", DbType.Boolean))

        End If

        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.UNIQUE_CONSTRAINT
        cmd.SetParameter(0, rowxAddressTypes("AddressTypeName"))
        cmd.SetParameter(1, rowxAddressTypes("AddressTypeShow"))


        ' Opens a DataReader through it's own connection
        Dim xAddressTypesCreate As IDataReader = cmd.FetchData()
        ' Assign the identity value returned by SCOPE_IDENTITY() to the row
        rowxAddressTypes.AddressTypeID = Convert.ToInt64(xAddressTypesCreate.GetDecimal(0))
        xAddressTypesCreate.Close()
        ' The Updated event fires after the row is written but before Commit, so a later
        ' failure can still roll this change back.
        OnxAddressTypesUpdated(New xAddressTypesEventArgs(rowxAddressTypes, StatementType.Insert))
        EndLevelXaddresstypes()
    End Sub

    Private Sub UpdateXaddresstypes()
        ' Performs concurrency checking
        Me.CheckOptimisticConcurrencyXaddresstypes()

        ' Calls the abstract AfterConfirm method for any processing after the record has been confirmed to exist (or not exist)
        AfterConfirmXaddresstypes()

        ' Create the update command
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xAddressTypes] SET [AddressTypeName]=@AddressTypeName, [AddressTypeShow]=@AddressTypeShow " & " WHERE [AddressTypeID] = @AddressTypeID", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeName", DbType.AnsiString, 50))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeShow", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))

        End If

        cmd.SetParameter(0, rowxAddressTypes("AddressTypeName"))
        cmd.SetParameter(1, rowxAddressTypes("AddressTypeShow"))
        cmd.SetParameter(2, rowxAddressTypes("AddressTypeID"))

        cmd.ExecuteStmt()

        OnxAddressTypesUpdated(New xAddressTypesEventArgs(rowxAddressTypes, StatementType.Update))
        EndLevelXaddresstypes()


    End Sub

    Private Sub Delete()
        ' Performs a DELETE statement on the current row acocrding to the Primary key
        ' xAddressTypesDataSet.xAddressTypesRow is cast against the current
        ' DataRow to gain access to the typed columns

        Me.Gx_mode = StatementType.Delete
        Me.CheckOptimisticConcurrencyXaddresstypes()

        ' Calls the abstract AfterConfirm method for any processing after the record has been confirmed to exist (or not exist)
        AfterConfirmXaddresstypes()


        ' Create the Delete command
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xAddressTypes]  WHERE [AddressTypeID] = @AddressTypeID", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then

            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
        End If

        ' Adding FOREIGN_CONSTRAINT goes with the ForeignKeyError check below, which turns a
        ' reference from xAddresses into a specific exception.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.FOREIGN_CONSTRAINT
        cmd.SetParameter(0, rowxAddressTypes("AddressTypeID"))

        cmd.ExecuteStmt()


        'Instançiate Check Delete Errors
        If cmd.ForeignKeyError Then
            ' This runs only when the DELETE reported a foreign key error. It throws
            ' xAddressesInvalidDeleteException if any xAddresses row still uses this type.
            CheckDeleteErrorsXaddresstypes()
        End If

        OnxAddressTypesUpdated(New xAddressTypesEventArgs(rowxAddressTypes, StatementType.Delete))

        rowxAddressTypes.Delete()
        'If the delete is sucessfull then continue doing the rest
        sMode12 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelXaddresstypes()
        Gx_mode = sMode12

    End Sub

    Private Sub CheckDeleteErrorsXaddresstypes()

        'Check if it there is any reference in any table
        'Concerning references in the same table if there is a delete in cascade there is no need to consider it and do the sentence.

        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [AddressID] FROM [xAddresses] WITH (NOLOCK) WHERE [AddressTypeID] = @AddressTypeID ", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))

        End If

        cmd.SetParameter(0, rowxAddressTypes("AddressTypeID"))

        Dim xAddressTypesSelect3 As IDataReader = cmd.FetchData()

        If cmd.HasMoreRows Then
            xAddressTypesSelect3.Close()
            Throw New xAddressesInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xAddresses"))
        End If
        xAddressTypesSelect3.Close()

    End Sub

    Private Sub EndLevelXaddresstypes()
        ' This resets the per-row modified flag after each insert, update or delete.
        IsModified = 0

    End Sub


    ' Start Of ScanCode

    ''' <summary>
    ''' Scans the record identified by the primary key.
    ''' </summary>
    Private Sub ScanByAddressTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[AddressTypeID] = @AddressTypeID"
        ' A negative maxRows means no limit. TOP is used when startRow is 0, and ROW_NUMBER
        ' paging otherwise. For example, startRow 5 and maxRows 5 gives DK_PAGENUM BETWEEN 6
        ' AND 10.
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' The three columns of m_SelectString12 are read by ordinal 0, 1 and 2 in
                ' ScanLoadXaddresstypes, so their order must not change.
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString12 & "  FROM [xAddressTypes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressTypeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString12 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[AddressTypeID] ) AS DK_PAGENUM  " & " FROM [xAddressTypes] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString12 & " FROM [xAddressTypes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressTypeID] "
        End If

        cmxAddressTypesSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmxAddressTypesSelect4.IDbCommand.Parameters.Count = 0 Then
            cmxAddressTypesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AddressTypeID", DbType.Int64))
        End If

        cmxAddressTypesSelect4.SetParameter(0, rowxAddressTypes("AddressTypeID"))

        ' Opens a Reader through it's own connection
        xAddressTypesSelect4 = cmxAddressTypesSelect4.FetchData()

        ' This reset lets ScanLoadXaddresstypes alone decide whether the first read found a
        ' row.
        RcdFound12 = 0

        ScanLoadXaddresstypes()
        LoadDataXaddresstypes(maxRows)
    End Sub

    ''' <summary>
    ''' Scanning starts
    ''' </summary>
    Private Sub ScanStartXaddresstypes(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString12 & "  FROM [xAddressTypes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressTypeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString12 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[AddressTypeID] ) AS DK_PAGENUM  " & " FROM [xAddressTypes] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString12 & " FROM [xAddressTypes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AddressTypeID] "
        End If
        cmxAddressTypesSelect4 = connDefault.GetCommand(scmdbuf, False)

        xAddressTypesSelect4 = cmxAddressTypesSelect4.FetchData()

        RcdFound12 = 0
        ScanLoadXaddresstypes()
        LoadDataXaddresstypes(maxRows)

    End Sub


    ''' <summary>
    ''' Scans the next record.
    ''' </summary>
    Private Sub ScanNextXaddresstypes()
        ' HasMoreRows is refreshed from Read so ScanLoadXaddresstypes sees the end of the
        ' reader and leaves RcdFound12 at 0.
        cmxAddressTypesSelect4.HasMoreRows = xAddressTypesSelect4.Read()
        RcdFound12 = 0
        ScanLoadXaddresstypes()

    End Sub

    ''' <summary>
    ''' Loads the scan data
    ''' </summary>
    Private Sub ScanLoadXaddresstypes()
        Gx_mode = StatementType.Select

        If cmxAddressTypesSelect4.HasMoreRows Then
            RcdFound12 = 1

            rowxAddressTypes("AddressTypeID") = dsDefault.Db.GetInt64(xAddressTypesSelect4, 0)
            rowxAddressTypes("AddressTypeName") = dsDefault.Db.GetString(xAddressTypesSelect4, 1)
            rowxAddressTypes("AddressTypeShow") = dsDefault.Db.GetBoolean(xAddressTypesSelect4, 2)

        End If


    End Sub


    ''' <summary>
    ''' Scan ends and resources are released
    ''' </summary>
    Private Sub ScanEndXaddresstypes()
        xAddressTypesSelect4.Close()
    End Sub

    ' End Of ScanCode


    ''' <summary>
    ''' Call the abstract AfterConfirm method for any processing after the record has been confirmed to exist (or not exist)
    ''' </summary>
    Private Sub AfterConfirmXaddresstypes()
        OnxAddressTypesUpdating(New xAddressTypesEventArgs(rowxAddressTypes, Gx_mode))
    End Sub

    ''' <summary>
    ''' Creates a new xAddressTypesRow instance.
    ''' </summary>
    Private Sub CreateNewRowXaddresstypes()
        rowxAddressTypes = xAddressTypesSet.xAddressTypes.NewxAddressTypesRow
    End Sub


    ''' <summary>
    ''' Scans and loads the XAddressTypesDataSet.
    ''' </summary>
    Private Sub LoadChildXaddresstypes(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' The scan writes into rowxAddressTypes, so a row must exist before
        ' ScanStartXaddresstypes runs.
        CreateNewRowXaddresstypes()

        ' Keep the EnforceConstraints property to restore it after loading.
        Dim _enforceConstraints As Boolean = xAddressTypesSet.EnforceConstraints

        'Indicates that data is being loaded into the data table.
        'The contents of a DataTable are not immediately updated as data is added, which prevents other views in the object model from being updated.
        xAddressTypesSet.xAddressTypes.BeginLoadData()

        ScanStartXaddresstypes(startRow, maxRows)


        ' Finishes the loading process, sending a completion notification to the DataTable. 
        xAddressTypesSet.xAddressTypes.EndLoadData()

        ' Restore the EnforceConstraints property.
        xAddressTypesSet.EnforceConstraints = _enforceConstraints

    End Sub

    Private Sub LoadDataXaddresstypes(ByVal maxRows As Integer)

        Dim nrecords As Integer = 0

        If RcdFound12 <> 0 Then
            ScanLoadXaddresstypes()
            ' The loop ends at the end of the reader or after maxRows rows. With maxRows -1,
            ' nrecords never equals it, so every row is loaded.
            Do While ((RcdFound12 <> 0) AndAlso (nrecords <> maxRows))

                nrecords += 1

                ' The filled row is added first, and then a fresh row is made for the next
                ' read. The last fresh row is never added to the table.
                LoadRowXaddresstypes()
                CreateNewRowXaddresstypes()
                ScanNextXaddresstypes()
            Loop
        End If
        If nrecords > 0 Then
            RcdFound12 = 1
        End If

        ScanEndXaddresstypes()

        If xAddressTypesSet.xAddressTypes.Count > 0 Then
            ' After a load, rowxAddressTypes points at the last row added to the table, not at
            ' the unused fresh row.
            rowxAddressTypes = xAddressTypesSet.xAddressTypes(xAddressTypesSet.xAddressTypes.Count - 1)
        End If
    End Sub

    Private Sub LoadByAddressTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Keep the EnforceConstraints property to restore it after loading.
        Dim _enforceConstraints As Boolean = xAddressTypesSet.EnforceConstraints

        'Indicates that data is being loaded into the data table.
        'The contents of a DataTable are not immediately updated as data is added, which prevents other views in the object model from being updated.
        xAddressTypesSet.xAddressTypes.BeginLoadData()

        ScanByAddressTypeID(startRow, maxRows)


        ' Finishes the loading process, sending a completion notification to the DataTable. 
        xAddressTypesSet.xAddressTypes.EndLoadData()

        ' Restore the EnforceConstraints property.
        xAddressTypesSet.EnforceConstraints = _enforceConstraints

        If xAddressTypesSet.xAddressTypes.Count > 0 Then
            rowxAddressTypes = xAddressTypesSet.xAddressTypes(xAddressTypesSet.xAddressTypes.Count - 1)
        End If

    End Sub

    Private Sub AddRowXaddresstypes()
        ' Add the current row to the xAddressTypesDataSet and
        ' update the current DataRow index
        xAddressTypesSet.xAddressTypes.AddxAddressTypesRow(rowxAddressTypes)
    End Sub

#End Region

#Region " xAddressTypesDataAdapter - Events Related Method "

    Private Sub OnxAddressTypesUpdated(ByVal e As xAddressTypesEventArgs)
        RaiseEvent xAddressTypesUpdated(Me, e)
    End Sub

    Private Sub OnxAddressTypesUpdating(ByVal e As xAddressTypesEventArgs)
        RaiseEvent xAddressTypesUpdating(Me, e)
    End Sub

    '// xAddressTypesEventArgs Class overload for the RowUpdated and RowUpdating events
    Public Class xAddressTypesEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As xAddressTypesDataSet.xAddressTypesRow

        ''' <summary>
        ''' The adapter keeps its own row reference, so setting Row in a handler does not change
        ''' which row is written.
        ''' </summary>
        Public Sub New(ByVal row As xAddressTypesDataSet.xAddressTypesRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub


        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As xAddressTypesDataSet.xAddressTypesRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As xAddressTypesDataSet.xAddressTypesRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    Public Delegate Sub xAddressTypesUpdateEventHandler(ByVal sender As Object, ByVal e As xAddressTypesEventArgs)

#End Region

#Region " xAddressTypesDataAdapter - Exception Classes "

    ' Exceptions for InDelete and CheckDeletes
    '===========================================================================
    ' <summary>
    ' Represents AddressTypesDataNotFoundException 
    ' by lack of primary key in the table
    ' </summary>
    ' ===========================================================================
    <Serializable()> _
    Public Class xAddressTypesNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            Call MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            Call MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            Call MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' The serialization constructor lets the exception cross serialization boundaries.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)

            Call MyBase.New(info, context)
        End Sub

    End Class

    '===========================================================================
    ' <summary>
    ' Represents DataLockedException for table xAddressTypes
    ' </summary>
    ' ===========================================================================
    <Serializable()> _
    Public Class xAddressTypesDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
            Call MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            Call MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            Call MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)
            Call MyBase.New(info, context)
        End Sub
    End Class

    '===========================================================================
    ' <summary>
    ' Represents DataChanged for table xAddressTypes
    ' </summary>
    ' ===========================================================================
    <Serializable()> _
    Public Class xAddressTypesDataChangedException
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


        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
    ' Exceptions for InDelete.
    '===========================================================================
    ' <summary>
    ' Represents xAddressesInvalidDeleteException
    ' Unable to delete from table xAddressTypes. There is a column in table xAddresses that has a foreign key reference to it.
    ' </summary>
    ' ===========================================================================
    <Serializable()> _
    Public Class xAddressesInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Public Sub New()
            Call MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            Call MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            Call MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
            ByVal context As System.Runtime.Serialization.StreamingContext)

            Call MyBase.New(info, context)
        End Sub
    End Class


#End Region

#Region " Cleanup Method "

    ''' <summary>
    ''' Cleans all local objects and resources
    ''' </summary>
    Protected Sub Cleanup()
        ' Every public method that calls InitializeMembers ends here, so the DataStore must be
        ' recreated before it is used again.
        dsDefault.Dispose()
    End Sub

#End Region

#Region " Initialize Method "

    ''' <summary>
    ''' Initializes common members
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound12 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__AddressTypeNameOriginal = New System.Object
        m__AddressTypeShowOriginal = New System.Object
        IsModified = 0
        m_WhereString = ""

        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            ' With no transaction set, or one that has ended, the adapter joins the one stored in
            ' the thread's named data slot. This is the same slot name that is passed to the
            ' DataStore.
            Me.Transaction = CType(Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If


    End Sub

#End Region

End Class
