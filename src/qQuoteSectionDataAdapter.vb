' Loads and saves rows of the qQuoteSection SQL Server table through a typed qQuoteSectionDataSet,
' using Deklarit's DataStore and ReadWriteCommand. Each public method that reaches the database
' first calls InitializeMembers, which builds a fresh DataStore and picks up a transaction, and it
' ends by calling Cleanup, which disposes that store. Reads run a SELECT whose shape depends on
' startRow and maxRows. A scan loop then copies each reader row into rowqQuoteSection and adds it
' to the table. Update walks the table inside one transaction, checks each changed row against the
' database under an update lock, raises qQuoteSectionUpdating before each write and
' qQuoteSectionUpdated after it, and rolls every write back on any exception.
Option Strict On
Option Explicit On 
Imports System.Text
Imports System.Globalization
Imports System.Resources
Imports System.Reflection
Imports System.Data.Common
Imports Deklarit.Configuration
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data

Public Class qQuoteSectionDataAdapter
    Implements System.Data.IDataAdapter, IqQuoteSectionDataAdapter

#Region "Declarations"

    ''' <summary>
    ''' The set being read into or written from, reassigned by every Fill, FillPage and Update call;
    ''' the scan and update helpers all work on this field rather than on a parameter.
    ''' </summary>
    Private qQuoteSectionSet As qQuoteSectionDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' The row currently being worked on. Scans write reader values into it before it is added to
    ''' the table, and Update points it at each changed row in turn, so every helper that builds
    ''' parameters reads from it.
    ''' </summary>
    Private rowqQuoteSection As qQuoteSectionDataSet.qQuoteSectionRow
    ''' <summary>
    ''' Built once by GetFillParameters and returned by reference, so a caller can set element 0's
    ''' Value and have the parameterless typed Fill load only that key.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column order here fixes the reader indexes 0 to 3 that ScanLoadQquotesection reads: ID,
    ''' code, description, subtotal.
    ''' </summary>
    Private ReadOnly m_SelectString52 As String = "TM1.[QuoteSectionID], TM1.[QuoteSectionCode], TM1.[QuoteSectionDesc], TM1.[QuoteSectionSubTotal]"
    ''' <summary>
    ''' 1 when the last scan or key read produced a row, 0 otherwise; FillByQuoteSectionID turns it
    ''' into its Boolean result, and LoadDataQquotesection uses it as the loop condition.
    ''' </summary>
    Private RcdFound52 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmqQuoteSectionSelect1 As ReadWriteCommand
    ''' <summary>
    ''' Reader for the open scan cursor, shared across ScanStart/ScanBy, ScanNext, ScanLoad and
    ''' ScanEnd, which must run in that order.
    ''' </summary>
    Private qQuoteSectionSelect1 As IDataReader
    Private cmqQuoteSectionSelect4 As ReadWriteCommand
    Private qQuoteSectionSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind for the current row; the concurrency check skips Insert, and it is passed to
    ''' qQuoteSectionUpdating handlers.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode52 As StatementType
    ''' <summary>
    ''' Values the row held when loaded, captured by ReadRowQquotesection and compared against the
    ''' database by CheckOptimisticConcurrencyQquotesection.
    ''' </summary>
    Private m__QuoteSectionCodeOriginal As Object
    Private m__QuoteSectionDescOriginal As Object
    Private m__QuoteSectionSubTotalOriginal As Object
#End Region

#Region "Class Constructor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Initialization"

    ''' <summary>
    ''' Initialize runs before the DataStore is built because it may pull the transaction from the
    ''' thread slot, and that transaction is what GetReadWriteConnection receives afterwards. A new
    ''' DataStore is made on every call, and Cleanup disposes it.
    ''' </summary>
    Private Sub InitializeMembers()
        qQuoteSectionSet = New qQuoteSectionDataSet()
        Me.Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

#End Region

#Region "Transaction"

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
        End Set
    End Property

#End Region

#Region "IDataAdapter Implementation"

    ''' <summary>
    ''' The setter discards its value, so the getter always reports Passthrough.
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
    ''' A new empty collection comes back on every get, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New Global.System.Data.Common.DataTableMappingCollection()

            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' No schema is read from the database and schemaType is ignored; the set's existing tables are
    ''' copied into an array of the same length and returned.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)

        Return tables

    End Function

    ''' <summary>
    ''' Reads the key from the record's QuoteSectionID column and loads that one row; it throws if
    ''' the column is missing or the value cannot be converted to Int64.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As qQuoteSectionDataSet, ByVal dataRecord As IDataRecord) As Integer

        Return Me.Fill(dataSet, CType(dataRecord("QuoteSectionID"), System.Int64))

    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As qQuoteSectionDataSet, ByVal dataRecord As DataRow) As Integer

        Return Me.Fill(dataSet, CType(dataRecord("QuoteSectionID"), System.Int64))

    End Function


    ''' <summary>
    ''' The return value is always 0 and is not a row count. A missing key is reported only through
    ''' qQuoteSectionNotFoundException, whose text comes from the "inex" resource and the table's
    ''' display name.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As qQuoteSectionDataSet, ByVal quoteSectionID As System.Int64) As Integer Implements IqQuoteSectionDataAdapter.Fill
        If Not Me.FillByQuoteSectionID(dataSet, quoteSectionID) Then
            Throw New qQuoteSectionNotFoundException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("inex"), ResourceManagerTables.GetString("qQuoteSection")))
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Once GetFillParameters has been called and a Value set, every later call on this instance
    ''' loads only that key until the Value is set back to Nothing.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As qQuoteSectionDataSet) As Integer Implements IqQuoteSectionDataAdapter.Fill


        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' When GetFillParameters has been called and the parameter's Value set to a key, only
            ' that row is loaded. A non-numeric value fails here.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            ' For fill all we go down one level
            Try
                ' Initialize object members
                InitializeMembers()

                Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.Transaction)
                Me.qQuoteSectionSet = dataSet

                ' startRow 0 and maxRows -1 select every row with no TOP or paging clause, and the
                ' read loop never reaches -1 records, so it runs until the reader is exhausted.
                LoadChildQquotesection(0, -1)


                ' The accept call is needed to consume the deletes
                dataSet.AcceptChanges()

            Finally
                Me.Cleanup()
            End Try
        End If

        Return 0
    End Function

    Public Overridable Overloads Function FillByQuoteSectionID(ByVal dataSet As qQuoteSectionDataSet, ByVal quoteSectionID As System.Int64) As Boolean Implements IqQuoteSectionDataAdapter.FillByQuoteSectionID

        Me.InitializeMembers()

        Try
            ' Initialize transaction
            Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.Transaction)
            Me.qQuoteSectionSet = dataSet

            ' Create a new row
            Me.rowqQuoteSection = Me.qQuoteSectionSet.qQuoteSection.NewqQuoteSectionRow()

            ' Load the primary key in the row
            rowqQuoteSection.QuoteSectionID = quoteSectionID

            ' With maxRows -1 the scan has no TOP clause, and it stops only when the reader runs
            ' out; the key is matched with equality, so at most the rows sharing that ID are
            ' loaded.
            Me.LoadByQuoteSectionID(0, -1)

            ' The accept call is needed to consume the deletes
            dataSet.AcceptChanges()

        Finally
            Me.Cleanup()
        End Try

        ' RcdFound52 is forced to 1 by LoadDataQquotesection whenever at least one row was read,
        ' so True means the key existed at read time.
        If (Me.RcdFound52 = 0) Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IqQuoteSectionDataAdapter.Fill

        ' Any other DataSet type is filled through a new qQuoteSectionDataSet merged into it.
        Me.qQuoteSectionSet = TryCast(dataSet, qQuoteSectionDataSet)
        If Not Me.qQuoteSectionSet Is Nothing Then
            ' qQuoteSectionSet is declared as qQuoteSectionDataSet, so this call binds to the
            ' typed overload and does not come back here.
            Return Fill(qQuoteSectionSet)
        Else
            Me.qQuoteSectionSet = New qQuoteSectionDataSet()
            Me.Fill(Me.qQuoteSectionSet)

            dataSet.Merge(Me.qQuoteSectionSet)
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Example: startRow 20 and maxRows 10 produce a ROW_NUMBER query for rows 21 to 30 in
    ''' QuoteSectionID order. startRow 0 and maxRows 10 produce SELECT TOP 10, and maxRows 0 loads
    ''' nothing.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As qQuoteSectionDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteSectionDataAdapter.FillPage

        ' Initialize object members
        Me.InitializeMembers()

        ' For fill all we go down one level
        Try
            ' Initialize transaction
            Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.Transaction)
            Me.qQuoteSectionSet = dataSet

            LoadChildQquotesection(startRow, maxRows)


            ' The accept call is needed to consume the deletes
            dataSet.AcceptChanges()

        Finally
            Me.Cleanup()
        End Try

        Return 0

    End Function

    Public Overridable Function GetRecordCount() As Integer Implements IqQuoteSectionDataAdapter.GetRecordCount

        Try
            Me.InitializeMembers()
            Return Me.GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' The count uses NOLOCK, so it can include rows from uncommitted transactions. A NULL result
    ''' is treated as 0, and the reader is closed before the value is returned.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.Transaction)
        ' The reader is read at ordinal 0 straight after FetchData with no Read call, so the shown
        ' code relies on FetchData leaving the reader on its first row.
        Me.cmqQuoteSectionSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [qQuoteSection] WITH (NOLOCK) ", False)
        Me.qQuoteSectionSelect1 = Me.cmqQuoteSectionSelect1.FetchData()

        If Me.qQuoteSectionSelect1.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.qQuoteSectionSelect1.GetInt32(0)
        End If
        Me.qQuoteSectionSelect1.Close()

        Return Me.recordCount

    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            ' The parameter is only a holder for a key value and is never attached to a command;
            ' its Int64 type matches the Long.Parse done in the typed Fill.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = factory.CreateParameter()
            param1.ParameterName = "QuoteSectionID"
            param1.DbType = DbType.Int64

            Me.fillDataParameters = New DbParameter() {param1}
        End If
        Return Me.fillDataParameters
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IqQuoteSectionDataAdapter.Update

        ' The cast runs before the data store is made, so a set of another type leaves nothing open.
        Dim typedSet As qQuoteSectionDataSet = CType(dataSet, qQuoteSectionDataSet)

        ' Initialize object members
        Me.InitializeMembers()

        Me.qQuoteSectionSet = typedSet
        ' The connection is obtained before the Nothing check, which is why the Else branch still
        ' calls Cleanup before throwing.
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.Transaction)

        If Not Me.qQuoteSectionSet Is Nothing Then

            Try

                ' All inserts, updates and deletes below share this one transaction, so a failure
                ' on any row undoes the writes already made for earlier rows.
                Me.connDefault.BeginTransaction()

                For Each qQuoteSectionRow As qQuoteSectionDataSet.qQuoteSectionRow In Me.qQuoteSectionSet.qQuoteSection

                    Me.rowqQuoteSection = qQuoteSectionRow
                    ' Rows Helpers.IsRowChanged does not report are skipped entirely, with no
                    ' concurrency check and no events.
                    If (Helpers.IsRowChanged(Me.rowqQuoteSection)) Then

                        Me.ReadRowQquotesection()

                        ' Added rows are inserted; rows ReadRowQquotesection marked for removal
                        ' are deleted; any other changed row is updated by key.
                        If Me.rowqQuoteSection.RowState = DataRowState.Added Then
                            Me.InsertQquotesection()
                        ElseIf Me._Gxremove Then
                            Me.Delete()
                        Else
                            Me.UpdateQquotesection()
                        End If

                    End If
                Next

                Me.connDefault.Commit()

                ' The accept call is needed to consume the deletes. It runs only after the commit,
                ' so a failed commit leaves the rows' pending changes in place.
                dataSet.AcceptChanges()

            Catch e As Exception

                ' Rollback runs for any exception, including the lock, changed-data and
                ' invalid-delete exceptions thrown by the helpers, and the exception is then
                ' thrown again to the caller.
                Me.connDefault.Rollback()

                Throw e
            Finally
                Me.Cleanup()
            End Try


        Else

            Me.Cleanup()
            Throw New ArgumentException(ResourceManager.GetString("nulldset"))

        End If

        Return 0

    End Function

#End Region

#Region "Interface Methods"

    ''' <summary>
    ''' Adds the row the scan just filled; LoadDataQquotesection must then create a fresh row before
    ''' the next read writes into rowqQuoteSection.
    ''' </summary>
    Private Sub LoadRowQquotesection()


        Me.AddRowQquotesection()

    End Sub

    ''' <summary>
    ''' Must run before Insert, Update or Delete for a row, because it sets the mode, the original
    ''' values and the removal flag those methods read.
    ''' </summary>
    Private Sub ReadRowQquotesection()


        Me.Gx_mode = Utils.Mode.FromRowState(Me.rowqQuoteSection.RowState)
        ' For existing rows the Original version is what the database held when the row was
        ' loaded; an Added row has no Original version, so its current values are taken instead.
        If Me.rowqQuoteSection.RowState <> DataRowState.Added Then
            Me.m__QuoteSectionCodeOriginal = Me.rowqQuoteSection("QuoteSectionCode", DataRowVersion.Original)
            Me.m__QuoteSectionDescOriginal = Me.rowqQuoteSection("QuoteSectionDesc", DataRowVersion.Original)
            Me.m__QuoteSectionSubTotalOriginal = Me.rowqQuoteSection("QuoteSectionSubTotal", DataRowVersion.Original)
        Else
            Me.m__QuoteSectionCodeOriginal = Me.rowqQuoteSection("QuoteSectionCode")
            Me.m__QuoteSectionDescOriginal = Me.rowqQuoteSection("QuoteSectionDesc")
            Me.m__QuoteSectionSubTotalOriginal = Me.rowqQuoteSection("QuoteSectionSubTotal")
        End If
        Me._Gxremove = (Me.rowqQuoteSection.RowState = DataRowState.Deleted)

        ' ADO.NET refuses Current-version reads on a Deleted row, and the delete path reads the
        ' key with no version argument, so the row is replaced here by what CloneOriginalDataRow
        ' returns from it.
        If Me._Gxremove Then
            Me.rowqQuoteSection = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowqQuoteSection), qQuoteSectionDataSet.qQuoteSectionRow)
        End If


    End Sub

    ''' <summary>
    ''' Reads one row by the key held in rowqQuoteSection and copies its columns back into that same
    ''' row, setting RcdFound52 to 1 on a hit and 0 on a miss.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        ' Primary key
        Dim cmqQuoteSectionSelect2 As ReadWriteCommand
        cmqQuoteSectionSelect2 = Me.connDefault.GetCommand("SELECT [QuoteSectionID], [QuoteSectionCode], [QuoteSectionDesc], [QuoteSectionSubTotal] FROM [qQuoteSection] WITH (NOLOCK) " & _
        "WHERE [QuoteSectionID] = @QuoteSectionID ", False)
        ' GetCommand can hand back a command that already carries its parameters, so they are
        ' added only when the collection is empty; the same check appears before every statement
        ' below.
        If cmqQuoteSectionSelect2.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSectionSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        End If
        cmqQuoteSectionSelect2.SetParameter(0, rowqQuoteSection("QuoteSectionID"))

        Dim qQuoteSectionSelect2 As IDataReader
        qQuoteSectionSelect2 = cmqQuoteSectionSelect2.FetchData()

        If cmqQuoteSectionSelect2.HasMoreRows Then
            Me.RcdFound52 = 1
            rowqQuoteSection("QuoteSectionID") = Me.dsDefault.Db.GetInt64(qQuoteSectionSelect2, 0)

            rowqQuoteSection("QuoteSectionCode") = Me.dsDefault.Db.GetString(qQuoteSectionSelect2, 1)
            rowqQuoteSection("QuoteSectionDesc") = Me.dsDefault.Db.GetString(qQuoteSectionSelect2, 2)
            rowqQuoteSection("QuoteSectionSubTotal") = GetNullableDecimal(qQuoteSectionSelect2, 3)

            Me.sMode52 = Me.Gx_mode
            Me.Gx_mode = StatementType.Select

            Me.Gx_mode = Me.sMode52
        Else
            Me.RcdFound52 = 0
        End If

        qQuoteSectionSelect2.Close()

    End Sub

    ''' <summary>A nullable column as the row holds it: DBNull where the database holds NULL.</summary>
    Private Function GetNullableDecimal(ByVal dataReader As IDataReader, ByVal i As Integer) As Object
        ' Db.GetDecimal reports a NULL column through isNull, so the row can receive DBNull
        ' instead of a zero.
        Dim isNull As Boolean
        Dim value As Decimal = Me.dsDefault.Db.GetDecimal(dataReader, i, isNull)
        If isNull Then Return DBNull.Value
        Return value
    End Function

    Private Sub CheckOptimisticConcurrencyQquotesection()

        ' Inserts have nothing in the database to compare against, so only update and delete modes
        ' run the check.
        If (Me.Gx_mode <> StatementType.Insert) Then

            Dim cmqQuoteSectionSelect3 As ReadWriteCommand
            ' UPDLOCK holds the row's update lock until the surrounding transaction ends, so no
            ' other writer can change it between this check and the write that follows.
            cmqQuoteSectionSelect3 = Me.connDefault.GetCommand("SELECT [QuoteSectionID], [QuoteSectionCode], [QuoteSectionDesc], [QuoteSectionSubTotal] FROM [qQuoteSection] WITH (UPDLOCK) " & _
            "WHERE [QuoteSectionID] = @QuoteSectionID ", False)

            If cmqQuoteSectionSelect3.IDbCommand.Parameters.Count = 0 Then
                cmqQuoteSectionSelect3.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
            End If

            cmqQuoteSectionSelect3.SetParameter(0, rowqQuoteSection("QuoteSectionID"))

            Dim qQuoteSectionSelect3 As IDataReader
            qQuoteSectionSelect3 = cmqQuoteSectionSelect3.FetchData()

            ' The reader is closed before each throw so the connection is not left with an open
            ' reader when Update rolls back.
            If cmqQuoteSectionSelect3.Locked Then
                qQuoteSectionSelect3.Close()
                Throw New qQuoteSectionDataLockedException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("lock"), ResourceManagerTables.GetString("qQuoteSection")))
            End If

            ' The write is refused when the row is gone or when any of the three columns differs
            ' from the loaded value. The subtotal is compared with Object.Equals, so DBNull
            ' matches DBNull, and boxed decimals compare by value: 12.50 equals 12.5.
            If (Not cmqQuoteSectionSelect3.HasMoreRows) OrElse Not (StringUtil.ObjectStringEquals(Me.m__QuoteSectionCodeOriginal, Me.dsDefault.Db.GetString(qQuoteSectionSelect3, 1)) AndAlso StringUtil.ObjectStringEquals(Me.m__QuoteSectionDescOriginal, Me.dsDefault.Db.GetString(qQuoteSectionSelect3, 2)) AndAlso Me.m__QuoteSectionSubTotalOriginal.Equals(GetNullableDecimal(qQuoteSectionSelect3, 3))) Then
                qQuoteSectionSelect3.Close()
                Throw New qQuoteSectionDataChangedException(String.Format(CultureInfo.InvariantCulture, ResourceManager.GetString("waschg"), ResourceManagerTables.GetString("qQuoteSection")))
            End If

            qQuoteSectionSelect3.Close()

        End If

    End Sub


    Private Sub InsertQquotesection()

        Me.CheckOptimisticConcurrencyQquotesection()

        ' qQuoteSectionUpdating is raised before the parameters are read from the row, so values a
        ' handler sets on e.Row are the ones written.
        Me.AfterConfirmQquotesection()

        Dim cmqQuoteSectionInsert5 As ReadWriteCommand
        Dim qQuoteSectionInsert5 As IDataReader
        ' SELECT SCOPE_IDENTITY() in the same batch returns the identity value generated by this
        ' INSERT, not one from another session or a trigger.
        cmqQuoteSectionInsert5 = Me.connDefault.GetCommand("INSERT INTO [qQuoteSection] ([QuoteSectionCode], [QuoteSectionDesc], [QuoteSectionSubTotal]) " & _
        "VALUES (@QuoteSectionCode, @QuoteSectionDesc, @QuoteSectionSubTotal); SELECT SCOPE_IDENTITY()", False)
        If cmqQuoteSectionInsert5.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSectionInsert5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionCode", DbType.AnsiString, 50))
            cmqQuoteSectionInsert5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionDesc", DbType.AnsiString))
            cmqQuoteSectionInsert5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionSubTotal", DbType.Currency))
        End If
        cmqQuoteSectionInsert5.ErrorMask = cmqQuoteSectionInsert5.ErrorMask Or Deklarit.Data.ErrorMask.PrimaryKeyConstraint
        cmqQuoteSectionInsert5.SetParameter(0, rowqQuoteSection("QuoteSectionCode"))
        cmqQuoteSectionInsert5.SetParameter(1, rowqQuoteSection("QuoteSectionDesc"))
        cmqQuoteSectionInsert5.SetParameter(2, rowqQuoteSection("QuoteSectionSubTotal"))


        qQuoteSectionInsert5 = cmqQuoteSectionInsert5.FetchData()

        ' SCOPE_IDENTITY comes back as a numeric value, hence GetDecimal followed by conversion to
        ' Int64. Writing it into the row lets later code and event handlers see the database key.
        rowqQuoteSection.QuoteSectionID = Convert.ToInt64(qQuoteSectionInsert5.GetDecimal(0))

        qQuoteSectionInsert5.Close()

        ' The Updated event sees the row with its new key already filled in.
        Me.OnqQuoteSectionUpdated(New qQuoteSectionEventArgs(Me.rowqQuoteSection, StatementType.Insert))

        Me.EndLevelQquotesection()

    End Sub

    Private Sub UpdateQquotesection()



        Me.CheckOptimisticConcurrencyQquotesection()

        Me.AfterConfirmQquotesection()


        Dim cmqQuoteSectionUpdate6 As ReadWriteCommand
        cmqQuoteSectionUpdate6 = Me.connDefault.GetCommand("UPDATE [qQuoteSection] SET [QuoteSectionCode]=@QuoteSectionCode, [QuoteSectionDesc]=@QuoteSectionDesc, [QuoteSectionSubTotal]=@QuoteSectionSubTotal  " & _
        "WHERE [QuoteSectionID] = @QuoteSectionID", False)
        If cmqQuoteSectionUpdate6.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSectionUpdate6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionCode", DbType.AnsiString, 50))
            cmqQuoteSectionUpdate6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionDesc", DbType.AnsiString))
            cmqQuoteSectionUpdate6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionSubTotal", DbType.Currency))
            cmqQuoteSectionUpdate6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        End If

        cmqQuoteSectionUpdate6.SetParameter(0, rowqQuoteSection("QuoteSectionCode"))
        cmqQuoteSectionUpdate6.SetParameter(1, rowqQuoteSection("QuoteSectionDesc"))
        cmqQuoteSectionUpdate6.SetParameter(2, rowqQuoteSection("QuoteSectionSubTotal"))
        cmqQuoteSectionUpdate6.SetParameter(3, rowqQuoteSection("QuoteSectionID"))
        cmqQuoteSectionUpdate6.ExecuteStmt()

        Me.OnqQuoteSectionUpdated(New qQuoteSectionEventArgs(Me.rowqQuoteSection, StatementType.Update))


        Me.EndLevelQquotesection()

    End Sub


    ''' <summary>
    ''' Gx_mode is forced to Delete so the concurrency check runs and Updating handlers are told the
    ''' statement kind, whatever Mode.FromRowState returned for the deleted row.
    ''' </summary>
    Private Sub Delete()

        Me.Gx_mode = StatementType.Delete
        Me.CheckOptimisticConcurrencyQquotesection()

        Me.AfterConfirmQquotesection()


        ' Delete record
        Dim cmqQuoteSectionDelete7 As ReadWriteCommand
        cmqQuoteSectionDelete7 = Me.connDefault.GetCommand("DELETE FROM [qQuoteSection]  " & _
        "WHERE [QuoteSectionID] = @QuoteSectionID", False)

        If cmqQuoteSectionDelete7.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSectionDelete7.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        End If

        ' With ForeignKeyError in the mask the statement's result is checked through the
        ' ForeignKeyError flag below, where the code decides whether it becomes an exception.
        cmqQuoteSectionDelete7.ErrorMask = cmqQuoteSectionDelete7.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmqQuoteSectionDelete7.SetParameter(0, rowqQuoteSection("QuoteSectionID"))
        cmqQuoteSectionDelete7.ExecuteStmt()
        ' A foreign key error turns into qQuoteItemInvalidDeleteException only when a qQuoteItem
        ' row still points at this section; if none is found, execution carries on to the event.
        If (cmqQuoteSectionDelete7.ForeignKeyError) Then
            Me.CheckDeleteErrorsQquotesection()
        End If

        Me.OnqQuoteSectionUpdated(New qQuoteSectionEventArgs(Me.rowqQuoteSection, StatementType.Delete))

        ' This deletes the row produced by CloneOriginalDataRow in ReadRowQquotesection, not
        ' necessarily the row the loop is iterating over.
        Me.rowqQuoteSection.Delete()
        Me.sMode52 = Me.Gx_mode
        Me.Gx_mode = StatementType.Delete

        Me.EndLevelQquotesection()

        Me.Gx_mode = Me.sMode52

    End Sub


    Private Sub CheckDeleteErrorsQquotesection()

        Dim cmqQuoteSectionSelect8 As ReadWriteCommand
        ' TOP 1 is enough because only the existence of a referencing qQuoteItem row matters.
        cmqQuoteSectionSelect8 = Me.connDefault.GetCommand("SELECT TOP 1 [QuoteItemID] FROM [qQuoteItem] WITH (NOLOCK) " & _
        "WHERE [QuoteSectionID] = @QuoteSectionID ", False)

        If cmqQuoteSectionSelect8.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSectionSelect8.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        End If

        cmqQuoteSectionSelect8.SetParameter(0, rowqQuoteSection("QuoteSectionID"))

        Dim qQuoteSectionSelect8 As IDataReader
        qQuoteSectionSelect8 = cmqQuoteSectionSelect8.FetchData()

        If cmqQuoteSectionSelect8.HasMoreRows Then
            qQuoteSectionSelect8.Close()
            Throw New qQuoteItemInvalidDeleteException(String.Format(ResourceManager.GetString("del"), "qQuoteItem"))
        End If
        qQuoteSectionSelect8.Close()

    End Sub


    Private Sub EndLevelQquotesection()


        Me.IsModified = 0

    End Sub

    Private Sub ScanByQuoteSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Using cursor Qquotesection

        Me.m_WhereString = " WHERE TM1.[QuoteSectionID] = @QuoteSectionID"

        ' maxRows below 0 means no limit. A page starting at 0 uses TOP, and any later page
        ' numbers rows by QuoteSectionID and keeps startRow+1 through startRow+maxRows. The page
        ' bounds are Integers turned to text, so only digits reach the SQL.
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() + "  " + m_SelectString52 + "  FROM [qQuoteSection] TM1 WITH (NOLOCK)" & Me.m_WhereString + " ORDER BY TM1.[QuoteSectionID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString52 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[QuoteSectionID] ) AS DK_PAGENUM " & "  FROM [qQuoteSection] TM1 WITH (NOLOCK) " & Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString52 + " FROM [qQuoteSection] TM1 WITH (NOLOCK)" & Me.m_WhereString + " ORDER BY TM1.[QuoteSectionID] "
        End If

        Me.cmqQuoteSectionSelect4 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmqQuoteSectionSelect4.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSectionSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        End If
        cmqQuoteSectionSelect4.SetParameter(0, rowqQuoteSection("QuoteSectionID"))
        Me.qQuoteSectionSelect4 = cmqQuoteSectionSelect4.FetchData()

        ' Reset so that ScanLoadQquotesection alone decides, from HasMoreRows, whether a first row
        ' was found.
        Me.RcdFound52 = 0

        Me.ScanLoadQquotesection()
        ' ScanLoad has already filled rowqQuoteSection from the first row; LoadDataQquotesection
        ' then drives the remaining reads and closes the cursor.
        Me.LoadDataQquotesection(maxRows)


    End Sub


    Private Sub ScanStartQquotesection(ByVal startRow As Integer, ByVal maxRows As Integer)


        Me.m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() + "  " + m_SelectString52 + "  FROM [qQuoteSection] TM1 WITH (NOLOCK)" & Me.m_WhereString + " ORDER BY TM1.[QuoteSectionID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString52 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[QuoteSectionID] ) AS DK_PAGENUM " & "  FROM [qQuoteSection] TM1 WITH (NOLOCK) " & Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString52 + " FROM [qQuoteSection] TM1 WITH (NOLOCK)" & Me.m_WhereString + " ORDER BY TM1.[QuoteSectionID] "
        End If

        Me.cmqQuoteSectionSelect4 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        Me.qQuoteSectionSelect4 = cmqQuoteSectionSelect4.FetchData()

        Me.RcdFound52 = 0

        Me.ScanLoadQquotesection()
        Me.LoadDataQquotesection(maxRows)


    End Sub


    Private Sub ScanNextQquotesection()

        ' Storing Read()'s result in HasMoreRows is what lets ScanLoadQquotesection see the end of
        ' the cursor.
        Me.cmqQuoteSectionSelect4.HasMoreRows = Me.qQuoteSectionSelect4.Read()
        Me.RcdFound52 = 0
        Me.ScanLoadQquotesection()

    End Sub

    ''' <summary>
    ''' Writes into whatever row rowqQuoteSection holds, so a new row must exist before each call,
    ''' otherwise values already added to the table would be overwritten.
    ''' </summary>
    Private Sub ScanLoadQquotesection()

        Me.Gx_mode = StatementType.Select

        If Me.cmqQuoteSectionSelect4.HasMoreRows Then
            Me.RcdFound52 = 1

            rowqQuoteSection("QuoteSectionID") = Me.dsDefault.Db.GetInt64(qQuoteSectionSelect4, 0)

            rowqQuoteSection("QuoteSectionCode") = Me.dsDefault.Db.GetString(qQuoteSectionSelect4, 1)
            rowqQuoteSection("QuoteSectionDesc") = Me.dsDefault.Db.GetString(qQuoteSectionSelect4, 2)
            rowqQuoteSection("QuoteSectionSubTotal") = GetNullableDecimal(qQuoteSectionSelect4, 3)

        End If

    End Sub

    Private Sub ScanEndQquotesection()

        Me.qQuoteSectionSelect4.Close()

    End Sub


    Private Sub AfterConfirmQquotesection()

        Me.OnqQuoteSectionUpdating(New qQuoteSectionEventArgs(rowqQuoteSection, Me.Gx_mode))

    End Sub

    Private Sub CreateNewRowQquotesection()

        Me.rowqQuoteSection = Me.qQuoteSectionSet.qQuoteSection.NewqQuoteSectionRow()
    End Sub


    ''' <summary>
    ''' A fresh row must exist before the scan starts because ScanLoadQquotesection writes the first
    ''' reader row into it. BeginLoadData and EndLoadData suspend notifications, index maintenance
    ''' and constraints for the bulk add, and EnforceConstraints is put back to its earlier value
    ''' afterwards.
    ''' </summary>
    Private Sub LoadChildQquotesection(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.CreateNewRowQquotesection()

        Dim enforceConstraints As Boolean = Me.qQuoteSectionSet.EnforceConstraints

        Me.qQuoteSectionSet.qQuoteSection.BeginLoadData()

        Me.ScanStartQquotesection(startRow, maxRows)

        Me.qQuoteSectionSet.qQuoteSection.EndLoadData()

        Me.qQuoteSectionSet.EnforceConstraints = enforceConstraints


    End Sub

    ''' <summary>
    ''' recordsRead counts rows added. With maxRows -1 the count never equals it, so the loop ends
    ''' only when RcdFound52 drops to 0 at the end of the cursor. Example: maxRows 3 over five rows
    ''' adds three and stops.
    ''' </summary>
    Private Sub LoadDataQquotesection(ByVal maxRows As Integer)

        Dim recordsRead As Integer = 0

        If Me.RcdFound52 <> 0 Then
            ' Re-reads the current reader row into rowqQuoteSection, which the caller's scan had
            ' already done, so the first row is added once.
            Me.ScanLoadQquotesection()
            While Me.RcdFound52 <> 0 AndAlso recordsRead <> maxRows
                recordsRead += 1

                Me.LoadRowQquotesection()
                ' Each pass adds the filled row and then makes a new empty one for the next read.
                ' The one made after the last read is never added and is discarded.
                Me.CreateNewRowQquotesection()
                Me.ScanNextQquotesection()

            End While
        End If

        ' ScanNext leaves RcdFound52 at 0 at the end of the cursor, so it is raised back to 1 when
        ' anything was read, which is what FillByQuoteSectionID reports.
        If recordsRead > 0 Then
            Me.RcdFound52 = 1

        End If

        Me.ScanEndQquotesection()


        ' Leaves rowqQuoteSection pointing at the last row in the table, replacing the unused
        ' empty row.
        If (Me.qQuoteSectionSet.qQuoteSection.Count > 0) Then
            rowqQuoteSection = Me.qQuoteSectionSet.qQuoteSection.Item(Me.qQuoteSectionSet.qQuoteSection.Count - 1)

        End If

    End Sub


    ''' <summary>
    ''' The key scan runs with constraints and notifications suspended the same way as the full
    ''' load, and EnforceConstraints is restored afterwards.
    ''' </summary>
    Private Sub LoadByQuoteSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)


        Dim enforceConstraints As Boolean = Me.qQuoteSectionSet.EnforceConstraints

        Me.qQuoteSectionSet.qQuoteSection.BeginLoadData()


        Me.ScanByQuoteSectionID(startRow, maxRows)

        Me.qQuoteSectionSet.qQuoteSection.EndLoadData()

        Me.qQuoteSectionSet.EnforceConstraints = enforceConstraints


        If (Me.qQuoteSectionSet.qQuoteSection.Count > 0) Then
            rowqQuoteSection = Me.qQuoteSectionSet.qQuoteSection.Item(Me.qQuoteSectionSet.qQuoteSection.Count - 1)

        End If

    End Sub

    Private Sub AddRowQquotesection()

        Me.qQuoteSectionSet.qQuoteSection.AddqQuoteSectionRow(rowqQuoteSection)

    End Sub
#End Region

#Region "Events"


    Public Event qQuoteSectionUpdated As qQuoteSectionUpdateEventHandler
    Private Sub OnqQuoteSectionUpdated(ByVal e As qQuoteSectionEventArgs)
        ' qQuoteSectionUpdatedEvent is the implicit backing field VB creates for the event, and it
        ' is Nothing when no handler is attached.
        If Me.qQuoteSectionUpdatedEvent IsNot Nothing Then
            RaiseEvent qQuoteSectionUpdated(Me, e)
        End If
    End Sub

    Public Event qQuoteSectionUpdating As qQuoteSectionUpdateEventHandler
    Private Sub OnqQuoteSectionUpdating(ByVal e As qQuoteSectionEventArgs)
        If Me.qQuoteSectionUpdatingEvent IsNot Nothing Then
            RaiseEvent qQuoteSectionUpdating(Me, e)
        End If
    End Sub

    Public Delegate Sub qQuoteSectionUpdateEventHandler(ByVal sender As Object, ByVal e As qQuoteSectionEventArgs)

    ''' <summary>
    ''' Carries the row being written and its statement kind to Updating and Updated handlers; Row
    ''' is settable, so a handler can swap the row the event refers to.
    ''' </summary>
    Public Class qQuoteSectionEventArgs
        Inherits System.EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As qQuoteSectionDataSet.qQuoteSectionRow

        Public Sub New(ByVal row As qQuoteSectionDataSet.qQuoteSectionRow, ByVal statementType As StatementType)
            MyBase.New()
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub


        Public ReadOnly Property StatementType() As StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property


        Public Property Row() As qQuoteSectionDataSet.qQuoteSectionRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As qQuoteSectionDataSet.qQuoteSectionRow)
                Me.m_dataRow = Value
            End Set
        End Property

    End Class

#End Region

#Region "Exceptions"

    ''' <summary>
    ''' Thrown by the typed Fill when a requested key has no row. The protected constructor taking
    ''' SerializationInfo lets the Serializable exception be rebuilt on deserialization.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteSectionNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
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
    ''' Thrown from the concurrency check when the UPDLOCK read reports the row locked.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteSectionDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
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
    ''' Thrown when the row is gone or its stored values differ from those loaded, so the caller
    ''' must reload before retrying.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteSectionDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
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
    ''' Thrown by a delete that fails on a foreign key while qQuoteItem rows still reference the
    ''' section.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteItemInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Public Sub New()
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

#Region "Helper Methods"
    ''' <summary>
    ''' Disposes the DataStore that InitializeMembers created for this call; each public method that
    ''' reaches the database calls it in a Finally block or before throwing.
    ''' </summary>
    Protected Sub Cleanup()


        Me.dsDefault.Dispose()


    End Sub

    Private Sub Initialize()

        Me.resourceManager = Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.[Assembly].GetExecutingAssembly())

        Me.RcdFound52 = 0
        Me.scmdbuf = ""
        Me.recordCount = 0
        Me._Gxremove = False
        ' Distinct new objects serve as placeholders until ReadRowQquotesection stores the real
        ' original values.
        Me.m__QuoteSectionCodeOriginal = New Object()
        Me.m__QuoteSectionDescOriginal = New Object()
        Me.m__QuoteSectionSubTotalOriginal = New Object()

        Me.IsModified = 0

        Me.m_WhereString = ""

        ' An ended transaction has a Nothing Connection in ADO.NET, which is why that case is
        ' tested alongside Nothing.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            ' When no transaction was set, or the one held has ended, a transaction stored in the
            ' thread's named data slot is picked up, so these calls join an outer unit of work.
            Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

#End Region

End Class
