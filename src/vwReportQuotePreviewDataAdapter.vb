' Loads the item lines of one quote, each joined to its quote, item, customer company, payment
' terms, customer and employee contacts, lead time and section, into the qQuoteItem table of a
' typed dataset. Every Fill and FillPage overload ends up in the overloads that take a quote id.
' Those reset state with Initialize, bind the id, rebuild the ORDER BY from Order, take a
' connection from the shared DataStore and run executePrivate, which chooses one of three SELECT
' forms and copies each fetched row into a new table row. GetRecordCount counts over the same
' joins. Filter, Order and the last quote id, which is kept in the fill parameter, persist between
' calls and shape every later query, while Update only throws.
Imports System.Data.Common
Imports Deklarit.Utils
Imports Deklarit.Data

Public Class vwReportQuotePreviewDataAdapter
	Implements System.Data.IDataAdapter, IvwReportQuotePreviewDataAdapter

    ''' <summary>
    ''' Each member's ordinal position indexes attributeNames, so the enum and that array must keep
    ''' the same order and length. For example, Attribute.ItemCode is 5, which selects
    ''' "T2.[ItemCode]". Inserting a member here without a matching string at the same position
    ''' shifts every later mapping.
    ''' </summary>
    Public Enum Attribute
        QuoteID
        QuoteNo
        QuoteDateTime
        QuoteMessage
        QuoteItemID
        ItemCode
        QuoteItemDescription
        QuoteItemQty
        QuoteItemPrice
        qQuoteCustomerCompanyCompanyName
        qCustomerContactContactFirstName
        qCustomerContactContactLastName
        qCustomerContactContactEmail
        qCustomerContactContactPhone1
        qCustomerContactContactFax
        qEmployeeContactContactFirstName
        qEmployeeContactContactLastName
        PaymentDescription
        QuoteFreight
        QuoteSectionDesc
        QuoteSectionID
        qLeadLeadTimeID
        qLeadLeadTimeDescription
    End Enum

    ''' <summary>
    ''' One sort key of Order. It holds the attribute, its direction, and the SQL expression
    ''' resolved once at construction, which GetOrderString writes into the ORDER BY clause.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            ' Casting the enum to Integer gives its ordinal. For example, QuoteFreight is 18,
            ' which resolves to "T3.[QuoteFreight]".
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub
        ''' <summary>
        ''' The single-argument form defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub
    End Class

	''' <summary>
	''' These expressions use the TM1 and T2 to T9 aliases of the select queries in executePrivate,
	''' which the count query shares.
	''' </summary>
	Private Shared attributeNames As String() = New String() {
		"TM1.[QuoteID]", 
		"T3.[QuoteNo]", 
		"T3.[QuoteDateTime]", 
		"T3.[QuoteMessage]", 
		"TM1.[QuoteItemID]", 
		"T2.[ItemCode]", 
		"TM1.[QuoteItemDescription]", 
		"TM1.[QuoteItemQty]", 
		"TM1.[QuoteItemPrice]", 
		"T4.[CompanyName]", 
		"T6.[ContactFirstName]", 
		"T6.[ContactLastName]", 
		"T6.[ContactEmail]", 
		"T6.[ContactPhone1]", 
		"T6.[ContactFax]", 
		"T7.[ContactFirstName]", 
		"T7.[ContactLastName]", 
		"T5.[PaymentDescription]", 
		"T3.[QuoteFreight]", 
		"T9.[QuoteSectionDesc]", 
		"TM1.[QuoteSectionID]", 
		"TM1.[qLeadLeadTimeID]", 
		"T8.[LeadTimeDescription]"
	}

#Region "Private Member Variables"

	''' <summary>
	''' The typed dataset of the current fill. Each Fill and FillPage overwrites it, and
	''' executePrivate and AddRowQquoteitem add rows to its qQuoteItem table.
	''' </summary>
	Private vwReportQuotePreviewSet As vwReportQuotePreviewDataSet
	''' <summary>
	''' Passed to GetReadWriteConnection. When it is Nothing or its Connection is Nothing,
	''' Initialize replaces it with the transaction held in the thread's named slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' Raw text given to Filter. filterString is that text after QueryHelper.AddFilterString, and
	''' the queries place it directly before the quote-id condition.
	''' </summary>
	Private filterCondition As String
	Private filterString, filterStringCond As String
	''' <summary>
	''' Rebuilt from Order at construction and at the start of each Fill and FillPage, so a change
	''' to Order takes effect on the next fill, not immediately.
	''' </summary>
	Private orderString, reverseOrderString As String
	''' <summary>
	''' Expected to hold OrderAttribute instances. GetOrderString converts each element to
	''' OrderAttribute, so an element of any other type raises an invalid cast when the order string
	''' is built.
	''' </summary>
	Private orderArray As ArrayList

    ''' <summary>
    ''' Cached one-element array built by GetFillParameters. Element 0 holds the last quote id,
    ''' which the id-less Fill and FillPage overloads parse back.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' The row being built during the executePrivate loop; AddRowQquoteitem adds this same instance
    ''' to the table.
    ''' </summary>
    Private rowqQuoteItem As vwReportQuotePreviewDataSet.qQuoteItemRow
    Private AV8intQuot As Integer
    ''' <summary>
    ''' Result of the last count query; it is 0 when the count column comes back DBNull.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_QuoteItemQty As Integer
    Private m_QuoteItemID As Long
    Private m_QuoteSectionID As Long
    Private m_qLeadLeadTimeID As Long
    Private m_ItemID As Long
    Private m_qQuoteCustomerCompanyCompanyID As Long
    Private m_PaymentID As Long
    Private m_qCustomerContactContactID As Long
    Private m_qEmployeeContactContactID As Long
    Private m_QuoteID As Long
    Private m_QuoteItemPrice As Decimal
    Private m_QuoteFreight As Decimal
    ''' <summary>
    ''' Derived for each row as price times quantity, not read from the database.
    ''' </summary>
    Private m_QuoteItemTotalPrice As Decimal
    ''' <summary>
    ''' The most recently built SQL text, shared by the count and select paths.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m_QuoteDateTime As DateTime
    ''' <summary>
    ''' Each null flag is set by the Db.Get call for its column and decides whether the row receives
    ''' DBNull or the field's value.
    ''' </summary>
    Private m__QuoteNoIsNull As Boolean
    Private m__QuoteDateTimeIsNull As Boolean
    Private m__QuoteMessageIsNull As Boolean
    Private m__QuoteItemIDIsNull As Boolean
    Private m__ItemCodeIsNull As Boolean
    Private m__QuoteItemDescriptionIsNull As Boolean
    Private m__QuoteItemQtyIsNull As Boolean
    Private m__QuoteItemPriceIsNull As Boolean
    Private m__qQuoteCustomerCompanyCompanyNameIsNull As Boolean
    Private m__qCustomerContactContactFirstNameIsNull As Boolean
    Private m__qCustomerContactContactLastNameIsNull As Boolean
    Private m__qCustomerContactContactEmailIsNull As Boolean
    Private m__qCustomerContactContactPhone1IsNull As Boolean
    Private m__qCustomerContactContactFaxIsNull As Boolean
    Private m__qEmployeeContactContactFirstNameIsNull As Boolean
    Private m__qEmployeeContactContactLastNameIsNull As Boolean
    Private m__PaymentDescriptionIsNull As Boolean
    Private m__QuoteFreightIsNull As Boolean
    Private m__QuoteSectionDescIsNull As Boolean
    Private m__QuoteSectionIDIsNull As Boolean
    Private m__qLeadLeadTimeIDIsNull As Boolean
    Private m__qLeadLeadTimeDescriptionIsNull As Boolean
    Private m__ItemIDIsNull As Boolean
    Private m__qQuoteCustomerCompanyCompanyIDIsNull As Boolean
    Private m__PaymentIDIsNull As Boolean
    Private m__qCustomerContactContactIDIsNull As Boolean
    Private m__qEmployeeContactContactIDIsNull As Boolean
    Private m__QuoteIDIsNull As Boolean
    Private m_QuoteSectionDesc As String
    Private m_QuoteNo As String
    Private m_QuoteMessage As String
    Private m_ItemCode As String
    Private m_QuoteItemDescription As String
    Private m_qQuoteCustomerCompanyCompanyName As String
    Private m_qCustomerContactContactFirstName As String
    Private m_qCustomerContactContactLastName As String
    Private m_qCustomerContactContactEmail As String
    Private m_qCustomerContactContactPhone1 As String
    Private m_qCustomerContactContactFax As String
    Private m_qEmployeeContactContactFirstName As String
    Private m_qEmployeeContactContactLastName As String
    Private m_PaymentDescription As String
    Private m_qLeadLeadTimeDescription As String

    ' Define the DataStore object
    Dim dsDefault As DataStore
    Private resourceManagerMain As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    'Define the connections
    Private connDefault As ReadWriteConnection
    'Define the commands
    Private cmqQuoteItemSelect1 As ReadWriteCommand
    ''' <summary>
    ''' Reader for the count query, closed after its single value is read.
    ''' </summary>
    Private qQuoteItemSelect1 As IDataReader
    Private cmqQuoteItemSelect2 As ReadWriteCommand
    ''' <summary>
    ''' Reader for the row select, closed once the read loop ends.
    ''' </summary>
    Private qQuoteItemSelect2 As IDataReader

#End Region

	''' <summary>
	''' Creates the DataStore for the SqlClient provider with Configuration.ConnectionString and the
	''' thread slot name used for transactions. It then installs the default sort key and derives
	''' both order strings from it.
	''' </summary>
	Public Sub New()
		MyBase.New()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Qquoteitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, false)
	End Sub

	''' <summary>
	''' Used by both the count and the row queries. It can be set explicitly or left for Initialize
	''' to pick up from the thread slot.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	''' <summary>
	''' The getter returns the live list, so callers can add or remove OrderAttribute entries in
	''' place; the setter replaces the list. Neither path rebuilds orderString by itself.
	''' </summary>
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

    ''' <summary>
    ''' Builds the ORDER BY clause from the sort keys. With AscendingOrder True each key keeps its
    ''' direction; with False every direction is flipped, because DESC is added exactly where a
    ''' key's flag differs from AscendingOrder. Example: [QuoteID asc, ItemCode desc] with True
    ''' gives " ORDER BY  TM1.[QuoteID],  T2.[ItemCode] DESC", and with False gives " ORDER BY
    ''' TM1.[QuoteID] DESC,  T2.[ItemCode]".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim oa As OrderAttribute
        Dim orderString As String = ""
        Dim sParamSep As String = ""

        ' The keyword is emitted only for a non-empty list. An empty list yields "", so callers
        ' can append the result unconditionally.
        If ListOrder.Count > 0 Then 
            sParamSep = " ORDER BY "

        End If


        For Each oa In ListOrder

            If oa.OrderAttributeAscending = AscendingOrder Then
                orderString &= sParamSep & " " & oa.OrderAttributeString
            Else
                orderString &= sParamSep & " " & oa.OrderAttributeString & " DESC"
            End If
            ' Every key after the first is joined with a comma instead of the keyword.
            sParamSep = ", "
        Next

        Return orderString
    End Function

	''' <summary>
	''' Always reports Passthrough; assigned values are discarded.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
	        Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always reports Ignore; assigned values are discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
	        Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Each read returns a fresh, empty collection. Mappings added to it are therefore not
	''' retained, and the fill path does not consult any.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
	        Dim dataTableMappingCollectionz As New DataTableMappingCollection()
	        Return dataTableMappingCollectionz
		End Get
	End Property

	''' <summary>
	''' Returns the tables already present in the dataset, copied into a new array, without adding
	''' or changing schema; schemaType is not used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema 
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    ''' <summary>
    ''' The adapter only reads, so any attempt to write changes back throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

	''' <summary>
	''' On first call, creates the single Int32 parameter named intQuoteID through the SqlClient
	''' factory; later calls return the same cached array. A caller can set element 0's Value here
	''' and then use the id-less Fill or FillPage overloads, which read it back.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then

            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            'intQuoteID Parameter
            Dim intQuoteIDParam As DbParameter = factory.CreateParameter
            intQuoteIDParam.ParameterName = "intQuoteID"
            intQuoteIDParam.DbType = System.Data.DbType.Int32
            fillDataParameters = New DbParameter() {intQuoteIDParam}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Makes sure the cached array exists before storing the id, so a later id-less Fill reuses
    ''' this id. For example, after Fill(ds, 7), Fill(ds) reloads quote 7.
    ''' </summary>
    Private Sub SetFillParameters(ByVal intQuoteID As Integer)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = intQuoteID
    End Sub

    ''' <summary>
    ''' Returns how many rows the table gained. With 3 rows already present and 4 fetched, it
    ''' returns 7 minus 3, which is 4.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwReportQuotePreviewDataSet, ByVal intQuoteID As Integer) As Integer Implements IvwReportQuotePreviewDataAdapter.Fill
        ' Initialize must run first because it resets AV8intQuot and all per-column fields; the id
        ' is assigned after it.
        Initialize()
        vwReportQuotePreviewSet = dataSet
        SetFillParameters(intQuoteID)
        AV8intQuot = intQuoteID
        ' Recomputed here so any change made to Order since construction is applied to this fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, false)

        Dim rowsBefore As Integer = dataSet.qQuoteItem.Rows.Count
        ' Cleanup sits in Finally, so the data store is disposed whether or not the query throws.
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged query and lets the read loop run
            ' until rows run out.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        Return dataSet.qQuoteItem.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Unlike Fill, this returns 0 whatever number of rows was added.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwReportQuotePreviewDataSet, ByVal intQuoteID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportQuotePreviewDataAdapter.FillPage
        Initialize()
        vwReportQuotePreviewSet = dataSet
        SetFillParameters(intQuoteID)
        AV8intQuot = intQuoteID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, false)

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' Paging values pass through unchanged; executePrivate decides from them which SQL
            ' form to build.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

	''' <summary>
	''' Counts without touching any dataset. The id reaches the count query as an argument, not
	''' through AV8intQuot.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal intQuoteID As Integer) As Integer Implements IvwReportQuotePreviewDataAdapter.GetRecordCount
		Try
	        Initialize()
	        SetFillParameters(intQuoteID)
	        Return GetInternalRecordCount(intQuoteID)
        Finally
            Cleanup()
        End Try
    End Function

	''' <summary>
	''' Counts the joined item rows of one quote using the same inner and left joins and Filter as
	''' the select.
	''' Items whose item, quote, company, payment or contacts are missing are not counted, while a
	''' missing lead time or section does not exclude a row.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal intQuoteID As Integer) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same WHERE as the row select: the filter fragment followed by the quote condition. When
        ' Filter was never set, filterString is Nothing, and String concatenation then leaves only
        ' the quote condition.
        Dim WhereString As String = " WHERE " + filterString + "  TM1.[QuoteID] = @intQuoteID"
        scmdbuf = "SELECT COUNT(*) FROM (((((((([qQuoteItem] TM1 " + _
         "INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " + _
         "INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) " + _
         "INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) " + _
         "INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) " + _
         "INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) " + _
         "INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) " + _
         "LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " + _
         "LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID])" + WhereString + "  "

        ' The @intQuoteID parameter is added only when the command carries none yet, so a command
        ' that already has it does not get a duplicate. SetParameter(0, ...) then binds it by
        ' position.
        cmqQuoteItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        If cmqQuoteItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", System.Data.DbType.Int32))
        End If

        cmqQuoteItemSelect1.SetParameter(0, intQuoteID)
        cmqQuoteItemSelect1.ErrorMask = cmqQuoteItemSelect1.ErrorMask Or ErrorMask.FetchNoGo
        qQuoteItemSelect1 = cmqQuoteItemSelect1.FetchData()
        ' A DBNull count is reported as 0.
        If qQuoteItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qQuoteItemSelect1.GetInt32(0)

        End If

        qQuoteItemSelect1.Close()
        Return m_RecordCount
    End Function

	''' <summary>
	''' A typed dataset is filled directly. Any other DataSet receives the rows through Merge from a
	''' newly created typed dataset. Both paths use the quote id already stored in the fill
	''' parameter.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwReportQuotePreviewDataAdapter.Fill
		vwReportQuotePreviewSet = TryCast(dataSet, vwReportQuotePreviewDataSet)
		If Not vwReportQuotePreviewSet Is Nothing Then
			Return Fill(vwReportQuotePreviewSet)
		End If
		vwReportQuotePreviewSet = New vwReportQuotePreviewDataSet()
		Dim rowsLoaded As Integer = Fill(vwReportQuotePreviewSet)
		dataSet.Merge(vwReportQuotePreviewSet)
		Return rowsLoaded
	End Function

	''' <summary>
	''' Same dispatch as Fill(DataSet), except that the return value is always 0.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportQuotePreviewDataAdapter.FillPage
		vwReportQuotePreviewSet = TryCast(dataSet, vwReportQuotePreviewDataSet)
		If Not vwReportQuotePreviewSet Is Nothing Then
			Return FillPage(vwReportQuotePreviewSet, startRow, maxRows)
		End If
		vwReportQuotePreviewSet = New vwReportQuotePreviewDataSet()
		FillPage(vwReportQuotePreviewSet, startRow, maxRows)
		dataSet.Merge(vwReportQuotePreviewSet)
		Return 0
	End Function

	''' <summary>
	''' Needs a quote id stored earlier by SetFillParameters or set on the element from
	''' GetFillParameters; without the parameter array it throws ArgumentException. The stored value
	''' is round-tripped through ToString and Integer.Parse.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwReportQuotePreviewDataSet) As Integer Implements IvwReportQuotePreviewDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

	''' <summary>
	''' Same precondition as the id-less Fill. The stored id is parsed back and handed to the
	''' id-taking FillPage, whose result is discarded.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As vwReportQuotePreviewDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwReportQuotePreviewDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

	''' <summary>
	''' Builds and runs the row select, then turns each fetched row into a qQuoteItem row. The
	''' caller must first set connDefault, AV8intQuot, orderString and vwReportQuotePreviewSet. All
	''' three SQL forms share the same 28 leading columns in the same order, which the ordinal reads
	''' below depend on.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Because the filter fragment sits in the same WHERE as the join aliases, filter text must
        ' refer to columns through TM1 and T2 to T9; GetAttributeName returns expressions in that
        ' form.
        m_WhereString = " WHERE " + filterString + "  TM1.[QuoteID] = @intQuoteID"

		
        Dim iRows As Integer
        ' maxRows -1 means no limit; any value of 0 or more selects a row-limited query.
        If maxRows >= 0 Then

        ' Example: startRow 0 and maxRows 25 produce "SELECT TOP 25 ..." followed by the normal
        ' ORDER BY.
        If startRow = 0 Then
            'If StartRow is 0, then the DO SQL statement can be the same as in the no-paging case.
            'This statement is faster than the other (ROW_NUMBER() etc)
            scmdbuf = "SELECT TOP " + maxRows.ToString() + "  T3.[QuoteNo], T3.[QuoteDateTime], T3.[QuoteMessage], TM1.[QuoteItemID], " + _
                      "T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], " + _
                      "T4.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, " + _
                      "T6.[ContactLastName] AS qCustomerContactContactLastName, T6.[ContactEmail] AS qCustomerContactContactEmail, " + _
                      "T6.[ContactPhone1] AS qCustomerContactContactPhone1, T6.[ContactFax] AS qCustomerContactContactFax, " + _
                      "T7.[ContactFirstName] AS qEmployeeContactContactFirstName, T7.[ContactLastName] AS qEmployeeContactContactLastName, " + _
                      "T5.[PaymentDescription], T3.[QuoteFreight], " + _
                      "T9.[QuoteSectionDesc], TM1.[QuoteSectionID], " + _
                      "TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID, T8.[LeadTimeDescription] AS qLeadLeadTimeDescription, " + _
                      "TM1.[ItemID], " + _
                      "T3.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " + _
                      "T3.[PaymentID], T3.[qCustomerContactContactID] AS qCustomerContactContactID, " + _
                      "T3.[qEmployeeContactContactID] AS qEmployeeContactContactID, TM1.[QuoteID]  " + _
                      "FROM (((((((([qQuoteItem] TM1 " + _
                      "INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " + _
                      "INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) " + _
                      "INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) " + _
                      "INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) " + _
                      "INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) " + _
                      "INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) " + _
                      "LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " + _
                      "LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID])" & _
                      m_WhereString & "" & orderString & ""
        Else
            If m_WhereString.TrimEnd(" ") = "".TrimEnd(" ") Then
                sWhereSep = " WHERE "
            Else
                sWhereSep = " AND "
            End If

            ' For later pages each row is numbered with ROW_NUMBER over the same ordering;
            ' orderString already contains ORDER BY, so it forms the OVER clause. The outer query
            ' then keeps one window. Example: startRow 20 and maxRows 10 keep DK_PAGENUM 21
            ' through 30, sorted by that number. DK_PAGENUM is an extra trailing column that the
            ' loop never reads.
            scmdbuf = " SELECT * FROM ( SELECT  T3.[QuoteNo], T3.[QuoteDateTime], T3.[QuoteMessage], TM1.[QuoteItemID], " + _
                      "T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], " + _
                      "T4.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, " + _
                      "T6.[ContactLastName] AS qCustomerContactContactLastName, T6.[ContactEmail] AS qCustomerContactContactEmail, " + _
                      "T6.[ContactPhone1] AS qCustomerContactContactPhone1, T6.[ContactFax] AS qCustomerContactContactFax, " + _
                      "T7.[ContactFirstName] AS qEmployeeContactContactFirstName, T7.[ContactLastName] AS qEmployeeContactContactLastName, " + _
                      "T5.[PaymentDescription], T3.[QuoteFreight], " + _
                      "T9.[QuoteSectionDesc], TM1.[QuoteSectionID], " + _
                      "TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID, T8.[LeadTimeDescription] AS qLeadLeadTimeDescription, " + _
                      "TM1.[ItemID], " + _
                      "T3.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " + _
                      "T3.[PaymentID], T3.[qCustomerContactContactID] AS qCustomerContactContactID, " + _
                      "T3.[qEmployeeContactContactID] AS qEmployeeContactContactID, TM1.[QuoteID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM " + _
                      "  FROM (((((((([qQuoteItem] TM1 " + _
                      "INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " + _
                      "INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) " + _
                      "INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) " + _
                      "INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) " + _
                      "INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) " + _
                      "INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) " + _
                      "LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " + _
                      "LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID]) " & _
                m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND "
            ' The upper bound is startRow + maxRows and inclusive, matching ROW_NUMBER's
            ' numbering, which starts at 1.
            scmdbuf = scmdbuf + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
        End If

        Else
            ' Unpaged form: the full join with the filter and the ordering, and no row limit.
            scmdbuf = "SELECT T3.[QuoteNo], T3.[QuoteDateTime], T3.[QuoteMessage], " + _
                "TM1.[QuoteItemID], " + _
                "T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], " + _
                "T4.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, " + _
                "T6.[ContactLastName] AS qCustomerContactContactLastName, T6.[ContactEmail] AS qCustomerContactContactEmail, " + _
                "T6.[ContactPhone1] AS qCustomerContactContactPhone1, T6.[ContactFax] AS qCustomerContactContactFax, " + _
                "T7.[ContactFirstName] AS qEmployeeContactContactFirstName, T7.[ContactLastName] AS qEmployeeContactContactLastName, " + _
                "T5.[PaymentDescription], T3.[QuoteFreight], " + _
                "T9.[QuoteSectionDesc], TM1.[QuoteSectionID], " + _
                "TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID, T8.[LeadTimeDescription] AS qLeadLeadTimeDescription, " + _
                "TM1.[ItemID], " + _
                "T3.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " + _
                "T3.[PaymentID], T3.[qCustomerContactContactID] AS qCustomerContactContactID, " + _
                "T3.[qEmployeeContactContactID] AS qEmployeeContactContactID, TM1.[QuoteID] " + _
                "FROM (((((((([qQuoteItem] TM1 " + _
                "INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " + _
                "INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) " + _
                "INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) " + _
                "INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) " + _
                "INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) " + _
                "INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) " + _
                "LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " + _
                "LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID])" & _
                m_WhereString & "" & orderString & " "
        End If

        ' The parameter is handled as in the count query: added once, then bound by position, here
        ' to AV8intQuot.
        cmqQuoteItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmqQuoteItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", System.Data.DbType.Int32))
        End If

        cmqQuoteItemSelect2.SetParameter(0, AV8intQuot)
        cmqQuoteItemSelect2.ErrorMask = cmqQuoteItemSelect2.ErrorMask Or ErrorMask.FetchNoGo
        qQuoteItemSelect2 = cmqQuoteItemSelect2.FetchData()
        ' iRows counts the rows added. With maxRows -1 it never equals the limit, so the loop ends
        ' only when rows run out; with maxRows 0 the body never runs.
        iRows = 0
        ' Each pass reads the current row first and calls Read only at the bottom. The loop
        ' therefore depends on FetchData having set HasMoreRows for the first row, and each Read
        ' result is stored back into HasMoreRows for the next test.
        Do While cmqQuoteItemSelect2.HasMoreRows AndAlso (iRows <> maxRows)
            ' Ordinals 0 to 27 follow the SELECT list, so reordering columns in any of the three
            ' query strings requires changing these indexes too. Each Get call also sets the
            ' matching null flag.
            m_QuoteNo = dsDefault.Db.GetString(qQuoteItemSelect2, 0, m__QuoteNoIsNull)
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

            'Forse sarebbe meglio passare direttamente il valore di GetString invece che chiamare Db.GetString... ma cosi teniamo conto di eventuali null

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
            'compute calculated fields

            'CONTROL CODE 
            m_QuoteItemTotalPrice = m_QuoteItemPrice * m_QuoteItemQty

            'END CONTROL CODE 

            rowqQuoteItem = vwReportQuotePreviewSet.qQuoteItem.NewqQuoteItemRow()
            ' IIf picks DBNull when the column came back null, so the row stores a null rather
            ' than whatever value the field holds.
            rowqQuoteItem.Item("QuoteNo") = IIf(m__QuoteNoIsNull, DBNull.Value, m_QuoteNo)
            rowqQuoteItem.Item("QuoteDateTime") = IIf(m__QuoteDateTimeIsNull, DBNull.Value, m_QuoteDateTime)
            rowqQuoteItem.Item("QuoteMessage") = IIf(m__QuoteMessageIsNull, DBNull.Value, m_QuoteMessage)
            rowqQuoteItem.Item("QuoteItemID") = IIf(m__QuoteItemIDIsNull, DBNull.Value, m_QuoteItemID)
            rowqQuoteItem.Item("ItemCode") = IIf(m__ItemCodeIsNull, DBNull.Value, m_ItemCode)
            rowqQuoteItem.Item("QuoteItemDescription") = IIf(m__QuoteItemDescriptionIsNull, DBNull.Value, m_QuoteItemDescription)
            rowqQuoteItem.Item("QuoteItemQty") = IIf(m__QuoteItemQtyIsNull, DBNull.Value, m_QuoteItemQty)
            rowqQuoteItem.Item("QuoteItemPrice") = IIf(m__QuoteItemPriceIsNull, DBNull.Value, m_QuoteItemPrice)
            ' The only column set through the typed property; it never receives DBNull.
            rowqQuoteItem.QuoteItemTotalPrice = m_QuoteItemTotalPrice
            rowqQuoteItem.Item("qQuoteCustomerCompanyCompanyName") = IIf(m__qQuoteCustomerCompanyCompanyNameIsNull, DBNull.Value, m_qQuoteCustomerCompanyCompanyName)
            rowqQuoteItem.Item("qCustomerContactContactFirstName") = IIf(m__qCustomerContactContactFirstNameIsNull, DBNull.Value, m_qCustomerContactContactFirstName)
            rowqQuoteItem.Item("qCustomerContactContactLastName") = IIf(m__qCustomerContactContactLastNameIsNull, DBNull.Value, m_qCustomerContactContactLastName)
            rowqQuoteItem.Item("qCustomerContactContactEmail") = IIf(m__qCustomerContactContactEmailIsNull, DBNull.Value, m_qCustomerContactContactEmail)
            rowqQuoteItem.Item("qCustomerContactContactPhone1") = IIf(m__qCustomerContactContactPhone1IsNull, DBNull.Value, m_qCustomerContactContactPhone1)
            rowqQuoteItem.Item("qCustomerContactContactFax") = IIf(m__qCustomerContactContactFaxIsNull, DBNull.Value, m_qCustomerContactContactFax)
            rowqQuoteItem.Item("qEmployeeContactContactFirstName") = IIf(m__qEmployeeContactContactFirstNameIsNull, DBNull.Value, m_qEmployeeContactContactFirstName)
            rowqQuoteItem.Item("qEmployeeContactContactLastName") = IIf(m__qEmployeeContactContactLastNameIsNull, DBNull.Value, m_qEmployeeContactContactLastName)
            rowqQuoteItem.Item("PaymentDescription") = IIf(m__PaymentDescriptionIsNull, DBNull.Value, m_PaymentDescription)
            rowqQuoteItem.Item("QuoteFreight") = IIf(m__QuoteFreightIsNull, DBNull.Value, m_QuoteFreight)
            rowqQuoteItem.Item("QuoteSectionDesc") = IIf(m__QuoteSectionDescIsNull, DBNull.Value, m_QuoteSectionDesc)
            rowqQuoteItem.Item("QuoteSectionID") = IIf(m__QuoteSectionIDIsNull, DBNull.Value, m_QuoteSectionID)
            rowqQuoteItem.Item("qLeadLeadTimeID") = IIf(m__qLeadLeadTimeIDIsNull, DBNull.Value, m_qLeadLeadTimeID)
            rowqQuoteItem.Item("qLeadLeadTimeDescription") = IIf(m__qLeadLeadTimeDescriptionIsNull, DBNull.Value, m_qLeadLeadTimeDescription)
            ' Rows are added one at a time, and each is accepted as soon as it is added.
            AddRowQquoteitem()
            iRows = iRows + 1
            cmqQuoteItemSelect2.HasMoreRows = qQuoteItemSelect2.Read()
        Loop

        ' The reader is closed before Cleanup disposes the data store.
        qQuoteItemSelect2.Close()

        ' Disposes the data store as soon as reading ends; the callers' Finally blocks call
        ' Cleanup again afterwards.
        Cleanup()
    End Sub


    ''' <summary>
    ''' Disposes the DataStore created in the constructor. It is reached after every fill and every
    ''' count.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()


    End Sub
    ''' <summary>
    ''' Calling AcceptChanges right after adding marks the row Unchanged rather than Added, so
    ''' GetChanges does not report fetched rows as pending inserts.
    ''' </summary>
    Private Sub AddRowQquoteitem()
        vwReportQuotePreviewSet.qQuoteItem.AddqQuoteItemRow(rowqQuoteItem)

        rowqQuoteItem.AcceptChanges()
    End Sub

	''' <summary>
	''' Setting this stores the raw condition and its processed fragment. The fragment applies to
	''' every later count and select until Filter is changed again.
	''' </summary>
	Public Property Filter() As String Implements IvwReportQuotePreviewDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(Value As String)
			filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

    ''' <summary>
    ''' Default sort key. Every fetched row carries the same QuoteID, so this key alone leaves the
    ''' order of items within the quote, and so the contents of each page, to the database.
    ''' </summary>
    Private Sub Init_order_Qquoteitem()
        Order = New ArrayList()


        Order.Add(New OrderAttribute(Attribute.QuoteID, True))
    End Sub

    ''' <summary>
    ''' Returns the alias-qualified SQL expression for an attribute, for example QuoteItemQty gives
    ''' "TM1.[QuoteItemQty]". The result is suitable for building Filter text.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(CType(attributeValue, Integer))
    End Function

#Region "Initialize field values"
    ''' <summary>
    ''' Resets every per-row field and null flag before each operation, so no value from a previous
    ''' fill carries over, and then resolves which transaction to use.
    ''' </summary>
    Private Sub Initialize()
        resourceManagerMain = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        ' Zeroed here; the id-taking Fill and FillPage assign the real quote id right after
        ' calling Initialize.
        AV8intQuot = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__QuoteNoIsNull = False
        m_QuoteNo = ""
        m__QuoteDateTimeIsNull = False
        m_QuoteDateTime = DateTime.MinValue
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

        ' When no transaction was assigned, or the one held has ended, the one stored in the
        ' thread's named data slot is used, so a fill joins a transaction opened earlier on the
        ' same thread.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If
    End Sub
#End Region
End Class
