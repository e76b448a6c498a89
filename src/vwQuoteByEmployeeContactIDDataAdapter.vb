Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.Common
Imports DeKlarit.Data
Imports DeKlarit.Utils

''' <summary>
''' Reads the quotes of one employee contact (matched by first name) whose date lies in a range,
''' with the columns, joins, Filter and paging of vwQuoteDataAdapter. Read only.
''' </summary>
Public Class vwQuoteByEmployeeContactIDDataAdapter
    Implements IDataAdapter, IvwQuoteByEmployeeContactIDDataAdapter

    ' The columns and joins of vwQuoteDataAdapter, plus T8, the employee contact.
    Private Const SelectColumns As String = "TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T7.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID], TM1.[qCustomerContactContactID], TM1.[qEmployeeContactContactID], TM1.[QuoteIsActive], T5.[TradingNameDescription]"
    ''' <summary>
    ''' Seven inner joins, so a quote is left out when any of its stage, referral, payment, trading
    ''' name, customer contact, company or employee contact rows is missing. xContacts is joined
    ''' twice: T6 on the customer contact and T8 on the employee contact.
    ''' </summary>
    Private Const FromJoins As String = " FROM ((((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T7 ON T7.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T8 ON T8.[ContactID] = TM1.[qEmployeeContactContactID])"
    ''' <summary>
    ''' The name matches as a substring, so "an" matches any employee first name containing "an",
    ''' and an empty name matches every non-null first name. Both date bounds are inclusive, so an
    ''' end date at midnight leaves out later quotes on that day.
    ''' </summary>
    Private Const Criteria As String = "(T8.[ContactFirstName] like '%' + @strContactFirstName + '%') AND (TM1.[QuoteDateTime] >= @dtStartDate AND TM1.[QuoteDateTime] <= @dtEndDate)"
    ''' <summary>
    ''' Also used inside ROW_NUMBER OVER, so paged results follow the same newest-ID-first order as
    ''' unpaged ones.
    ''' </summary>
    Private Const OrderString As String = " ORDER BY TM1.[QuoteID] DESC"

    Private filterCondition As String
    ''' <summary>
    ''' Goes directly before Criteria in every WHERE clause. It starts empty, so until Filter is set
    ''' the WHERE clause is Criteria alone.
    ''' </summary>
    Private filterString As String = ""
    ''' <summary>
    ''' Created on first use and then reused; it holds the name and dates of the last call that
    ''' supplied them, which the parameterless Fill and FillPage reuse.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Set by Initialize at the start of each fill or count, and disposed by Cleanup when that call
    ''' ends.
    ''' </summary>
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Public Property Filter() As String Implements IvwQuoteByEmployeeContactIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The text returned by AddFilterString becomes part of the SQL of every later fill and
            ' count until Filter is set again.
            filterString = DeKlarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Fixed values: the setter ignores what is passed, and the getter always returns
            ' Passthrough.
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

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection on each access, so mappings added to it are not kept.
            Return New DataTableMappingCollection()
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Ignores schemaType and changes nothing; it returns an array of the tables already in
        ' dataSet.
        Dim cloneDataTable() As DataTable
        ReDim cloneDataTable(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(cloneDataTable, 0)
        Return cloneDataTable
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' The name and the two dates of the last Fill, FillPage or GetRecordCount; Fill(dataSet)
    ''' and FillPage(dataSet, startRow, maxRows) run with these values.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' These objects only carry values between calls. GetCommand copies them by index 0 to 2
        ' into its own "@"-named parameters, so the order here must match the order there.
        If (fillDataParameters Is Nothing) Then
            Dim dbpf As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim names() As String = {"strContactFirstName", "dtStartDate", "dtEndDate"}
            Dim types() As DbType = {DbType.AnsiString, DbType.DateTime, DbType.DateTime}
            fillDataParameters = New DbParameter(2) {}
            For i As Integer = 0 To 2
                fillDataParameters(i) = dbpf.CreateParameter()
                fillDataParameters(i).ParameterName = names(i)
                fillDataParameters(i).DbType = types(i)
            Next
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strContactFirstName As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date)
        ' Makes sure the array exists before the three values are stored.
        GetFillParameters()
        fillDataParameters(0).Value = strContactFirstName
        fillDataParameters(1).Value = dtStartDate
        fillDataParameters(2).Value = dtEndDate
    End Sub

    Public Overridable Overloads Function Fill(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet, ByVal strContactFirstName As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date) As Integer Implements IvwQuoteByEmployeeContactIDDataAdapter.Fill
        ' A maxRows of -1 means no limit, which ExecutePrivate turns into a plain SELECT of every
        ' matching row.
        Return FillPage(dataSet, strContactFirstName, dtStartDate, dtEndDate, 0, -1)
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet, ByVal strContactFirstName As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteByEmployeeContactIDDataAdapter.FillPage
        SetFillParameters(strContactFirstName, dtStartDate, dtEndDate)
        ' The return value counts only new rows: with 10 rows already present and 4 loaded, it
        ' returns 4.
        Dim rowsBefore As Integer = dataSet.qQuote.Rows.Count
        Try
            Initialize()
            ExecutePrivate(dataSet, startRow, maxRows)
        Finally
            ' Cleanup runs in Finally, so the store is disposed even when the query throws.
            Cleanup()
        End Try
        Return dataSet.qQuote.Rows.Count - rowsBefore
    End Function

    Public Overridable Overloads Function GetRecordCount(ByVal strContactFirstName As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date) As Integer Implements IvwQuoteByEmployeeContactIDDataAdapter.GetRecordCount
        SetFillParameters(strContactFirstName, dtStartDate, dtEndDate)
        Try
            Initialize()
            ' Same FROM and WHERE as the fill, with no ORDER BY or paging, so the count matches
            ' the rows an unpaged Fill would load.
            Dim cmd As ReadWriteCommand = GetCommand("SELECT COUNT(*)" & FromJoins & " WHERE " & filterString & Criteria)
            Dim reader As IDataReader = cmd.FetchData()
            Try
                ' As in the fill loops, HasMoreRows is true after FetchData when a first row is
                ' current; with no row, or a null count, the result is 0.
                If Not cmd.HasMoreRows OrElse reader.IsDBNull(0) Then Return 0
                Return Convert.ToInt32(reader.GetValue(0))
            Finally
                reader.Close()
            End Try
        Finally
            Cleanup()
        End Try
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwQuoteByEmployeeContactIDDataAdapter.Fill
        Return FillPage(dataSet, 0, -1)
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteByEmployeeContactIDDataAdapter.FillPage
        Dim typedSet As vwQuoteByEmployeeContactIDDataSet = TryCast(dataSet, vwQuoteByEmployeeContactIDDataSet)
        If (Not (typedSet) Is Nothing) Then
            ' Runs the typed overload, which reuses the name and dates stored by an earlier call.
            Return FillPage(typedSet, startRow, maxRows)
        End If
        ' Any other DataSet is filled through a temporary typed set and then merged, so the
        ' caller's set receives a qQuote table.
        typedSet = New vwQuoteByEmployeeContactIDDataSet()
        Dim rowsLoaded As Integer = FillPage(typedSet, startRow, maxRows)
        dataSet.Merge(typedSet)
        Return rowsLoaded
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet) As Integer Implements IvwQuoteByEmployeeContactIDDataAdapter.Fill
        Return FillPage(dataSet, 0, -1)
    End Function

    ''' <summary>Runs with the values of the last call that took a name and dates.</summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteByEmployeeContactIDDataAdapter.FillPage
        If (fillDataParameters Is Nothing) Then
            ' With no earlier call that took a name and dates there are no values to run with, so
            ' this throws.
            Throw New ArgumentException()
        End If
        ' Reads the stored values back and goes through the full FillPage, which stores the same
        ' values again.
        Return FillPage(dataSet, fillDataParameters(0).Value.ToString(), CDate(fillDataParameters(1).Value), CDate(fillDataParameters(2).Value), startRow, maxRows)
    End Function

    Private Sub ExecutePrivate(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim whereString As String = " WHERE " & filterString & Criteria
        Dim sql As String
        ' Three shapes. startRow 0 with maxRows 20 gives TOP 20. startRow 40 with maxRows 20 gives
        ' DK_PAGENUM 41 to 60. A negative maxRows loads every row and ignores startRow. maxRows 0
        ' at startRow 0 gives TOP 0, so no rows.
        If (maxRows >= 0) AndAlso (startRow = 0) Then
            sql = "SELECT TOP " & maxRows.ToString() & " " & SelectColumns & FromJoins & whereString & OrderString
        ElseIf (maxRows >= 0) Then
            ' The extra DK_PAGENUM column is never read, because the loop below picks columns by
            ' the table's column names.
            sql = "SELECT * FROM ( SELECT " & SelectColumns & ", ROW_NUMBER() OVER ( " & OrderString & " ) AS DK_PAGENUM" & FromJoins & whereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
        Else
            sql = "SELECT " & SelectColumns & FromJoins & whereString & OrderString
        End If
        Dim cmd As ReadWriteCommand = GetCommand(sql)
        Dim reader As IDataReader = cmd.FetchData()
        Dim quotes As vwQuoteByEmployeeContactIDDataSet.qQuoteDataTable = dataSet.qQuote
        Try
            Do While cmd.HasMoreRows
                Dim row As vwQuoteByEmployeeContactIDDataSet.qQuoteRow = quotes.NewqQuoteRow()
                ' Every column but QuoteTotalValue comes from the select list, under its own name.
                For Each column As DataColumn In quotes.Columns
                    If (column Is quotes.QuoteTotalValueColumn) Then
                        Continue For
                    End If
                    ' Each table column other than the total must appear in the result under the
                    ' same name, as with the AS aliases in SelectColumns. A missing name makes
                    ' GetOrdinal fail.
                    Dim ordinal As Integer = reader.GetOrdinal(column.ColumnName)
                    row(column) = If(reader.IsDBNull(ordinal), Convert.DBNull, ReadValue(reader, ordinal, column.DataType))
                Next
                ' The total is the sum of quantity times price over the quote's items, as in vwQuoteDataAdapter.
                row.QuoteTotalValue = GetQuoteTotalValue(row.QuoteID)
                quotes.AddqQuoteRow(row)
                ' Marks the loaded row Unchanged, so it does not show up as an added row in the
                ' set's changes.
                row.AcceptChanges()
                ' Moves to the next row; the loop ends when Read returns False.
                cmd.HasMoreRows = reader.Read()
            Loop
        Finally
            reader.Close()
        End Try
    End Sub

    Private Function ReadValue(ByVal reader As IDataReader, ByVal ordinal As Integer, ByVal type As System.Type) As Object
        ' Chooses the reader getter from the column's type: Long, Short, Boolean, Decimal and Date
        ' have their own getter, and any other type is read as a string.
        If (type Is GetType(Long)) Then Return dsDefault.Db.GetInt64(reader, ordinal)
        If (type Is GetType(Short)) Then Return dsDefault.Db.GetInt16(reader, ordinal)
        If (type Is GetType(Boolean)) Then Return dsDefault.Db.GetBoolean(reader, ordinal)
        If (type Is GetType(Decimal)) Then Return dsDefault.Db.GetDecimal(reader, ordinal)
        If (type Is GetType(Date)) Then Return dsDefault.Db.GetDateTime(reader, ordinal)
        Return dsDefault.Db.GetString(reader, ordinal)
    End Function

    Private Function GetQuoteTotalValue(ByVal quoteID As Long) As Decimal
        Dim total As Decimal = 0D
        Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [QuoteItemQty], [QuoteItemPrice] FROM [qQuoteItem] WHERE [QuoteID] = @QuoteID ", False)
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
        cmd.SetParameter(0, quoteID)
        Dim reader As IDataReader = cmd.FetchData()
        Try
            Do While cmd.HasMoreRows
                ' Column 0 is the quantity, read as Int32, and column 1 is the price. Items (2,
                ' 10.50) and (3, 4.00) give 21.00 + 12.00 = 33.00. A quote with no items totals 0.
                total = total + dsDefault.Db.GetDecimal(reader, 1) * dsDefault.Db.GetInt32(reader, 0)
                cmd.HasMoreRows = reader.Read()
            Loop
        Finally
            reader.Close()
        End Try
        Return total
    End Function

    ''' <summary>A command on the criteria's SQL with the three values bound as parameters.</summary>
    Private Function GetCommand(ByVal sql As String) As ReadWriteCommand
        Dim cmd As ReadWriteCommand = connDefault.GetCommand(sql, False)
        ' Parameters are added in the order 0, 1, 2, matching the indexes used by SetParameter
        ' below and in fillDataParameters. The name is bound with size 50.
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strContactFirstName", DbType.AnsiString, 50))
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtStartDate", DbType.DateTime))
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtEndDate", DbType.DateTime))
        ' The values come from fillDataParameters, so SetFillParameters must have run before any
        ' command is built.
        cmd.SetParameter(0, fillDataParameters(0).Value)
        cmd.SetParameterDateTimeObject(1, DeKlarit.Utils.DateTimeUtil.ResetMilliseconds(CDate(fillDataParameters(1).Value)))
        cmd.SetParameterDateTimeObject(2, DeKlarit.Utils.DateTimeUtil.ResetMilliseconds(CDate(fillDataParameters(2).Value)))
        cmd.ErrorMask = (cmd.ErrorMask Or CType(1, ErrorMask))
        Return cmd
    End Function

    Private Sub Initialize()
        ' A new store for each call, using the configured connection string. The connection joins
        ' whatever transaction is stored in the thread's named slot, so calls inside that
        ' transaction read through it.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Dim transaction As IDbTransaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        connDefault = dsDefault.GetReadWriteConnection(transaction)
    End Sub

    Private Sub Cleanup()
        ' After this the store and its connection are not used again until the next Initialize.
        dsDefault.Dispose()
    End Sub
End Class
