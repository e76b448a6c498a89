Imports Deklarit.Data

'''<summary>
'''Class that encapsulates the rows of the view vwQuoteReport as a structured data reader extended with iteration thru the rows of the cursor.
'''</summary>
Public Class vwQuoteReportDataReader
	Implements IDisposable


	Private daCurrentTransaction As IDbTransaction

	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	'''<summary>order defines the sort order of the cursor.</summary>
	Private orderArray As System.Collections.ArrayList
	Private scmdbuf As String
	Private m_WhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmqQuoteItemSelect3 As ReadWriteCommand
	Private qQuoteItemSelect3 As IDataReader
	'''<summary>Creates a new DataReader based on the vwQuoteReport table</summary>
	Public Sub New()
		Init_order_Qquoteitem()
		' Open computes this again, so later changes to Order still take effect.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	Private Sub init_reader()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub
	'''<summary>Transaction must be set before the Open method.</summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property
	'''<summary>
	''' Opens the vwQuoteReportDataReader and retuns the DataReader for the view.
	''' Note: The VwQuoteReportDataReader should be closed by calling Close.
	''' It throws an exception if the DataReader is already open.
	'''</summary>
	Public Function Open(ByVal intQuoteID As Int64) As IDataReader
		' This builds a new DataStore on every Open and recomputes the sort from the current
		' Order. Filter, Order and Transaction must therefore be set before this call.
		If qQuoteItemSelect3 IsNot Nothing AndAlso Not qQuoteItemSelect3.IsClosed AndAlso Not m_Disposed Then
			Throw New InvalidOperationException("The DataReader is already open.")
		End If
		' Releases what an earlier Open holds whose reader is closed or was never made.
		Dispose()
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' filterString goes straight before the QuoteID test, so it must end so that test can
		' follow it. If Filter was never set it is Nothing, which VB concatenates as an empty
		' string, leaving only the QuoteID condition.
		m_WhereString = " WHERE " + filterString + "  TM1.[QuoteID] = @intQuoteID"
		' Item, quote, company, payment and both contacts are INNER JOINs, so a line missing any
		' of them is left out. Lead time and section are LEFT JOINs, so those columns can be null.
		scmdbuf = "SELECT T3.[QuoteNo], T3.[QuoteDateTime], T3.[QuoteMessage], TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T4.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, T6.[ContactEmail] AS qCustomerContactContactEmail, T6.[ContactPhone1] AS qCustomerContactContactPhone1, T6.[ContactFax] AS qCustomerContactContactFax, T7.[ContactFirstName] AS qEmployeeContactContactFirstName, T7.[ContactLastName] AS qEmployeeContactContactLastName, T5.[PaymentDescription], T3.[QuoteFreight], T9.[QuoteSectionDesc], TM1.[QuoteSectionID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID, T8.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], T3.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, T3.[PaymentID], T3.[qCustomerContactContactID] AS qCustomerContactContactID, T3.[qEmployeeContactContactID] AS qEmployeeContactContactID, TM1.[QuoteID] FROM (((((((([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qQuote] T3 ON T3.[QuoteID] = TM1.[QuoteID]) INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID])" + m_WhereString + " " + orderString + "  "
		cmqQuoteItemSelect3 = connDefault.GetCommand(scmdbuf, False)
		' The parameter is added only if the command has none, so there is one @intQuoteID.
		' SetParameter(0) relies on it sitting at index 0.
		If cmqQuoteItemSelect3.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", DbType.Int64))
		End If
		cmqQuoteItemSelect3.SetParameter(0, intQuoteID)
		cmqQuoteItemSelect3.ErrorMask = cmqQuoteItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.ReadHasNoRows
		' Inside a transaction the plain Default behaviour is used, so closing the reader leaves
		' the transaction's connection to its owner.
		qQuoteItemSelect3 = cmqQuoteItemSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return qQuoteItemSelect3
	End Function
	#Region " Dispose/Close "
	''' <summary>
	''' Closes the reader, then the connection, then the DataStore. The nested Finally blocks make
	''' each later step run even if an earlier one throws. The flag is set first, so a second
	''' Dispose or Close does nothing.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If qQuoteItemSelect3 IsNot Nothing Then qQuoteItemSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub
	'''<summary>
	''' Closes the vwQuoteReportDataReader 
	''' Note: This method is just like Dispose.
	'''</summary>
	Public Sub Close()
		Dispose()
	End Sub
	#End Region

	#Region " Order "
	'''<summary>
	''' Retuns the order definition defining the sort order of the cursor.
	''' Reset to null to have no ordering. 
	'''</summary> 
	Public Property Order() As System.Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property
	'''<summary>
	''' Defines the sort order of the Open cursor.
	''' We first have to map from the column names to the class attribute indexes.</summary> 
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderAttr As OrderAttribute
		Dim result As String = ""
		Dim sub_result As String = ""

		If ListOrder Is Nothing Then
			Return result
		End If
		If ListOrder.Count > 0 Then
			sub_result = " ORDER BY "
		End If
		For Each orderAttr In ListOrder
			' With AscendingOrder False each direction is inverted. For example, [QuoteNo asc,
			' QuoteItemID desc] with True gives " ORDER BY  T3.[QuoteNo],  TM1.[QuoteItemID]
			' DESC". An empty list gives "".
			If orderAttr.OrderAttributeAscending = AscendingOrder Then
				'ascending order works fine
				result = result & sub_result & " " & orderAttr.OrderAttributeString
			Else
				'we need here descending order
				result = result & sub_result & " " & orderAttr.OrderAttributeString & " DESC"
			End If
			' Only the first column gets " ORDER BY "; every later one is joined with a comma.
			sub_result = ", "
		Next
		Return result
	End Function
	#End Region

	#Region " Filter "
	'''<summary>
	''' Retuns or sets the filter definition defining the selection of the cursor.
	''' Reset to null to have no filtering. The Filter must be set before the first
	''' Next or Open is called and it cannot be changed afterwards.
	'''</summary> 
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' This is converted once here, and Open reads only the converted string.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	#End Region

	#Region " Defaults for cursor attributes order / filter "
	Private Sub Init_order_Qquoteitem()
		' By default quote lines come back in QuoteItemID order.
		Order = New System.Collections.ArrayList
		Order.Add(New OrderAttribute(Attribute.QuoteItemID, True))
	End Sub
	#End Region

	#Region " Get Attribute Name "
	'''<summary>Retrives the name de tho attribute to be used in the construction of the predicates.</summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function
	#End Region

	#Region "Private Support Routines - Do not modify"
	''' <summary>
	''' This is indexed by the Attribute enum value, so its order must match the enum exactly. The
	''' entries are table-qualified columns, not the SELECT aliases, so they also work in WHERE.
	''' </summary>
	Private Shared attributeNames As String() = New String() { _
		"T3.[QuoteNo]", _
		"T3.[QuoteDateTime]", _
		"T3.[QuoteMessage]", _
		"TM1.[QuoteItemID]", _
		"T2.[ItemCode]", _
		"TM1.[QuoteItemDescription]", _
		"TM1.[QuoteItemQty]", _
		"TM1.[QuoteItemPrice]", _
		"T4.[CompanyName]", _
		"T6.[ContactFirstName]", _
		"T6.[ContactLastName]", _
		"T6.[ContactEmail]", _
		"T6.[ContactPhone1]", _
		"T6.[ContactFax]", _
		"T7.[ContactFirstName]", _
		"T7.[ContactLastName]", _
		"T5.[PaymentDescription]", _
		"T3.[QuoteFreight]", _
		"T9.[QuoteSectionDesc]", _
		"TM1.[QuoteSectionID]", _
		"TM1.[qLeadLeadTimeID]", _
		"T8.[LeadTimeDescription]" _
		}

	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			' This falls back to the transaction stored in the named thread slot when none was
			' set explicitly or the one held has ended.
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If
	End Sub

	'''<summary>The enum Attribute defines the attributes for the vwQuoteReport view.</summary>
	Public Enum Attribute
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

	'''<summary>OrderAttribute defines the sort order for the Open cursor.</summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		'''<summary>Creates a new OrderAttribute defining the order for the Open cursor.</summary>
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' The column is resolved at construction; an enum value outside 0 to 21 throws here.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		'''<summary>Creates a new OrderAttribute defining the order for the Open cursor. Ascending is assumed.</summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class
#End Region

End Class	'End of Class vwQuoteReportDataReader
