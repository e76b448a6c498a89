' Runs one parameterized SQL Server query that returns every line item of a single quote, joined
' with its quote header, item, customer company, payment terms, customer and employee contacts,
' and optional lead time and section, and hands back the open data reader. Open rebuilds the data
' store and sort strings through init_reader, takes a connection that uses the explicit or thread
' transaction, builds the SELECT with any filter and ORDER BY, and executes it. The reader and
' connection stay open until Close or Dispose runs, which closes the reader, then the connection,
' then disposes the store. Order and Filter must be set before Open to take effect.
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic
Imports System.Collections
Public Class vwReportQuotePreviewDataReader
	Implements IDisposable
    ''' <summary>
    ''' The sort strings are computed here from the default order, and init_reader recomputes them
    ''' on each Open, so a later change to Order still applies.
    ''' </summary>
    Public Sub New()
        MyBase.New
		Init_order_Qquoteitem
        orderString=GetOrderString(Order,true)
        reverseOrderString=GetOrderString(Order,false)
    End Sub
	
    ''' <summary>
    ''' Dispose runs first so that a reader, connection or store left by an earlier Open is released
    ''' before new ones are made; m_Disposed is reset afterwards so that the next Dispose does its
    ''' work again.
    ''' </summary>
    Private Sub init_reader() 
    	Dispose()
    	Initialize()
        orderString=GetOrderString(Order,true)
        reverseOrderString=GetOrderString(Order,false)
        dsDefault= New DataStore(New SQLServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
    Private daCurrentTransaction As IDbTransaction
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
	
    ' filter string
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ' list order

    Private orderArray As ArrayList
	Public Overloads Function Open( intQuoteID as Int32 ) As  IDataReader
		init_reader()
		m_Closed = false
	    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = " WHERE " & filterString & " " & " TM1.[QuoteID] = @intQuoteID"
		scmdbuf= "SELECT T3.[QuoteNo], T3.[QuoteDateTime], T3.[QuoteMessage], TM1.[QuoteItemID], T2.[ItemCode], " & _
			"TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T4.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
			"T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, " & _
			"T6.[ContactEmail] AS qCustomerContactContactEmail, T6.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
			"T6.[ContactFax] AS qCustomerContactContactFax, T7.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
			"T7.[ContactLastName] AS qEmployeeContactContactLastName, T5.[PaymentDescription], T3.[QuoteFreight], " & _
			"T9.[QuoteSectionDesc], " & _
			"TM1.[QuoteSectionID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID, T8.[LeadTimeDescription] AS qLeadLeadTimeDescription, " & _
			"TM1.[ItemID], T3.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
			"T3.[PaymentID], T3.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
			"T3.[qEmployeeContactContactID] AS qEmployeeContactContactID, TM1.[QuoteID] " & _
			"FROM (((((((([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) " & _
			"INNER JOIN [qQuote] T3 " & _
			"ON T3.[QuoteID] = TM1.[QuoteID]) " & _
			"INNER JOIN [xCompanies] T4 ON T4.[CompanyID] = T3.[qQuoteCustomerCompanyCompanyID]) " & _
			"INNER JOIN [qPayment] T5 ON T5.[PaymentID] = T3.[PaymentID]) " & _
			"INNER JOIN [xContacts] T6 ON T6.[ContactID] = T3.[qCustomerContactContactID]) " & _
			"INNER JOIN [xContacts] T7 ON T7.[ContactID] = T3.[qEmployeeContactContactID]) " & _
			"LEFT JOIN [qLeadTime] T8 ON T8.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " & _
			"LEFT JOIN [qQuoteSection] T9 ON T9.[QuoteSectionID] = TM1.[QuoteSectionID])" & _
			m_WhereString & " " & orderString & "  "
		cmqQuoteItemSelect3 = connDefault.GetCommand(scmdbuf, false)
		' The parameter is added only when the command has none, and SetParameter(0, ...) relies
		' on it sitting at index 0.
		If cmqQuoteItemSelect3.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", DbType.Int32))
		End If
		cmqQuoteItemSelect3.SetParameter(0,intQuoteID)
		cmqQuoteItemSelect3.ErrorMask = cmqQuoteItemSelect3.ErrorMask  Or (ErrorMask.NoData)
		' The configured reader behavior is used only when no transaction is present; inside a
		' transaction CommandBehavior.Default is passed instead.
		qQuoteItemSelect3 = cmqQuoteItemSelect3.ExecuteReader (IIf(Nothing Is daCurrentTransaction , Configuration.ReaderCommandBehavior, CommandBehavior.Default) )
		' Closing the returned reader alone does not run this object's Dispose, so the connection
		' and data store are released only through Close or Dispose here.
		Return qQuoteItemSelect3
	End Function

' Implementation of IDisposable
    Public Overloads Sub Dispose()Implements IDisposable.Dispose
        ' The flag makes repeated calls do nothing, and the nested Try/Finally blocks still close
        ' the connection and run Cleanup if closing the reader throws.
        If Not  m_Disposed  Then
            m_Disposed = True
            Try
                If Not qQuoteItemSelect3 Is Nothing Then qQuoteItemSelect3.Close
            Finally
                qQuoteItemSelect3 = Nothing
                Try
                    If Not connDefault Is Nothing Then connDefault.close
                Finally
                   connDefault = Nothing
                   Cleanup()
                End Try
            End Try
        End If
    End Sub
    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Each key is joined with " ORDER BY " first and ", " after; a key whose direction differs
    ''' from AscendingOrder gets " DESC". For example, [QuoteID ascending, QuoteNo descending] with
    ''' True gives " ORDER BY  TM1.[QuoteID],  T3.[QuoteNo] DESC", and False swaps which one carries
    ''' DESC. An empty list returns "", and Nothing throws when Count is read.
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As boolean) As String
        Dim Key As OrderAttribute , strReturn as string = "", _
		    strOrderby As String = ""
		If ListOrder.Count() > 0 Then
			strOrderby = " ORDER BY "
		End If
		For Each Key In ListOrder
			If Key.OrderAttributeAscending = AscendingOrder   then
				strReturn = strReturn & strOrderby & " " & Key.OrderAttributeString 
            Else
                strReturn = strReturn & strOrderby & " " & Key.OrderAttributeString & " DESC"
            End If
            strOrderby = ", "
        Next
        return strReturn
    End Function
    ''' <summary>
    ''' The raw condition is kept for the getter, and the string derived by QueryHelper is what Open
    ''' places right after WHERE, ahead of the QuoteID test.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    ' default order array
    Private Sub Init_order_Qquoteitem()
        Order=new ArrayList()
        Order.Add (new OrderAttribute (Attribute.QuoteID , true))
    End Sub
    ' static array for attribute names
    Private Shared attributeNames() As String = New String() { _
                "TM1.[QuoteID]", _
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
	
    ''' <summary>
    ''' The enum's integer value indexes attributeNames, so Attribute.ItemCode (5) gives
    ''' "T2.[ItemCode]"; a value outside 0 to 22 throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    ''' <summary>
    ''' The store is disposed and cleared, so init_reader must create a new one before the next
    ''' Open.
    ''' </summary>
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
        dsDefault = Nothing
    End Sub

    ''' <summary>
    ''' Flags and SQL buffers are reset before each Open. A transaction still attached to a
    ''' connection is kept over the thread's.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        ' use thread transaction
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' The thread's transaction slot is read when no transaction was set explicitly or the
            ' one held has ended.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub
    ''' <summary>
    ''' Each key resolves its column expression once, when it is constructed, from attributeNames.
    ''' The one-argument constructor sorts ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName as Attribute
        Public OrderAttributeAscending as Boolean
        Public OrderAttributeString as String
        Public Sub New (newOrderAttributeName As Attribute, newOrderAttributeAscending As Boolean)
            OrderAttributeName = newOrderAttributeName
            OrderAttributeAscending = newOrderAttributeAscending
            OrderAttributeString = attributeNames(CType(OrderAttributeName,Integer))
        End Sub
        Public Sub New (newOrderAttributeName As Attribute)
            OrderAttributeName = newOrderAttributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(CType(OrderAttributeName,Integer))
        End Sub
    End Class
    
    ''' <summary>
    ''' Each member's value, 0 to 22, is its position in attributeNames, so inserting or reordering
    ''' members needs the same change there, or sort keys will name the wrong column.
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
	''' Created anew by init_reader on each Open and disposed by Cleanup.
	''' </summary>
	Dim dsDefault As DataStore
    ' Strongly typed command declaration
    Dim cmqQuoteItemSelect3 As ReadWriteCommand
    ''' <summary>
    ''' Handed to the caller by Open but closed by Dispose, which also drops the reference.
    ''' </summary>
    Private qQuoteItemSelect3 as  IDataReader 
    Dim scmdbuf As String
    Dim m_WhereString As String
    ' Connection Declaration
    Dim connDefault As ReadWriteConnection
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

 End Class
