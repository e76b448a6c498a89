' Opens a reader over one quote row, found by its ID and joined to its stage, referral, payment,
' trading name, employee contact, customer contact and customer company rows. A caller may set
' Transaction, Filter and Order before calling Open. Open disposes any earlier reader and builds a
' new data store. It then writes the SELECT from the filter text, the ID condition and the ORDER
' BY text, binds the ID and runs it. The returned reader uses this object's connection, so Close
' or Dispose must follow, closing the reader, then the connection, then the data store.
Imports System.Data.SqlClient
Imports System.Runtime.Remoting


Imports Deklarit.Data
Imports Deklarit.Data.Filter
Imports Deklarit.Data.Operator
Public Class vwQuoteByQuoteIDDataReader
    Implements IDisposable

    ''' <summary>
    ''' Each member's position is used as an index into attributeNames, so the two lists must stay
    ''' in the same order. For example, QuoteID (0) maps to "TM1.[QuoteID]" and
    ''' qQuoteCustomerCompanyCompanyName (6) maps to "T8.[CompanyName]".
    ''' </summary>
    Enum Attribute
        QuoteID
        QuoteNo
        QuoteDateTime
        QuoteEstConversionDate
        QuoteEstSuccessRate
        QuoteActConversionDate
        qQuoteCustomerCompanyCompanyName
        qCustomerContactContactFirstName
        qCustomerContactContactLastName
        QuoteDescription
        StageDescription
        QuoteMessage
        QuoteColourLetterHead
        QuotePrintTermsConditions
        QuoteIsVerbal
        QuoteGST
        QuoteFreight
        QuoteProfIndemnity
        QuoteCurrencyVariation
        PaymentDescription
        ReferralDescription
        QuoteLostTo
        qQuoteCustomerCompanyCompanyID
        qCustomerContactContactID
        qCustomerContactContactEmail
        qEmployeeContactContactID
        qEmployeeContactContactEmail
        QuoteIsActive
        TradingNameDescription
    End Enum

    ''' <summary>
    ''' Holds one sort key, with its qualified column text looked up from attributeNames when it is
    ''' built.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


        ''' <summary>
        ''' With no direction given, the key sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


    End Class


    ''' <summary>
    ''' Sets the default sort, QuoteID ascending, and works out both order strings; Open works them
    ''' out again from the current Order.
    ''' </summary>
    Public Sub New()
        Init_order_Qquote()
        orderString = GetOrderString(Order, True)
        ' For the default order this gives " ORDER BY  TM1.[QuoteID] DESC", because the key's
        ' ascending flag differs from the False argument.
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private daCurrentTransaction As IDbTransaction

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList


    Private scmdbuf As String
    ''' <summary>
    ''' Qualified column texts, indexed by Attribute. The aliases match Open's joins: T7 is the
    ''' customer contact and T6 is the employee contact, both from xContacts.
    ''' </summary>
    Private Shared attributeNames As String() = New String() _
        {"TM1.[QuoteID]", _
        "TM1.[QuoteNo]", _
        "TM1.[QuoteDateTime]", _
        "TM1.[QuoteEstConversionDate]", _
        "TM1.[QuoteEstSuccessRate]", _
        "TM1.[QuoteActConversionDate]", _
        "T8.[CompanyName]", _
        "T7.[ContactFirstName]", _
        "T7.[ContactLastName]", _
        "TM1.[QuoteDescription]", _
        "T2.[StageDescription]", _
        "TM1.[QuoteMessage]", _
        "TM1.[QuoteColourLetterHead]", _
        "TM1.[QuotePrintTermsConditions]", _
        "TM1.[QuoteIsVerbal]", _
        "TM1.[QuoteGST]", _
        "TM1.[QuoteFreight]", _
        "TM1.[QuoteProfIndemnity]", _
        "TM1.[QuoteCurrencyVariation]", _
        "T4.[PaymentDescription]", _
        "T3.[ReferralDescription]", _
        "TM1.[QuoteLostTo]", _
        "TM1.[qQuoteCustomerCompanyCompanyID]", _
        "TM1.[qCustomerContactContactID]", _
        "T7.[ContactEmail]", _
        "TM1.[qEmployeeContactContactID]", _
        "T6.[ContactEmail]", _
        "TM1.[QuoteIsActive]", _
        "T5.[TradingNameDescription]"}

    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ''' <summary>
    ''' The command and reader are kept as fields so that Dispose can close the reader handed out by
    ''' Open.
    ''' </summary>
    Private cmqQuoteSelect3 As Deklarit.Data.ReadWriteCommand
    Private qQuoteSelect3 As IDataReader


    ''' <summary>
    ''' Runs at the start of every Open, so Order changes made after construction still take effect.
    ''' A fresh DataStore is made each time, because Cleanup disposes the previous one.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True

    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal currentTransaction As IDbTransaction)
            daCurrentTransaction = currentTransaction
        End Set
    End Property

    Public Function Open(ByVal longQuoteID As Long) As IDataReader

        ' Calling Open again first closes the earlier reader and connection, so any reader
        ' returned before can no longer be used.
        If dsDefault IsNot Nothing AndAlso Not m_Disposed Then Dispose()
        init_reader()

        m_Closed = False
        ' Uses the transaction left in place by Initialize, which may have come from the thread's
        ' data slot.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' No separator is added between the filter text and the ID condition. With no Filter set,
        ' filterString is Nothing, which joins as empty, giving " WHERE   TM1.[QuoteID] =
        ' @longQuoteID".
        m_WhereString = " WHERE " & filterString & "  TM1.[QuoteID] = @longQuoteID"
        ' All joins are inner joins, so a quote with no matching stage, referral, payment, trading
        ' name, either contact or the company returns no row. The four foreign-key IDs come last,
        ' after the columns named in Attribute.
        scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T8.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T7.[ContactFirstName] AS qCustomerContactContactFirstName, T7.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, TM1.[qCustomerContactContactID] AS qCustomerContactContactID, T7.[ContactEmail] AS qCustomerContactContactEmail, TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID, T6.[ContactEmail] AS qEmployeeContactContactEmail, TM1.[QuoteIsActive], T5.[TradingNameDescription], TM1.[StageID], TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID] FROM ((((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qEmployeeContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T8 ON T8.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID])" + m_WhereString + " " + orderString + "  "
        cmqQuoteSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Adds the ID parameter only when the command has none, so it is not added a second time.
        If CType(cmqQuoteSelect3, Command).IDbCommand.Parameters.Count = 0 Then
            CType(cmqQuoteSelect3, Command).IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longQuoteID", DbType.Int64))
        End If

        CType(cmqQuoteSelect3, Command).SetParameter(0, longQuoteID)
        ' Adds the Throw flag to the command's error mask and keeps any flags already set.
        CType(cmqQuoteSelect3, Command).ErrorMask = CType(cmqQuoteSelect3, Command).ErrorMask Or ErrorMask.Throw
        ' Outside a transaction the configured reader behavior is used; inside one, the default
        ' behavior is used.
        qQuoteSelect3 = cmqQuoteSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qQuoteSelect3
    End Function


    ''' <summary>
    ''' m_Disposed is set first, so repeated calls do nothing. The nested Finally blocks make sure
    ''' the connection close and Cleanup still run if closing the reader throws. Open can run after
    ''' this, because init_reader clears the flag.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If qQuoteSelect3 IsNot Nothing Then qQuoteSelect3.Close()
            Finally

                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try

            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' A new value is used at the next Open. It must not be Nothing, since GetOrderString reads its
    ''' Count.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal listOrder As ArrayList)
            orderArray = listOrder
        End Set
    End Property


    ''' <summary>
    ''' Keys whose ascending flag equals ascendingOrder are written plainly; the rest get DESC, so
    ''' passing False reverses every key. For example, [QuoteNo asc, QuoteDateTime desc] with True
    ''' gives " ORDER BY  TM1.[QuoteNo],  TM1.[QuoteDateTime] DESC". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal listOrder As ArrayList, ByVal ascendingOrder As Boolean) As String
        Dim ls As String = ""
        Dim lOrderName As OrderAttribute
        Dim preOrder As String = ""
        If listOrder.Count > 0 Then
            preOrder = " ORDER BY "
        End If

        For Each lOrderName In listOrder

            If lOrderName.OrderAttributeAscending = ascendingOrder Then

                ls = ls & preOrder & " " & lOrderName.OrderAttributeString
            Else
                ls = ls & preOrder & " " & lOrderName.OrderAttributeString & " DESC"

            End If
            preOrder = ", "

        Next
        Return ls
    End Function

    ''' <summary>
    ''' The setter stores the raw condition and also the text built by QueryHelper.AddFilterString.
    ''' Only the built text reaches the WHERE clause in Open.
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


    Private Sub Init_order_Qquote()

        Order = New ArrayList
        Order.Add(New OrderAttribute(vwQuoteByQuoteIDDataReader.Attribute.QuoteID, True))
    End Sub


    ''' <summary>
    ''' Returns the qualified column text for an Attribute, as used in ORDER BY.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwQuoteByQuoteIDDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Disposes only the data store; Dispose has already closed the reader and the connection.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' Clears the SQL and WHERE buffers from any earlier Open before the statement is built again.
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' A transaction set explicitly takes precedence while it is active; otherwise the one
        ' stored in the thread's named data slot is joined, if any.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

End Class
