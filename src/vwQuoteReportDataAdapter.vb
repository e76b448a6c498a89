' Loads the line items of one quote into the qQuoteItem table of a typed report dataset, each
' joined with its item, quote header, customer company, payment terms, customer and employee
' contacts, and an optional section and lead time. Each typed fill or count first calls Initialize
' to reset the per-row buffers and pick the transaction, then stores the quote id. Fills also
' rebuild the ORDER BY text from Order, get a connection from the DataStore and run
' executePrivate, and GetRecordCount runs GetInternalRecordCount instead; the DataStore is
' disposed afterwards. executePrivate chooses one of three SQL shapes (every row, TOP n for a
' first page, a ROW_NUMBER window for later pages) and copies each result row through field
' buffers into a new accepted row. Filter and Order are shared state that shape every query, and
' the untyped IDataAdapter overloads reuse the quote id left in the fill parameter by an earlier
' typed call.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports DeKlarit.Utils
Imports DeKlarit.Data

' -----------------------------------------------------------------------------
' This class provides functionality to fetch quote report data from the database
' -----------------------------------------------------------------------------

Public Class vwQuoteReportDataAdapter
    Inherits System.Object
    Implements System.Data.IDataAdapter
    Implements IvwQuoteReportDataAdapter

    ' ********************************************************************
    ' Definition of methods for setting the transaction object
    ' ********************************************************************
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            ' The stored value is handed to GetReadWriteConnection on every fill and count, but
            ' Initialize replaces it with the thread's slot transaction whenever it is Nothing or
            ' its Connection is Nothing.
            daCurrentTransaction = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Starts with ordering by QuoteItemID ascending; the order strings are built here and again on
    ''' every fill, so edits to Order after construction take effect on the next fill.
    ''' </summary>
    Public Sub New()
        ' Set default ordering
        Init_order_Qquoteitem()
        
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#Region " Definition of fields "

    ''' <summary>
    ''' Indexed by the Attribute enum values, so both must keep the same order. The aliases TM1 and
    ''' T2 to T9 are those of the row queries in executePrivate. Order strings built from this array
    ''' are pasted into those queries, so renaming an alias or join there breaks ordering. The count
    ''' query uses the same aliases and never takes an order string.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"T3.[QuoteNo]", "T3.[QuoteDateTime]", "T3.[QuoteMessage]", "TM1.[QuoteItemID]", "T2.[ItemCode]", "TM1.[QuoteItemDescription]", "TM1.[QuoteItemQty]", "TM1.[QuoteItemPrice]", "T4.[CompanyName]", "T6.[ContactFirstName]", "T6.[ContactLastName]", "T6.[ContactEmail]", "T6.[ContactPhone1]", "T6.[ContactFax]", "T7.[ContactFirstName]", "T7.[ContactLastName]", "T5.[PaymentDescription]", "T3.[QuoteFreight]", "T9.[QuoteSectionDesc]", "TM1.[QuoteSectionID]", "TM1.[qLeadLeadTimeID]", "T8.[LeadTimeDescription]"}

    ''' <summary>
    ''' Raw text given to Filter; filterString holds the form produced from it by QueryHelper, which
    ''' is the one pasted into the SQL.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Begins with " ORDER BY " when Order has entries and is empty otherwise; it is used both as a
    ''' trailing clause and inside ROW_NUMBER() OVER ( ... ).
    ''' </summary>
    Private orderString As String
    ''' <summary>
    ''' Same attributes as orderString with every direction flipped.
    ''' </summary>
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute objects; GetOrderString casts each element to OrderAttribute, so any
    ''' other element type fails when a fill starts.
    ''' </summary>
    Private orderArray As ArrayList

#End Region

#Region " Definition of public properties "

    ' Ordering properties
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    ' Definitions of class helper methods
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Joins the column text of each OrderAttribute in list order. An entry whose ascending
        ' flag equals AscendingOrder is written plain, and any other gets " DESC", so passing
        ' False reverses every direction.
        Dim orderAttr As OrderAttribute
        Dim ret As String = ""
        Dim separator As String = ""
        ' An empty list leaves the separator empty and the loop adds nothing, so the result is ""
        ' and the queries get no ORDER BY.
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        For Each orderAttr In ListOrder
            ' Example: Order holding QuoteItemID ascending gives " ORDER BY  TM1.[QuoteItemID]"
            ' for True and " ORDER BY  TM1.[QuoteItemID] DESC" for False; a second entry would be
            ' appended after ", ".
            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                ret = ret & separator & " " & orderAttr.OrderAttributeString
            Else
                ret = ret & separator & " " & orderAttr.OrderAttributeString & " DESC"
            End If
            separator = ", "
        Next
        Return ret
    End Function

    ' Definition of MissingMappingAction property

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Always reports Passthrough, and the setter discards whatever it is given.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ' Definition of MissingSchemaAction property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Always reports Ignore, and the setter discards whatever it is given.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ' Definition of TableMappings property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is built on each read, so mappings a caller adds are not kept
            ' and no fill consults them.
            Dim tm As DataTableMappingCollection = New DataTableMappingCollection()
            Return tm
        End Get
    End Property

    ' Definition of FillSchema method

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables already in the dataset without querying the database, and schemaType
        ' is not looked at; a dataset with no tables gives an empty array because the bound is -1.
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ' Definition of Update method

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Any call throws, so this adapter cannot write rows back.
        Throw New InvalidOperationException
    End Function

    ' Definition of GetFillParameters method

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' Built once and cached. This array only carries the quote id between calls;
            ' executePrivate and GetInternalRecordCount add their own @intQuoteID parameter to
            ' their commands.
            Dim provFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = provFactory.CreateParameter()
            param1.ParameterName = "intQuoteID"
            param1.DbType = System.Data.DbType.Int64
            fillDataParameters = New DbParameter() { param1 }
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal intQuoteID As System.Int64)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Storing the id here is what lets the untyped Fill and FillPage overloads, which take no
        ' id, read it back later.
        fillDataParameters(0).Value = intQuoteID
    End Sub

#End Region

#Region " Definition of private fields "

    ''' <summary>
    ''' Target dataset of the current fill; each fill overload reassigns it before executePrivate
    ''' adds rows to it.
    ''' </summary>
    Private vwQuoteReportSet As vwQuoteReportDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction

    ''' <summary>
    ''' Holds a single parameter whose Value is the last quote id passed to a typed fill or count.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Row being built for the current result record; it is created, filled and added within one
    ''' pass of the read loop.
    ''' </summary>
    Private rowqQuoteItem As vwQuoteReportDataSet.qQuoteItemRow


    ''' <summary>
    ''' Result of the last count; Initialize resets it to 0.
    ''' </summary>
    Private m_RecordCount As Integer


#End Region


#Region " Definition of public methods "

    Public Overridable Function Fill( _
        ByVal dataSet As vwQuoteReportDataSet, _
        ByVal intQuoteID As System.Int64) As Integer Implements IvwQuoteReportDataAdapter.Fill

        Initialize()

        Me.vwQuoteReportSet = dataSet

        Me.SetFillParameters(intQuoteID)

        Me.AV8intQuot = intQuoteID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Taken before the query so the return value counts only rows this call adds.
        Dim rowsBefore As Integer = dataSet.qQuoteItem.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' maxRows -1 picks the unbounded query, and because the row counter starts at 0 and
            ' only grows, the read loop never hits the limit and runs to the end of the results.
            Me.executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        ' Existing rows are not cleared first; e.g. 3 rows present before and 8 after returns 5.
        Return dataSet.qQuoteItem.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillPage( _
        ByVal dataSet As vwQuoteReportDataSet, _
        ByVal intQuoteID As System.Int64, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer Implements IvwQuoteReportDataAdapter.FillPage

        ' Same sequence as Fill, including setting AV8intQuot only after Initialize has reset it
        ' to 0.
        Initialize()

        Me.vwQuoteReportSet = dataSet

        Me.SetFillParameters(intQuoteID)

        Me.AV8intQuot = intQuoteID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow is zero-based and maxRows is the page size; see executePrivate for how each
            ' pair turns into SQL.
            Me.executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        ' Returns 0 whatever was loaded; callers that need a total call GetRecordCount or count
        ' the table's rows.
        Return 0
    End Function

    Public Overridable Function GetRecordCount( _
        ByVal intQuoteID As System.Int64) As Integer Implements IvwQuoteReportDataAdapter.GetRecordCount

        Try
            ' Initialize sits inside the Try, so Cleanup still disposes the DataStore if it or the
            ' count fails.
            Initialize()
            Me.SetFillParameters(intQuoteID)

            ' The count honors the current Filter but takes no order string, since ordering cannot
            ' change a count.
            Return GetInternalRecordCount(intQuoteID)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount( _
        ByVal intQuoteID As System.Int64) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim whereString As String
        ' Same where text as executePrivate. filterString goes directly in front of the QuoteID
        ' test, and when Filter was never set it is Nothing, which concatenates as empty and
        ' leaves only the QuoteID condition.
        whereString = " WHERE " & filterString & "  TM1.[QuoteID] = @intQuoteID"

        ' Uses the same joins and Filter as the row queries, so the count matches the rows a fill
        ' returns. The INNER joins drop any line whose item, quote, company, payment or
        ' either contact is missing. Lead time and section are LEFT joins, so a line without them
        ' is kept with those columns null.
        Me.scmdbuf = "SELECT COUNT(*) " & "FROM (((((((([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID])" & whereString & "  "

        cmqQuoteItemSelect1 = connDefault.GetCommand(Me.scmdbuf, False)
        ' Adds the parameter only when the returned command has none, so a command that already
        ' carries @intQuoteID does not get a second one.
        If cmqQuoteItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", DbType.Int64))
        End If

        ' Binds by position 0, the single parameter the count query uses.
        cmqQuoteItemSelect1.SetParameter(0, intQuoteID)

        cmqQuoteItemSelect1.ErrorMask = cmqQuoteItemSelect1.ErrorMask Or DeKlarit.Data.ErrorMask.BadConnection

        qQuoteItemSelect1 = cmqQuoteItemSelect1.FetchData()

        ' A null first column is read as a count of zero.
        If qQuoteItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qQuoteItemSelect1.GetInt32(0)
        End If

        ' The reader is closed before returning; GetRecordCount's Finally then disposes the
        ' DataStore.
        qQuoteItemSelect1.Close()

        Return m_RecordCount

    End Function

    ' Definition of Fill method

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwQuoteReportDataAdapter.Fill
        ' The field is overwritten here, so a later fill targets whichever dataset this overload
        ' last resolved.
        vwQuoteReportSet = TryCast(dataSet, vwQuoteReportDataSet)

        If Not vwQuoteReportSet Is Nothing Then
            ' The typed overload takes the quote id from the stored fill parameter, so an earlier
            ' Fill, FillPage or GetRecordCount with an id must have stored one; otherwise
            ' ArgumentException is thrown.
            Return Fill(vwQuoteReportSet)
        Else
            vwQuoteReportSet = New vwQuoteReportDataSet()
            ' Loads into a temporary typed dataset, then Merge copies its rows into the caller's
            ' dataset; the returned count is the number added to the temporary set.
            Dim rowsLoaded As Integer = Fill(vwQuoteReportSet)
            dataSet.Merge(vwQuoteReportSet)
            Return rowsLoaded
        End If
    End Function

    ' Definition of FillPage method

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteReportDataAdapter.FillPage
        vwQuoteReportSet = TryCast(dataSet, vwQuoteReportDataSet)

        If Not vwQuoteReportSet Is Nothing Then
            Return FillPage(vwQuoteReportSet, startRow, maxRows)

        Else
            vwQuoteReportSet = New vwQuoteReportDataSet()
            ' Same route as the untyped Fill, but the result is 0 either way because the typed
            ' FillPage always returns 0.
            FillPage(vwQuoteReportSet, startRow, maxRows)
            dataSet.Merge(vwQuoteReportSet)
            Return 0
        End If
    End Function

    ' Definition of Fill method with strongly-typed dataset parameter

    Public Overridable Function Fill(ByVal dataSet As vwQuoteReportDataSet) As Integer Implements IvwQuoteReportDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            ' The stored Int64 goes through its text form and back, e.g. 42 becomes "42" and
            ' parses to 42, before the id-taking Fill runs.
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException
        End If

        Return 0
    End Function

    ' Definition of FillPage method with strongly-typed dataset parameter

    Public Overridable Function FillPage(ByVal dataSet As vwQuoteReportDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteReportDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            ' Reuses the stored id exactly as the untyped Fill does and throws ArgumentException
            ' when no id has been stored yet.
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If

        Return 0
    End Function
#End Region

#Region " Definition of private methods "
    ''' <summary>
    ''' Command and reader for the count query; the Select2 pair below serves the row queries.
    ''' </summary>
    Dim cmqQuoteItemSelect1 As DeKlarit.Data.ReadWriteCommand
    Dim qQuoteItemSelect1 As IDataReader
    Dim cmqQuoteItemSelect2 As DeKlarit.Data.ReadWriteCommand
    Dim qQuoteItemSelect2 As IDataReader


    Private m_QuoteItemQty As Integer
    Private AV8intQuot As System.Int64
    Private m_QuoteItemID As System.Int64
    Private m_QuoteSectionID As System.Int64
    Private m_qLeadLeadTimeID As System.Int64
    Private m_ItemID As System.Int64
    Private m_qQuoteCustomerCompanyCompanyID As System.Int64
    Private m_PaymentID As System.Int64
    Private m_qCustomerContactContactID As System.Int64
    Private m_qEmployeeContactContactID As System.Int64
    Private m_QuoteID As System.Int64
    Private m_QuoteItemPrice As System.Decimal
    Private m_QuoteFreight As System.Decimal
    ''' <summary>
    ''' Price times quantity for the current row, computed in the read loop rather than read from
    ''' the database.
    ''' </summary>
    Private m_QuoteItemTotalPrice As System.Decimal
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m_QuoteDateTime As DateTime
    Private m__QuoteNoIsNull As System.Boolean
    Private m__QuoteDateTimeIsNull As System.Boolean
    Private m__QuoteMessageIsNull As System.Boolean
    Private m__QuoteItemIDIsNull As System.Boolean
    Private m__ItemCodeIsNull As System.Boolean
    Private m__QuoteItemDescriptionIsNull As System.Boolean
    Private m__QuoteItemQtyIsNull As System.Boolean
    Private m__QuoteItemPriceIsNull As System.Boolean
    Private m__qQuoteCustomerCompanyCompanyNameIsNull As System.Boolean
    Private m__qCustomerContactContactFirstNameIsNull As System.Boolean
    Private m__qCustomerContactContactLastNameIsNull As System.Boolean
    Private m__qCustomerContactContactEmailIsNull As System.Boolean
    Private m__qCustomerContactContactPhone1IsNull As System.Boolean
    Private m__qCustomerContactContactFaxIsNull As System.Boolean
    Private m__qEmployeeContactContactFirstNameIsNull As System.Boolean
    Private m__qEmployeeContactContactLastNameIsNull As System.Boolean
    Private m__PaymentDescriptionIsNull As System.Boolean
    Private m__QuoteFreightIsNull As System.Boolean
    Private m__QuoteSectionDescIsNull As System.Boolean
    Private m__QuoteSectionIDIsNull As System.Boolean
    Private m__qLeadLeadTimeIDIsNull As System.Boolean
    Private m__qLeadLeadTimeDescriptionIsNull As System.Boolean
    Private m__ItemIDIsNull As System.Boolean
    Private m__qQuoteCustomerCompanyCompanyIDIsNull As System.Boolean
    Private m__PaymentIDIsNull As System.Boolean
    Private m__qCustomerContactContactIDIsNull As System.Boolean
    Private m__qEmployeeContactContactIDIsNull As System.Boolean
    Private m__QuoteIDIsNull As System.Boolean
    Private m_QuoteSectionDesc As System.String
    Private m_QuoteNo As System.String
    Private m_QuoteMessage As System.String
    Private m_ItemCode As System.String
    Private m_QuoteItemDescription As System.String
    Private m_qQuoteCustomerCompanyCompanyName As System.String
    Private m_qCustomerContactContactFirstName As System.String
    Private m_qCustomerContactContactLastName As System.String
    Private m_qCustomerContactContactEmail As System.String
    Private m_qCustomerContactContactPhone1 As System.String
    Private m_qCustomerContactContactFax As System.String
    Private m_qEmployeeContactContactFirstName As System.String
    Private m_qEmployeeContactContactLastName As System.String
    Private m_PaymentDescription As System.String
    Private m_qLeadLeadTimeDescription As System.String

    ''' <summary>
    ''' Created once per adapter instance with the SqlClient provider and the configured connection
    ''' string; every fill and count gets its connection from it and disposes it through Cleanup.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    Private resourceManagerDefault As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection




    ''' <summary>
    ''' Expects the caller to have set connDefault, AV8intQuot, orderString and vwQuoteReportSet
    ''' first; Fill and FillPage do this in that order before calling it.
    ''' </summary>
    Public Sub executePrivate(startRow As Integer, maxRows As Integer)
        Dim i As Integer

        ' Rebuilt for each call from the current filterString, so a Filter change between fills
        ' applies to the next query.
        m_WhereString = " WHERE " & filterString & "  TM1.[QuoteID] = @intQuoteID"

        ' Any negative maxRows means no limit; zero or more means a page.
        If maxRows >= 0 Then
            If (startRow = 0) Then
                ' First page: FillPage(ds, id, 0, 25) produces "SELECT TOP 25 ..." with the join,
                ' where text and orderString, so the database returns only the first 25 rows in
                ' the requested order.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  T3.[QuoteNo], T3.[QuoteDateTime], T3.[QuoteMessage], TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T4.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, T6.[ContactEmail] AS qCustomerContactContactEmail, T6.[ContactPhone1] AS qCustomerContactContactPhone1, T6.[ContactFax] AS qCustomerContactContactFax, T7.[ContactFirstName] AS qEmployeeContactContactFirstName, T7.[ContactLastName] AS qEmployeeContactContactLastName, T5.[PaymentDescription], T3.[QuoteFreight], T9.[QuoteSectionDesc], TM1.[QuoteSectionID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID, T8.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], T3.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, T3.[PaymentID], T3.[qCustomerContactContactID] AS qCustomerContactContactID, T3.[qEmployeeContactContactID] AS qEmployeeContactContactID, TM1.[QuoteID] " & _
                  " FROM (((((((([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID])" & m_WhereString & "" & orderString & ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Later pages number every matching row with ROW_NUMBER in orderString's order and
                ' keep a window; the outer ORDER BY DK_PAGENUM returns the page in that same
                ' order.
                scmdbuf = " SELECT * FROM ( SELECT  T3.[QuoteNo], T3.[QuoteDateTime], T3.[QuoteMessage], TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T4.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, T6.[ContactEmail] AS qCustomerContactContactEmail, T6.[ContactPhone1] AS qCustomerContactContactPhone1, T6.[ContactFax] AS qCustomerContactContactFax, T7.[ContactFirstName] AS qEmployeeContactContactFirstName, T7.[ContactLastName] AS qEmployeeContactContactLastName, T5.[PaymentDescription], T3.[QuoteFreight], T9.[QuoteSectionDesc], TM1.[QuoteSectionID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID, T8.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], T3.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, T3.[PaymentID], T3.[qCustomerContactContactID] AS qCustomerContactContactID, T3.[qEmployeeContactContactID] AS qEmployeeContactContactID, TM1.[QuoteID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM " & _
                  "  FROM (((((((([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID]) " & m_WhereString & _
                  " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND "
                ' Example: startRow 20 and maxRows 10 give BETWEEN 21 AND 30, the eleventh page of
                ' ten rows counted from 1.
                scmdbuf = scmdbuf & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' Unbounded form used by Fill: same columns and joins with no TOP or window, sorted by
            ' orderString when Order has entries.
            scmdbuf = "SELECT T3.[QuoteNo], T3.[QuoteDateTime], T3.[QuoteMessage], TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T4.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, T6.[ContactEmail] AS qCustomerContactContactEmail, T6.[ContactPhone1] AS qCustomerContactContactPhone1, T6.[ContactFax] AS qCustomerContactContactFax, T7.[ContactFirstName] AS qEmployeeContactContactFirstName, T7.[ContactLastName] AS qEmployeeContactContactLastName, T5.[PaymentDescription], T3.[QuoteFreight], T9.[QuoteSectionDesc], TM1.[QuoteSectionID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID, T8.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], T3.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, T3.[PaymentID], T3.[qCustomerContactContactID] AS qCustomerContactContactID, T3.[qEmployeeContactContactID] AS qEmployeeContactContactID, TM1.[QuoteID]" & _
              " FROM (((((((([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID])" & m_WhereString & "" & orderString & " "
        End If

        cmqQuoteItemSelect2 = connDefault.GetCommand(Me.scmdbuf, False)
        ' Same guard as the count query, keeping a single @intQuoteID parameter on the command.
        If cmqQuoteItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", DbType.Int64))
        End If

        cmqQuoteItemSelect2.SetParameter(0, AV8intQuot)

        cmqQuoteItemSelect2.ErrorMask = cmqQuoteItemSelect2.ErrorMask Or DeKlarit.Data.ErrorMask.BadConnection

        qQuoteItemSelect2 = cmqQuoteItemSelect2.FetchData()

        i = 0
        ' i counts the rows added. With maxRows 10 the loop stops after 10 even when the reader
        ' has more, and with maxRows 0 it stops before reading any row.
        While cmqQuoteItemSelect2.HasMoreRows AndAlso Not ( i = maxRows )
            'Transfer contents of record in qQuoteItem to buffer
            m_QuoteNo = dsDefault.Db.GetString(qQuoteItemSelect2, 0, m__QuoteNoIsNull)
            ' Ordinals follow the SELECT list, from 0 for QuoteNo to 27 for QuoteID, so reordering
            ' or inserting a selected column means renumbering every read here.
            m_QuoteDateTime = dsDefault.Db.GetDateTime(qQuoteItemSelect2, 1, m__QuoteDateTimeIsNull)
            m_QuoteMessage = dsDefault.Db.GetString(qQuoteItemSelect2, 2, m__QuoteMessageIsNull)
            m_QuoteItemID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 3, m__QuoteItemIDIsNull)
            m_ItemCode = dsDefault.Db.GetString(qQuoteItemSelect2, 4, m__ItemCodeIsNull)
            m_QuoteItemDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 5, m__QuoteItemDescriptionIsNull)
            m_QuoteItemQty = dsDefault.Db.GetInt32(qQuoteItemSelect2, 6, m__QuoteItemQtyIsNull)
            m_QuoteItemPrice = dsDefault.Db.GetDecimal(qQuoteItemSelect2, 7, m__QuoteItemPriceIsNull)
            m_qQuoteCustomerCompanyCompanyName = dsDefault.Db.GetString(qQuoteItemSelect2, 8, m__qQuoteCustomerCompanyCompanyNameIsNull)
            m_qCustomerContactContactFirstName = dsDefault.Db.GetString(qQuoteItemSelect2, 9, m__qCustomerContactContactFirstNameIsNull)
            m_qCustomerContactContactLastName = dsDefault.Db.GetString(qQuoteItemSelect2, 10, m__qCustomerContactContactLastNameIsNull)
            m_qCustomerContactContactEmail = dsDefault.Db.GetString(qQuoteItemSelect2, 11, m__qCustomerContactContactEmailIsNull)
            m_qCustomerContactContactPhone1 = dsDefault.Db.GetString(qQuoteItemSelect2, 12, m__qCustomerContactContactPhone1IsNull)
            m_qCustomerContactContactFax = dsDefault.Db.GetString(qQuoteItemSelect2, 13, m__qCustomerContactContactFaxIsNull)
            m_qEmployeeContactContactFirstName = dsDefault.Db.GetString(qQuoteItemSelect2, 14, m__qEmployeeContactContactFirstNameIsNull)
            m_qEmployeeContactContactLastName = dsDefault.Db.GetString(qQuoteItemSelect2, 15, m__qEmployeeContactContactLastNameIsNull)
            m_PaymentDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 16, m__PaymentDescriptionIsNull)
            m_QuoteFreight = dsDefault.Db.GetDecimal(qQuoteItemSelect2, 17, m__QuoteFreightIsNull)
            m_QuoteSectionDesc = dsDefault.Db.GetString(qQuoteItemSelect2, 18, m__QuoteSectionDescIsNull)
            m_QuoteSectionID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 19, m__QuoteSectionIDIsNull)
            m_qLeadLeadTimeID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 20, m__qLeadLeadTimeIDIsNull)
            m_qLeadLeadTimeDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 21, m__qLeadLeadTimeDescriptionIsNull)
            m_ItemID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 22, m__ItemIDIsNull)
            m_qQuoteCustomerCompanyCompanyID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 23, m__qQuoteCustomerCompanyCompanyIDIsNull)
            m_PaymentID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 24, m__PaymentIDIsNull)
            m_qCustomerContactContactID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 25, m__qCustomerContactContactIDIsNull)
            m_qEmployeeContactContactID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 26, m__qEmployeeContactContactIDIsNull)
            m_QuoteID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 27, m__QuoteIDIsNull)

            m_ItemCode = dsDefault.Db.GetString(qQuoteItemSelect2, 4, m__ItemCodeIsNull)
            m_QuoteNo = dsDefault.Db.GetString(qQuoteItemSelect2, 0, m__QuoteNoIsNull)
            m_QuoteDateTime = dsDefault.Db.GetDateTime(qQuoteItemSelect2, 1, m__QuoteDateTimeIsNull)
            m_QuoteMessage = dsDefault.Db.GetString(qQuoteItemSelect2, 2, m__QuoteMessageIsNull)
            m_QuoteFreight = dsDefault.Db.GetDecimal(qQuoteItemSelect2, 17, m__QuoteFreightIsNull)
            m_qQuoteCustomerCompanyCompanyID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 23, m__qQuoteCustomerCompanyCompanyIDIsNull)
            m_PaymentID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 24, m__PaymentIDIsNull)
            m_qCustomerContactContactID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 25, m__qCustomerContactContactIDIsNull)
            m_qEmployeeContactContactID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 26, m__qEmployeeContactContactIDIsNull)
            m_qQuoteCustomerCompanyCompanyName = dsDefault.Db.GetString(qQuoteItemSelect2, 8, m__qQuoteCustomerCompanyCompanyNameIsNull)
            m_PaymentDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 16, m__PaymentDescriptionIsNull)
            m_qCustomerContactContactFirstName = dsDefault.Db.GetString(qQuoteItemSelect2, 9, m__qCustomerContactContactFirstNameIsNull)
            m_qCustomerContactContactLastName = dsDefault.Db.GetString(qQuoteItemSelect2, 10, m__qCustomerContactContactLastNameIsNull)
            m_qCustomerContactContactEmail = dsDefault.Db.GetString(qQuoteItemSelect2, 11, m__qCustomerContactContactEmailIsNull)
            m_qCustomerContactContactPhone1 = dsDefault.Db.GetString(qQuoteItemSelect2, 12, m__qCustomerContactContactPhone1IsNull)
            m_qCustomerContactContactFax = dsDefault.Db.GetString(qQuoteItemSelect2, 13, m__qCustomerContactContactFaxIsNull)
            m_qEmployeeContactContactFirstName = dsDefault.Db.GetString(qQuoteItemSelect2, 14, m__qEmployeeContactContactFirstNameIsNull)
            m_qEmployeeContactContactLastName = dsDefault.Db.GetString(qQuoteItemSelect2, 15, m__qEmployeeContactContactLastNameIsNull)
            m_qLeadLeadTimeDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 21, m__qLeadLeadTimeDescriptionIsNull)
            m_QuoteSectionDesc = dsDefault.Db.GetString(qQuoteItemSelect2, 18, m__QuoteSectionDescIsNull)
            ' Example: price 12.50 and quantity 4 give 50.00; the multiplication uses the buffered
            ' values even when either null flag is set.
            m_QuoteItemTotalPrice = m_QuoteItemPrice * m_QuoteItemQty
            ' Creates a detached row with the qQuoteItem schema; it joins the table only in
            ' AddRowQquoteitem.
            rowqQuoteItem = vwQuoteReportSet.qQuoteItem.NewqQuoteItemRow()

            'Set field values in vwQuoteReportSet.qQuoteItem
            rowqQuoteItem("QuoteNo") = IIf(m__QuoteNoIsNull, DBNull.Value, m_QuoteNo)
            ' Each null flag from the read picks DBNull.Value over the buffer, so a null column is
            ' stored as DBNull instead of a value left over from an earlier row.
            rowqQuoteItem("QuoteDateTime") = IIf(m__QuoteDateTimeIsNull, DBNull.Value, m_QuoteDateTime)
            rowqQuoteItem("QuoteMessage") = IIf(m__QuoteMessageIsNull, DBNull.Value, m_QuoteMessage)
            rowqQuoteItem("QuoteItemID") = IIf(m__QuoteItemIDIsNull, DBNull.Value, m_QuoteItemID)
            rowqQuoteItem("ItemCode") = IIf(m__ItemCodeIsNull, DBNull.Value, m_ItemCode)
            rowqQuoteItem("QuoteItemDescription") = IIf(m__QuoteItemDescriptionIsNull, DBNull.Value, m_QuoteItemDescription)
            rowqQuoteItem("QuoteItemQty") = IIf(m__QuoteItemQtyIsNull, DBNull.Value, m_QuoteItemQty)
            rowqQuoteItem("QuoteItemPrice") = IIf(m__QuoteItemPriceIsNull, DBNull.Value, m_QuoteItemPrice)
            ' Written through the typed property with no null check, so every loaded row gets a
            ' total.
            rowqQuoteItem.QuoteItemTotalPrice = m_QuoteItemTotalPrice
            rowqQuoteItem("qQuoteCustomerCompanyCompanyName") = IIf(m__qQuoteCustomerCompanyCompanyNameIsNull, DBNull.Value, m_qQuoteCustomerCompanyCompanyName)
            rowqQuoteItem("qCustomerContactContactFirstName") = IIf(m__qCustomerContactContactFirstNameIsNull, DBNull.Value, m_qCustomerContactContactFirstName)
            rowqQuoteItem("qCustomerContactContactLastName") = IIf(m__qCustomerContactContactLastNameIsNull, DBNull.Value, m_qCustomerContactContactLastName)
            rowqQuoteItem("qCustomerContactContactEmail") = IIf(m__qCustomerContactContactEmailIsNull, DBNull.Value, m_qCustomerContactContactEmail)
            rowqQuoteItem("qCustomerContactContactPhone1") = IIf(m__qCustomerContactContactPhone1IsNull, DBNull.Value, m_qCustomerContactContactPhone1)
            rowqQuoteItem("qCustomerContactContactFax") = IIf(m__qCustomerContactContactFaxIsNull, DBNull.Value, m_qCustomerContactContactFax)
            rowqQuoteItem("qEmployeeContactContactFirstName") = IIf(m__qEmployeeContactContactFirstNameIsNull, DBNull.Value, m_qEmployeeContactContactFirstName)
            rowqQuoteItem("qEmployeeContactContactLastName") = IIf(m__qEmployeeContactContactLastNameIsNull, DBNull.Value, m_qEmployeeContactContactLastName)
            rowqQuoteItem("PaymentDescription") = IIf(m__PaymentDescriptionIsNull, DBNull.Value, m_PaymentDescription)
            rowqQuoteItem("QuoteFreight") = IIf(m__QuoteFreightIsNull, DBNull.Value, m_QuoteFreight)
            rowqQuoteItem("QuoteSectionDesc") = IIf(m__QuoteSectionDescIsNull, DBNull.Value, m_QuoteSectionDesc)
            rowqQuoteItem("QuoteSectionID") = IIf(m__QuoteSectionIDIsNull, DBNull.Value, m_QuoteSectionID)
            rowqQuoteItem("qLeadLeadTimeID") = IIf(m__qLeadLeadTimeIDIsNull, DBNull.Value, m_qLeadLeadTimeID)
            rowqQuoteItem("qLeadLeadTimeDescription") = IIf(m__qLeadLeadTimeDescriptionIsNull, DBNull.Value, m_qLeadLeadTimeDescription)

            ' Adding before the counter and reader advance keeps i equal to the number of rows in
            ' the table from this call.
            AddRowQquoteitem()


            i = i + 1
            ' The current row has already been copied, so Read moves to the next one, and a False
            ' result ends the loop on its next test.
            cmqQuoteItemSelect2.HasMoreRows = qQuoteItemSelect2.Read
        End While

        qQuoteItemSelect2.Close()
        ' Disposes the DataStore on the success path; the calling Fill or FillPage disposes it
        ' again in its Finally, which also covers an exception thrown inside this method.
        Cleanup()

    End Sub

#End Region

#Region " Definition of protected methods "

    ''' <summary>
    ''' Runs after every fill and count; the next call gets a fresh connection from dsDefault.
    ''' </summary>
    Protected Sub Cleanup()
        ' Close resources
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowQquoteitem()
        vwQuoteReportSet.qQuoteItem.AddqQuoteItemRow(rowqQuoteItem)
        ' Marks the row Unchanged so the dataset does not list loaded report rows as pending
        ' inserts.
        rowqQuoteItem.AcceptChanges()
    End Sub

#End Region

#Region " Definition of public properties "
    ' Filtering property
    Public Property Filter() As String Implements IvwQuoteReportDataAdapter.Filter
        Get
            ' Returns the raw condition as set, not the form pasted into the SQL.
            Return Me.filterCondition
        End Get
        Set(ByVal value As String)
            Me.filterCondition = value
            ' Both the row queries and the count read filterString, so setting Filter changes what
            ' each of them returns.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region " Class Helper Methods "

    Private Sub Init_order_Qquoteitem()
        Me.Order = New ArrayList()
        ' Entries built from Attribute values resolve their SQL column text at construction; this
        ' one becomes TM1.[QuoteItemID].
        Me.Order.Add(New OrderAttribute(Attribute.QuoteItemID, True))

    End Sub


#End Region

    ' -----------------------------------------------------------------------------
    ' Definition of column names in database qQuoteItem table
    ' -----------------------------------------------------------------------------

    Public Enum Attribute
        ''' <summary>
        ''' Example of the index rule: Attribute.ItemCode is 4 and attributeNames(4) is
        ''' T2.[ItemCode]; a value outside 0 to 21 would fail the array lookup.
        ''' </summary>
        QuoteNo = 0
        QuoteDateTime = 1
        QuoteMessage = 2
        QuoteItemID = 3
        ItemCode = 4
        QuoteItemDescription = 5
        QuoteItemQty = 6
        QuoteItemPrice = 7
        qQuoteCustomerCompanyCompanyName = 8
        qCustomerContactContactFirstName = 9
        qCustomerContactContactLastName = 10
        qCustomerContactContactEmail = 11
        qCustomerContactContactPhone1 = 12
        qCustomerContactContactFax = 13
        qEmployeeContactContactFirstName = 14
        qEmployeeContactContactLastName = 15
        PaymentDescription = 16
        QuoteFreight = 17
        QuoteSectionDesc = 18
        QuoteSectionID = 19
        qLeadLeadTimeID = 20
        qLeadLeadTimeDescription = 21
    End Enum

#Region " Definition of OrderAttribute class "

    ''' <summary>
    ''' Holds one ORDER BY entry: the attribute, its direction, and the SQL column text taken from
    ''' attributeNames when constructed.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As vwQuoteReportDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New( _
            ByVal attrName As vwQuoteReportDataAdapter.Attribute, _
            ByVal attrAscending As Boolean)

            Me.OrderAttributeName = attrName
            Me.OrderAttributeAscending = attrAscending
            ' The column text is fixed here, so changing OrderAttributeName afterwards does not
            ' change what GetOrderString writes.
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New( _
            ByVal attrName As vwQuoteReportDataAdapter.Attribute)

            ' Default ordering is ascending
            Me.OrderAttributeName = attrName
            ' Ascending by default, so this entry gets no DESC in orderString and does get DESC in
            ' reverseOrderString.
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

#End Region


    Public Shared Function GetAttributeName(ByVal attr As Attribute) As String
        ' Looks up the column text used in ORDER BY, e.g. Attribute.QuoteFreight gives
        ' T3.[QuoteFreight].
        Return attributeNames(attr)
    End Function

    ''' <summary>
    ''' Called at the start of every typed fill and count, so buffers and null flags carry nothing
    ''' over from a previous call.
    ''' </summary>
    Private Sub Initialize()

        resourceManagerDefault = DeKlarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)

        ' Resetting the quote id here is why callers must assign AV8intQuot only after Initialize
        ' returns.
        AV8intQuot = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__QuoteNoIsNull = False
        m_QuoteNo = ""
        m__QuoteDateTimeIsNull = False
        m_QuoteDateTime = Nothing
        m__QuoteMessageIsNull = False
        m_QuoteMessage = ""
        m__QuoteItemIDIsNull = False
        m_QuoteItemID = 0
        m__ItemCodeIsNull = False
        m_ItemCode = ""
        m__QuoteItemDescriptionIsNull = False
        m_QuoteItemDescription = ""
        m__QuoteItemQtyIsNull = False
        m_QuoteItemQty = 0
        m__QuoteItemPriceIsNull = False
        m_QuoteItemPrice = 0
        m__qQuoteCustomerCompanyCompanyNameIsNull = False
        m_qQuoteCustomerCompanyCompanyName = ""
        m__qCustomerContactContactFirstNameIsNull = False
        m_qCustomerContactContactFirstName = ""
        m__qCustomerContactContactLastNameIsNull = False
        m_qCustomerContactContactLastName = ""
        m__qCustomerContactContactEmailIsNull = False
        m_qCustomerContactContactEmail = ""
        m__qCustomerContactContactPhone1IsNull = False
        m_qCustomerContactContactPhone1 = ""
        m__qCustomerContactContactFaxIsNull = False
        m_qCustomerContactContactFax = ""
        m__qEmployeeContactContactFirstNameIsNull = False
        m_qEmployeeContactContactFirstName = ""
        m__qEmployeeContactContactLastNameIsNull = False
        m_qEmployeeContactContactLastName = ""
        m__PaymentDescriptionIsNull = False
        m_PaymentDescription = ""
        m__QuoteFreightIsNull = False
        m_QuoteFreight = 0
        m__QuoteSectionDescIsNull = False
        m_QuoteSectionDesc = ""
        m__QuoteSectionIDIsNull = False
        m_QuoteSectionID = 0
        m__qLeadLeadTimeIDIsNull = False
        m_qLeadLeadTimeID = 0
        m__qLeadLeadTimeDescriptionIsNull = False
        m_qLeadLeadTimeDescription = ""
        m__ItemIDIsNull = False
        m_ItemID = 0
        m__qQuoteCustomerCompanyCompanyIDIsNull = False
        m_qQuoteCustomerCompanyCompanyID = 0
        m__PaymentIDIsNull = False
        m_PaymentID = 0
        m__qCustomerContactContactIDIsNull = False
        m_qCustomerContactContactID = 0
        m__qEmployeeContactContactIDIsNull = False
        m_qEmployeeContactContactID = 0
        m__QuoteIDIsNull = False
        m_QuoteID = 0
        m_QuoteItemTotalPrice = 0

        ' An explicitly set Transaction takes priority while it is active. Otherwise the transaction
        ' stored in the thread's named data slot is used, which may be Nothing.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' GetNamedDataSlot returns the same slot for the same name on each call, and GetData
            ' reads only the current thread's value, so a transaction stored on another thread is
            ' not picked up.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub
End Class
