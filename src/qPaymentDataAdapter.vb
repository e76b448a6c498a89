' Reads and writes rows of the qPayment SQL Server table through a typed qPaymentDataSet, exposing
' the work through IDataAdapter on top of a Deklarit DataStore. Each public entry point builds a
' fresh DataStore with InitializeMembers, opens a connection bound to the current transaction, and
' disposes the store in Cleanup. Loading runs through ScanStartQpayment or ScanByPaymentID, which
' build the SELECT text and open the shared reader; LoadDataQpayment then copies each reader row
' into rowqPayment and adds it to the table. Update walks the changed rows inside one connection
' transaction. For each row it re-reads the stored row under UPDLOCK unless Gx_mode is Insert,
' runs INSERT, UPDATE or DELETE, and raises qPaymentUpdating before the statement and
' qPaymentUpdated after it.
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports System.Globalization
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.Common

Public Class qPaymentDataAdapter
        Implements IDataAdapter
        Implements IqPaymentDataAdapter

    ''' <summary>
    ''' The typed dataset being filled or saved. Each Fill and Update entry point points it at the
    ''' caller's dataset, and the scan and load helpers reach the qPayment table through it.
    ''' </summary>
    Private qPaymentSet As qPaymentDataSet
    ''' <summary>
    ''' Handed to GetReadWriteConnection. When it is Nothing or its Connection is Nothing,
    ''' Initialize replaces it with the transaction stored in the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' The row currently being loaded or saved. Scans write reader columns into it, Update points
    ''' it at each changed row in turn, and the event args carry it to handlers.
    ''' </summary>
    Private rowqPayment As qPaymentDataSet.qPaymentRow
    ''' <summary>
    ''' Cached by GetFillParameters. Once its first element has a Value, Fill(qPaymentDataSet) loads
    ''' that single PaymentID instead of the whole table.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    ''' <summary>
    ''' Column list shared by every scan query. ScanLoadQpayment reads ordinals 0, 1 and 2, so the
    ''' order here must stay ID, description, active flag.
    ''' </summary>
    Private ReadOnly m_SelectString24 As String = "TM1.[PaymentID], TM1.[PaymentDescription], TM1.[PaymentIsActive]"

    'custom events
    Public Event qPaymentUpdated As qPaymentUpdateEventHandler
    Public Event qPaymentUpdating As qPaymentUpdateEventHandler

    'stmt flags
    Private RcdFound24 As Short
    ''' <summary>
    ''' RcdFound24 above is 1 when the last scan or key lookup found a row and 0 otherwise;
    ''' FillByPaymentID turns it into its Boolean result.
    ''' </summary>
    Private IsModified As Short
    ''' <summary>
    ''' Holds the last COUNT(*) result from GetInternalRecordCount. Initialize resets it to 0.
    ''' </summary>
    Private recordCount As Integer

    'statement member varialbles
    Private scmdbuf As String
    ''' <summary>
    ''' Filter appended to the scan query. It is empty for a full-table scan and a PaymentID
    ''' equality for a keyed scan.
    ''' </summary>
    Private m_WhereString As String

    'BC helper variables
    Private _Gxremove As Boolean

    'original db values for concurrency check
    
    'Level qPayment
    Private m__PaymentDescriptionOriginal As Object
    ''' <summary>
    ''' Together with the description field above, this holds the values the row had before editing.
    ''' ReadRowQpayment captures them and CheckOptimisticConcurrencyQpayment compares them with the
    ''' database. Initialize sets both to fresh Objects, which equal no column value.
    ''' </summary>
    Private m__PaymentIsActiveOriginal As Object


    ''' <summary>
    ''' Builds a new empty dataset, resets per-call state, and creates a SQL Server 2005 DataStore
    ''' from the configured connection string and the thread slot name. Cleanup disposes this store,
    ''' so every public method calls this before any database work.
    ''' </summary>
    Private Sub InitializeMembers()
        qPaymentSet = New qPaymentDataSet()
        ' Runs before the DataStore is built. It resolves Transaction from the thread slot when
        ' needed, and GetReadWriteConnection later consumes that transaction.
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Gets or sets the <see cref="System.Data.IDbTransaction"></see> object to use in the transaction.
    ''' </summary>
    ''' <value>A <see cref="System.Data.IDbTransaction"></see> object.</value>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property


    ''' <summary>
    ''' The MissingMappingAction property is always <see cref="System.Data.MissingMappingAction.Passthrough"></see>. Any value set
    ''' is ignored.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The MissingSchemaAction property is always <see cref="System.Data.MissingSchemaAction.Ignore"></see>. Any value set
    ''' is ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' The TableMappings property always returns an empty <see cref="System.Data.Common.DataTableMappingCollection"></see>. Any value set
    ''' is ignored.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new collection is built on every read, so mappings added to it are not kept
            ' between calls.
            Dim result As New DataTableMappingCollection
            Return result
        End Get
    End Property


    ''' <summary>
    ''' <strong>NOT SUPPORTED.</strong>
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="schemaType"></param>
    ''' <returns></returns>
    ''' <remarks>FillSchema always returns an empty schema, but should not throw an exception. This ensures
    ''' maximum compatibility with the basic <see cref="System.Data.IDataAdapter"></see> implementation.</remarks>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' return the collection of tables the data set already holds.
        Dim result(dataSet.Tables.Count - 1) As DataTable
        ' For a dataset with no tables, the array is declared with upper bound -1, which gives it
        ' zero length, and the copy does nothing.
        dataSet.Tables.CopyTo(result, 0)
        Return result
    End Function

    ''' <summary>
    ''' Alias for Fill(DataSet DataSet, long paymentID).
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="dataRecord"></param>
    ''' <returns></returns>
    Public Overridable Function Fill(ByVal dataSet As qPaymentDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        ' The PaymentID column value goes through CLng, so a record holding 7 loads payment 7; a
        ' DBNull value makes CLng throw.
        Return Fill(dataSet, CLng(dataRecord("PaymentID")))
    End Function

    ''' <summary>
    ''' Alias for Fill(DataSet DataSet, long paymentID).
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="dataRecord"></param>
    ''' <returns></returns>
    Public Overridable Function Fill(ByVal dataSet As qPaymentDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("PaymentID")))
    End Function

    ''' <summary>
    ''' Loads a <see cref="qPaymentDataSet"></see> with the data specified in the <param>paymentID</param>
    ''' argument.
    ''' </summary>
    ''' <param name="dataSet">A qPaymentDataSet to be filled with data.</param>
    ''' <param name="paymentID">The primary key value of the Payment to be loaded.</param>
    ''' <returns>The number of rows in <param>dataSet</param>.</returns>
    ''' <exception cref="qPaymentNotFoundException">No rows were found for the primary key <param>paymentID</param>.</exception>
    Public Overridable Function Fill(ByVal dataSet As qPaymentDataSet, ByVal paymentID As Long) As Integer Implements IqPaymentDataAdapter.Fill
        ' FillByPaymentID reports through RcdFound24 whether the keyed scan found the row. A miss
        ' becomes qPaymentNotFoundException, with a message built from the "inex" format and the
        ' localized table name.
        If (Not FillByPaymentID(dataSet, paymentID)) Then
            Throw New qPaymentNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("qPayment")}))

        End If
        Return 0
    End Function

    ''' <summary>
    ''' Loads a <see cref="qPaymentDataSet"></see>
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <returns></returns>
    Public Overridable Function Fill(ByVal dataSet As qPaymentDataSet) As Integer Implements IqPaymentDataAdapter.Fill
        If (Not (Me.fillDataParameters) Is Nothing) AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            ' Once the parameter from GetFillParameters has a Value, this Fill loads only the payment whose
            ' PaymentID is the first parameter's value, and it throws qPaymentNotFoundException if
            ' that payment is absent.
            Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString()))
        Else
            ' Loads the whole table. A startRow of 0 and a maxRows of -1 choose the unpaged SELECT
            ' in ScanStartQpayment and let LoadDataQpayment read until the reader is exhausted.
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Must follow InitializeMembers, which replaced qPaymentSet with a new empty
                ' dataset.
                qPaymentSet = dataSet
                LoadChildQpayment(0, -1)

                ' Marks the loaded rows Unchanged, so a later Update does not treat them as
                ' inserts.
                dataSet.AcceptChanges()
            Finally
                ' Runs even when the load throws, and disposes the DataStore that
                ' InitializeMembers created.
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Loads one payment by key into dataSet and returns whether it exists. The unattached row made
    ''' here carries PaymentID to ScanByPaymentID as the query parameter. If a row is found, the
    ''' reader overwrites its columns and the row is added to the table.
    ''' </summary>
    Public Overridable Function FillByPaymentID(ByVal dataSet As qPaymentDataSet, ByVal paymentID As Long) As Boolean Implements IqPaymentDataAdapter.FillByPaymentID
        InitializeMembers()
        qPaymentSet = dataSet
        rowqPayment = qPaymentSet.qPayment.NewqPaymentRow
        rowqPayment.PaymentID = paymentID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' A maxRows of -1 takes the unpaged SELECT branch in ScanByPaymentID.
            LoadByPaymentID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound24 is read after Cleanup. The scan set it, and LoadDataQpayment sets it to 1
        ' when at least one row was added.
        If (RcdFound24 = 0) Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Fill a DataSet with data from the database.
    ''' </summary>
    ''' <param name="dataSet">The dataset to which the data needs to be loaded.</param>
    ''' <returns>The number of rows loaded.</returns>
    ''' <remarks>The dataset needs to implement a method named qPayment that 
    ''' will return the qPayment table.</remarks>
    ''' <example></example>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IqPaymentDataAdapter.Fill
        ' A typed dataset is filled directly. Any other DataSet is filled through a temporary
        ' qPaymentDataSet whose contents are then merged into it.
        qPaymentSet = TryCast(dataSet, qPaymentDataSet)
        If (Not (qPaymentSet) Is Nothing) Then
            Return Fill(qPaymentSet)
        End If
        qPaymentSet = New qPaymentDataSet
        Fill(qPaymentSet)
        dataSet.Merge(qPaymentSet)
        Return 0
    End Function

    ''' <summary>
    ''' Loads a <see cref="qPaymentDataSet"></see>, within a specified range.
    ''' </summary>
    ''' <param name="DataSet">A qPaymentDataSet to be filled with data.</param>
    ''' <param name="startRow">The zero-based record number to start with.</param>
    ''' <param name="maxRows">The maximum number of records to retrieve.</param>
    ''' <returns>The number of rows in <param>dataset</param>.</returns>
    Public Overridable Function FillPage(ByVal dataSet As qPaymentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqPaymentDataAdapter.FillPage
        ' startRow is zero-based. For example, startRow 20 with maxRows 10 asks for rows numbered
        ' 21 through 30 in PaymentID order, while startRow 0 uses TOP instead. A negative maxRows
        ' loads every row.
        InitializeMembers()
        qPaymentSet = dataSet
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadChildQpayment(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the number of Payments in the database.
    ''' </summary>
    ''' <returns>Number of records</returns>
    Public Overridable Function GetRecordCount() As Integer Implements IqPaymentDataAdapter.GetRecordCount
        Try
            InitializeMembers()

            ' The count is returned from inside the Try, so Cleanup still runs after the query.
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of Payments in the database.
    ''' This commands ignores the row-access security.
    ''' </summary>
    ''' <returns>Number of records.</returns>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Counts the whole table under NOLOCK, so the total can include rows that other
        ' transactions have not yet committed.
        Me.cmqPaymentSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qPayment] WITH (NOLOCK) ", False)
        Me.qPaymentSelect1 = cmqPaymentSelect1.FetchData
        ' A NULL first column yields 0 instead of an exception.
        If (qPaymentSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = qPaymentSelect1.GetInt32(0)
        End If
        qPaymentSelect1.Close()
        Return (recordCount)
    End Function

    ''' <summary>
    ''' Gets data parameters to be used in the <see cref="Fill"></see> method.
    ''' </summary>
    ''' <returns>An <see cref="System.Data.IDataParameter"></see> array with the parameters
    ''' found in the Fill statement.</returns>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter array is built once and then reused. Because callers set the Value on this
        ' same instance, Fill(qPaymentDataSet) can see that Value and switch to a single-key load.
        If (fillDataParameters Is Nothing) Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim dbParameter0 As DbParameter = factory.CreateParameter()
            dbParameter0.ParameterName = "PaymentID"
            ' Int64 matches the Long that Fill parses from the parameter value.
            dbParameter0.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {dbParameter0}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Saves all changes made to the dataset.
    ''' </summary>
    ''' <param name="dataset">The dataset that contains the changes to be saved.</param>
    ''' <returns>The number of affected rows.</returns>
    ''' <exceptions>
    ''' <exception cref="qPaymentDataChangedException">The row to be updated was already changed.</exception>
    ''' <exception cref="qPaymentDataLockedException">The row to be updated was locked.</exception>
    ''' <exception cref="qQuoteInvalidDeleteException">Cannot delete a parent row as long as there are related child rows.</exception>
    ''' </exceptions>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IqPaymentDataAdapter.Update
        InitializeMembers()
        qPaymentSet = dataSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' A Nothing dataset reaches the Else branch, which disposes the store and throws
        ' ArgumentException with the "nulldset" message.
        If (Not (qPaymentSet) Is Nothing) Then
            Try

                ' Every statement in this call shares the transaction begun here. Any exception in
                ' the loop rolls back every row already written in this call.
                connDefault.BeginTransaction()
                Dim rowCursor As qPaymentDataSet.qPaymentRow
                For Each rowCursor In qPaymentSet.qPayment

                    rowqPayment = rowCursor
                    ' Unchanged rows are skipped. Only rows that the helper reports as changed are
                    ' read and written.
                    If (Deklarit.Data.Helpers.IsRowChanged(rowqPayment)) Then

                        ' Must run first. It sets Gx_mode, captures the original values for the
                        ' concurrency check and, for deleted rows, swaps rowqPayment for a clone
                        ' so the row's fields can still be read.
                        ReadRowQpayment()

                        ' Added rows are inserted, rows that ReadRowQpayment flagged as Deleted
                        ' take the delete path, and any other changed row is updated.
                        If (rowqPayment.RowState = DataRowState.Added) Then
                            InsertQpayment()
                        ElseIf (_Gxremove) Then
                            Delete()
                        Else
                            UpdateQpayment()
                        End If
                    End If
                Next

                ' Changes are accepted on the dataset after the commit, so the rows are marked
                ' unchanged only when every row and the commit succeeded.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As System.Exception
                ' The rollback also undoes earlier rows of this call. The dataset keeps its
                ' pending changes because AcceptChanges was never reached.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return 0
    End Function

    Private Sub LoadRowQpayment()
        AddRowQpayment()
    End Sub


    ''' <summary>
    ''' Prepares rowqPayment for saving. For rows that already existed, the Original version
    ''' supplies the values the database should still hold. For Added rows the current values are
    ''' stored instead; the concurrency check returns early when Gx_mode is Insert.
    ''' </summary>
    Private Sub ReadRowQpayment()

        Gx_mode = Mode.FromRowState(rowqPayment.RowState)

        If (rowqPayment.RowState <> DataRowState.Added) Then
                           
    m__PaymentDescriptionOriginal = rowqPayment("PaymentDescription", DataRowVersion.Original)
    m__PaymentIsActiveOriginal = rowqPayment("PaymentIsActive", DataRowVersion.Original)

        Else
                   
    m__PaymentDescriptionOriginal = rowqPayment("PaymentDescription")
    m__PaymentIsActiveOriginal = rowqPayment("PaymentIsActive")
   
        End If
        ' ADO.NET cannot read the current values of a Deleted row. Later steps therefore work on
        ' the row returned by CloneOriginalDataRow.
        _Gxremove = (rowqPayment.RowState = DataRowState.Deleted)
        If (_Gxremove) Then
            rowqPayment = DataSetUtil.CloneOriginalDataRow(rowqPayment)
        End If
    End Sub

    ''' <summary>
    ''' Reads one row by PaymentID into rowqPayment under NOLOCK and sets RcdFound24 to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmqPaymentSelect2 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [PaymentID], [PaymentDescription], [PaymentIsActive] FROM [qPayment] WITH (NOLOCK) WHERE [PaymentID] = @PaymentID ", False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them does not get duplicates.
        If cmqPaymentSelect2.IDbCommand.Parameters.Count = 0 Then
            cmqPaymentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If

        cmqPaymentSelect2.SetParameter(0, rowqPayment("PaymentID"))
        Dim qPaymentSelect2 As IDataReader = cmqPaymentSelect2.FetchData()
        If cmqPaymentSelect2.HasMoreRows Then
            RcdFound24 = 1
            ' Reader ordinals follow the SELECT list: 0 is the ID, 1 the description and 2 the
            ' active flag.
            rowqPayment("PaymentID") = dsDefault.Db.GetInt64(qPaymentSelect2, 0)
            rowqPayment("PaymentDescription") = dsDefault.Db.GetString(qPaymentSelect2, 1)
            rowqPayment("PaymentIsActive") = dsDefault.Db.GetBoolean(qPaymentSelect2, 2)

            sMode24 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode24 ' restore mode
        Else
            RcdFound24 = 0
        End If
        qPaymentSelect2.Close()
    End Sub
    ''' <summary>
    ''' Re-reads the stored row under UPDLOCK, so it stays locked until the transaction ends, then
    ''' compares it with the captured originals. A lock reported by the command throws
    ''' qPaymentDataLockedException. A missing row or any differing value throws
    ''' qPaymentDataChangedException.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyQpayment()

        ' new rows need no concurrency check
        If (Gx_mode = StatementType.Insert) Then
            Exit Sub
        End If

        Dim cmqPaymentSelect3 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [PaymentID], [PaymentDescription], [PaymentIsActive] FROM [qPayment] WITH (UPDLOCK) WHERE [PaymentID] = @PaymentID ", False)
        If cmqPaymentSelect3.IDbCommand.Parameters.Count = 0 Then
            cmqPaymentSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If

        cmqPaymentSelect3.SetParameter(0, rowqPayment("PaymentID"))
        Dim qPaymentSelect3 As IDataReader = cmqPaymentSelect3.FetchData()
        If cmqPaymentSelect3.Locked Then
            qPaymentSelect3.Close()
            Throw New qPaymentDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), New Object() {resourceManagerTables.GetString("qPayment")}))
        End If
        ' The conditions are chained with OrElse, so a missing row is caught before any column is
        ' read. For example, an original description of "Cash" against a stored "Card" fails the
        ' string comparison.
        If Not cmqPaymentSelect3.HasMoreRows OrElse Not StringUtil.ObjectStringEquals(m__PaymentDescriptionOriginal, dsDefault.Db.GetString(qPaymentSelect3, 1)) OrElse Not m__PaymentIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(qPaymentSelect3, 2)) Then
            qPaymentSelect3.Close()
            Throw New qPaymentDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), New Object() {resourceManagerTables.GetString("qPayment")}))
        End If
        qPaymentSelect3.Close()
    End Sub
    ''' <summary>
    ''' The concurrency check returns at once when Gx_mode is Insert. The INSERT and SELECT
    ''' SCOPE_IDENTITY() run as one batch, so the new identity comes back through the same reader.
    ''' </summary>
    Private Sub InsertQpayment()
        CheckOptimisticConcurrencyQpayment()
        AfterConfirmQpayment()

        ' Insert record
        Dim cmqPaymentInsert1 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [qPayment] ([PaymentDescription], [PaymentIsActive]) " & _
                "VALUES (@PaymentDescription, @PaymentIsActive); SELECT SCOPE_IDENTITY()", False)
        If cmqPaymentInsert1.IDbCommand.Parameters.Count = 0 Then
            cmqPaymentInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentDescription", DbType.AnsiString, 250))
            cmqPaymentInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentIsActive", DbType.Boolean))
        End If
        cmqPaymentInsert1.ErrorMask = cmqPaymentInsert1.ErrorMask Or Deklarit.Data.ErrorMask.AcceptDuplicateError
        cmqPaymentInsert1.SetParameter(0, rowqPayment("PaymentDescription"))
        cmqPaymentInsert1.SetParameter(1, rowqPayment("PaymentIsActive"))
        Dim qPaymentInsert1 As IDataReader = cmqPaymentInsert1.FetchData
        ' SCOPE_IDENTITY returns a numeric value, so it is read as Decimal and converted to Long.
        ' It is then written back to the row, so the Updated event and the dataset both see the
        ' key the database assigned.
        rowqPayment.PaymentID = Convert.ToInt64(qPaymentInsert1.GetDecimal(0))
        qPaymentInsert1.Close()

        OnqPaymentUpdated(New qPaymentEventArgs(rowqPayment, StatementType.Insert))

        EndLevelQpayment()
    End Sub

    ''' <summary>
    ''' The WHERE clause matches PaymentID only; the earlier check under UPDLOCK is what stops this
    ''' from overwriting a concurrent change.
    ''' </summary>
    Private Sub UpdateQpayment()
        CheckOptimisticConcurrencyQpayment()
        AfterConfirmQpayment()

        ' Update record
        Dim cmqPaymentUpdate5 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [qPayment] SET [PaymentDescription]=@PaymentDescription, [PaymentIsActive]=@PaymentIsActive  WHERE [PaymentID] = @PaymentID", False)
        If cmqPaymentUpdate5.IDbCommand.Parameters.Count = 0 Then
                    cmqPaymentUpdate5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentDescription", DbType.AnsiString, 250))
                    cmqPaymentUpdate5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentIsActive", DbType.Boolean))
                    cmqPaymentUpdate5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If

        cmqPaymentUpdate5.SetParameter(0, rowqPayment("PaymentDescription"))
        cmqPaymentUpdate5.SetParameter(1, rowqPayment("PaymentIsActive"))
        cmqPaymentUpdate5.SetParameter(2, rowqPayment("PaymentID"))

        cmqPaymentUpdate5.ExecuteStmt()
        OnqPaymentUpdated(New qPaymentEventArgs(rowqPayment, StatementType.Update))

        EndLevelQpayment()
    End Sub

    Private Sub Delete()
        ' Gx_mode is set to Delete so that the concurrency check and the Updating event both see
        ' the delete.
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyQpayment()

        AfterConfirmQpayment()

        Dim cmqPaymentDelete4 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [qPayment]  WHERE [PaymentID] = @PaymentID", False)

        If cmqPaymentDelete4.IDbCommand.Parameters.Count = 0 Then
                    cmqPaymentDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If

        cmqPaymentDelete4.ErrorMask = cmqPaymentDelete4.ErrorMask Or Deklarit.Data.ErrorMask.AcceptForeignKeyError
        cmqPaymentDelete4.SetParameter(0, rowqPayment("PaymentID"))

        cmqPaymentDelete4.ExecuteStmt()

        ' After execution the command's ForeignKeyError is checked. When it is set,
        ' CheckDeleteErrorsQpayment looks for a referencing qQuote row.
        If cmqPaymentDelete4.ForeignKeyError Then
            CheckDeleteErrorsQpayment()
        End If


        OnqPaymentUpdated(New qPaymentEventArgs(rowqPayment, StatementType.Delete))

        ' Acts on the row held in rowqPayment, which for deletes is the clone made in
        ' ReadRowQpayment.
        rowqPayment.Delete()

        sMode24 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelQpayment()
        Gx_mode = sMode24 ' restore mode
    End Sub


   ''' <summary>
   ''' Looks for any qQuote row that still points at this PaymentID. If one exists, it throws
   ''' qQuoteInvalidDeleteException, which Update's Catch turns into a rollback.
   ''' </summary>
   Private Sub CheckDeleteErrorsQpayment()

        Dim cmqPaymentSelect9 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [QuoteID] FROM [qQuote] WITH (NOLOCK) WHERE [PaymentID] = @PaymentID ", False)
        If cmqPaymentSelect9.IDbCommand.Parameters.Count = 0 Then
                    cmqPaymentSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If

        cmqPaymentSelect9.SetParameter(0, rowqPayment("PaymentID"))
        Dim qPaymentSelect9 As IDataReader = cmqPaymentSelect9.FetchData
        If (cmqPaymentSelect9.HasMoreRows) Then
            qPaymentSelect9.Close()
                        Throw New qQuoteInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object() {"qQuote"}))
                    
        End If
        qPaymentSelect9.Close()

    End Sub

    ''' <summary>
    ''' Resets the modified flag after each saved row.
    ''' </summary>
    Private Sub EndLevelQpayment()
        Me.IsModified = 0
    End Sub

    ''' <summary>
    ''' Opens the shared reader cmqPaymentSelect4, filtered to rowqPayment's PaymentID, and hands it
    ''' to LoadDataQpayment. Paging works the same way as in ScanStartQpayment.
    ''' </summary>
    Private Sub ScanByPaymentID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PaymentID] = @PaymentID"

        ' skips rows if a fill page is required
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString24 & "  FROM [qPayment] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PaymentID]"
            Else
                ' For example, startRow 20 with maxRows 10 gives BETWEEN 21 AND 30 on ROW_NUMBER
                ' ordered by PaymentID.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString24 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PaymentID] ) AS DK_PAGENUM   FROM [qPayment] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            ' A negative maxRows means no limit, so the plain ordered SELECT is used.
            scmdbuf = "SELECT " & m_SelectString24 & " FROM [qPayment] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PaymentID] "
        End If

        Me.cmqPaymentSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmqPaymentSelect4.IDbCommand.Parameters.Count = 0 Then
            cmqPaymentSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If

        cmqPaymentSelect4.SetParameter(0, rowqPayment("PaymentID"))
        Me.qPaymentSelect4 = cmqPaymentSelect4.FetchData()
        ' Cleared so that only a positioned reader, detected by ScanLoadQpayment, marks a hit.
        RcdFound24 = 0
        ScanLoadQpayment()
        LoadDataQpayment(maxRows)
    End Sub

    ''' <summary>
    ''' Same as ScanByPaymentID but with no filter; Fill and FillPage use it through
    ''' LoadChildQpayment.
    ''' </summary>
    Private Sub ScanStartQpayment(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""

        ' skips rows if a fill page is required
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' For example, startRow 0 with maxRows 10 gives SELECT TOP 10. A maxRows of 0
                ' gives TOP 0, and LoadDataQpayment's loop also stops at zero rows.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString24 & "  FROM [qPayment] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PaymentID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString24 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PaymentID] ) AS DK_PAGENUM   FROM [qPayment] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString24 & " FROM [qPayment] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PaymentID] "
        End If

        Me.cmqPaymentSelect4 = connDefault.GetCommand(scmdbuf, False)
        Me.qPaymentSelect4 = cmqPaymentSelect4.FetchData()
        RcdFound24 = 0
        ScanLoadQpayment()
        LoadDataQpayment(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and stores Read's result in HasMoreRows, which ScanLoadQpayment uses to
    ''' decide whether a row was found.
    ''' </summary>
    Private Sub ScanNextQpayment()
        cmqPaymentSelect4.HasMoreRows = qPaymentSelect4.Read()
        RcdFound24 = 0
        ScanLoadQpayment()

    End Sub
 
    ''' <summary>
    ''' When the reader is positioned on a row, copies it into rowqPayment and sets RcdFound24 to 1.
    ''' Otherwise it leaves the flag as the caller set it.
    ''' </summary>
    Private Sub ScanLoadQpayment()
        Gx_mode = StatementType.Select
        If (cmqPaymentSelect4.HasMoreRows) Then
            RcdFound24 = 1
            rowqPayment("PaymentID") = dsDefault.Db.GetInt64(qPaymentSelect4, 0)
            rowqPayment("PaymentDescription") = dsDefault.Db.GetString(qPaymentSelect4, 1)
            rowqPayment("PaymentIsActive") = dsDefault.Db.GetBoolean(qPaymentSelect4, 2)

        End If
    End Sub

    Private Sub ScanEndQpayment()
        qPaymentSelect4.Close()
    End Sub


    ''' <summary>
    ''' Raises qPaymentUpdating before each write, with the current Gx_mode as the statement type.
    ''' An exception from a handler propagates out of Update and triggers the rollback.
    ''' </summary>
    Private Sub AfterConfirmQpayment()

        OnqPaymentUpdating(New qPaymentEventArgs(rowqPayment, Gx_mode))
           

    End Sub


    ''' <summary>
    ''' Each loaded row needs a fresh unattached row, because AddRowQpayment has attached the
    ''' previous one to the table.
    ''' </summary>
    Private Sub CreateNewRowQpayment()
        rowqPayment = qPaymentSet.qPayment.NewqPaymentRow
    End Sub

    ''' <summary>
    ''' Loads a page, or all rows, into the table. BeginLoadData suspends notifications, index
    ''' maintenance and constraints during the scan, and the dataset's EnforceConstraints setting is
    ''' saved and restored around it.
    ''' </summary>
    Private Sub LoadChildQpayment(ByVal startRow As Integer, ByVal maxRows As Integer)
    
        CreateNewRowQpayment()

        Dim bEnforceConstraints As Boolean = qPaymentSet.EnforceConstraints

        qPaymentSet.qPayment.BeginLoadData()
        ScanStartQpayment(startRow, maxRows)
        qPaymentSet.qPayment.EndLoadData()
        qPaymentSet.EnforceConstraints = bEnforceConstraints
    End Sub
    
    ''' <summary>
    ''' Each pass adds the current row, prepares a new one and reads the next, until the reader runs
    ''' out or rowCount reaches maxRows. A negative maxRows never equals rowCount, so every row is
    ''' read. With maxRows 3 over 5 stored rows, three rows are added.
    ''' </summary>
    Private Sub LoadDataQpayment(ByVal maxRows As Integer)
        Dim rowCount As Integer = 0
        If (RcdFound24 <> 0) Then
            ScanLoadQpayment()
            While (RcdFound24 <> 0 AndAlso rowCount <> maxRows)
                rowCount = rowCount + 1
                LoadRowQpayment()
                CreateNewRowQpayment()
                ScanNextQpayment()
            End While
        End If
        If (rowCount > 0) Then
            RcdFound24 = 1
        End If
        ' Closes the shared reader whether or not any rows were loaded.
        ScanEndQpayment()
        If qPaymentSet.qPayment.Count > 0 Then
            ' After the loop, rowqPayment is an unattached spare row; pointing it at the last
            ' table row leaves it on real data.
            rowqPayment = qPaymentSet.qPayment(qPaymentSet.qPayment.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Keyed counterpart of LoadChildQpayment. It wraps ScanByPaymentID in BeginLoadData and
    ''' EndLoadData and restores EnforceConstraints afterwards.
    ''' </summary>
    Private Sub LoadByPaymentID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim bEnforceConstraints As Boolean = qPaymentSet.EnforceConstraints

        qPaymentSet.qPayment.BeginLoadData()
        ScanByPaymentID(startRow, maxRows)
        qPaymentSet.qPayment.EndLoadData()
        qPaymentSet.EnforceConstraints = bEnforceConstraints

        If qPaymentSet.qPayment.Count > 0 Then
            rowqPayment = qPaymentSet.qPayment(qPaymentSet.qPayment.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Attaches the row that ScanLoadQpayment filled to the table.
    ''' </summary>
    Private Sub AddRowQpayment()
        qPaymentSet.qPayment.AddqPaymentRow(rowqPayment)
    End Sub

    Private Sub OnqPaymentUpdated(ByVal e As qPaymentEventArgs)
        RaiseEvent qPaymentUpdated(Me, e)
    End Sub

    Private Sub OnqPaymentUpdating(ByVal e As qPaymentEventArgs)
        RaiseEvent qPaymentUpdating(Me, e)
    End Sub


	

	''' <summary>
	''' Carries the affected row and the statement type to qPaymentUpdating and qPaymentUpdated
	''' handlers. For inserts, the row already holds the identity value when Updated fires.
	''' </summary>
	Public Class qPaymentEventArgs
			Inherits EventArgs

		Private m_statementType As StatementType
		Private m_dataRow As qPaymentDataSet.qPaymentRow

		Public Sub New(ByVal row As qPaymentDataSet.qPaymentRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As qPaymentDataSet.qPaymentRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As qPaymentDataSet.qPaymentRow)
				m_dataRow = value
			End Set
		End Property

	End Class

	''' <summary>
	''' Thrown by Fill(dataSet, paymentID) when no row matches the key.
	''' </summary>
	<Serializable()> Public Class qPaymentNotFoundException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown by the concurrency check when the command reports the row as locked.
	''' </summary>
	<Serializable()> Public Class qPaymentDataLockedException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown by the concurrency check when the stored row is missing or differs from the captured
	''' originals.
	''' </summary>
	<Serializable()> Public Class qPaymentDataChangedException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when a delete hits a foreign-key error and a qQuote row still references the payment.
	''' </summary>
	<Serializable()> Public Class qQuoteInvalidDeleteException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
	End Class
	

	''' <summary>
	''' Signature shared by the qPaymentUpdating and qPaymentUpdated events.
	''' </summary>
	Public delegate Sub qPaymentUpdateEventHandler(sender as Object, e as qPaymentEventArgs)
	
	Private dsDefault As Deklarit.Data.DataStore
    ''' <summary>
    ''' Disposes the DataStore. InitializeMembers creates a new one on each call, so every entry
    ''' point pairs the two calls.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmqPaymentSelect1 As Deklarit.Data.ReadWriteCommand
    Private qPaymentSelect1 As IDataReader
    Private cmqPaymentSelect4 As Deklarit.Data.ReadWriteCommand
    Private qPaymentSelect4 As IDataReader
    Private Gx_mode As StatementType
    Private sMode24 As StatementType
    ''' <summary>
    ''' Resets per-call state and loads the resource managers that supply exception message formats
    ''' and the localized table name.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound24 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False 
        ' Fresh Objects compare unequal to any column value until ReadRowQpayment replaces them.
        m__PaymentDescriptionOriginal = New Object()
        m__PaymentIsActiveOriginal = New Object()
        IsModified = 0
        m_WhereString = ""

        ' When no transaction was set explicitly, or the one held has ended, the one stored in
        ' the thread's named data slot is used.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
