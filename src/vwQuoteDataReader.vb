' Runs a SQL Server search over quotes, joined to their stage, referral, payment, trading name,
' customer contact and company rows, and hands back an open data reader. Each Open first calls
' init_reader, which closes any reader and connection left from an earlier Open, disposes the old
' DataStore and builds a new one. Open then puts the Filter text and fixed LIKE and date
' conditions into the WHERE clause, adds the ORDER BY built from Order, binds seven parameters and
' executes. The caller reads from the returned reader and must call Close or Dispose, which closes
' the reader, then the connection, then disposes the DataStore.
Option Strict Off
Option Explicit On

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Debug

Public Class vwQuoteDataReader
Implements IDisposable
    ''' <summary>
    ''' When set, the query runs under this transaction and ExecuteReader uses
    ''' CommandBehavior.Default; when unset or ended, Initialize takes the one stored in the
    ''' thread's transaction slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private filterCondition As String
    ''' <summary>
    ''' Result of QueryHelper.AddFilterString on the Filter text, spliced verbatim between " WHERE "
    ''' and the fixed conditions in Open.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    ''' <summary>
    ''' Same columns as orderString, each with its direction flipped, built by GetOrderString with
    ''' AscendingOrder False.
    ''' </summary>
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    ''' <summary>
    ''' Padded search values bound to parameters 0 to 4 in Open, reset to empty by Initialize.
    ''' </summary>
    Private lV8strQuot As String
    Private lV9strCust As String
    Private lV10strCus As String
    Private lV11strCus As String
    Private lV12strSta As String

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmqQuoteSelect3 As ReadWriteCommand
    
    Private qQuoteSelect3 As IDataReader
    
    ''' <summary>
    ''' Indexed by the Attribute enum, so its 27 entries must stay in the same order as the enum's
    ''' 27 members; the TM1 and T2 to T7 aliases are the ones defined in Open's FROM clause.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[QuoteID]", "TM1.[QuoteNo]", "TM1.[QuoteDateTime]", "TM1.[QuoteEstConversionDate]", "TM1.[QuoteEstSuccessRate]", "TM1.[QuoteActConversionDate]", "T7.[CompanyName]", "T6.[ContactFirstName]", "T6.[ContactLastName]", "TM1.[QuoteDescription]", "T2.[StageDescription]", "TM1.[QuoteMessage]", "TM1.[QuoteColourLetterHead]", "TM1.[QuotePrintTermsConditions]", "TM1.[QuoteIsVerbal]", "TM1.[QuoteGST]", "TM1.[QuoteFreight]", "TM1.[QuoteProfIndemnity]", "TM1.[QuoteCurrencyVariation]", "T4.[PaymentDescription]", "T3.[ReferralDescription]", "TM1.[QuoteLostTo]", "TM1.[qQuoteCustomerCompanyCompanyID]", "TM1.[qCustomerContactContactID]", "TM1.[qEmployeeContactContactID]", "TM1.[QuoteIsActive]", "T5.[TradingNameDescription]"}


    ''' <summary>
    ''' Only the sort order is prepared here; no DataStore or connection exists until Open calls
    ''' init_reader.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Init_order_Qquote()
        Me.orderString = Me.GetOrderString(Me.Order)
        Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' The nested Finally blocks make the connection close and the DataStore disposal run even if
    ''' closing the reader throws. The order strings are rebuilt here, so an Order assigned after
    ''' construction still applies to the next Open.
    ''' </summary>
    Private Sub init_reader()
        If Not Me.m_Disposed AndAlso Me.dsDefault IsNot Nothing Then
            Me.m_Disposed = True
            Try
                If Me.qQuoteSelect3 IsNot Nothing Then Me.qQuoteSelect3.Close()
            Finally
                Try
                    If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
        Me.Initialize()
        Me.orderString = Me.GetOrderString(Me.Order)
        Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
        Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Me.m_Disposed = False
        Me.m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property


    Public Function Open( _
                              ByVal strQuoteNo As String, _
                              ByVal strCustomer As String, _
                              ByVal strCustomerFirstName As String, _
                              ByVal strCustomerLastName As String, _
                              ByVal strStage As String, _
                              ByVal dtFrom As DateTime, _
                              ByVal dtTo As DateTime) As IDataReader

        init_reader()
        m_Closed = False
        ' The connection comes from the new DataStore and is tied to the transaction held at this
        ' point, which Initialize may just have filled.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Each text test is a contains match, and the date range includes both ends. Because all
        ' joins are inner joins, quotes without a matching stage, referral, payment, trading name,
        ' contact or company row are never returned, and a NULL in a searched column fails its
        ' LIKE test.
        Me.m_WhereString = " WHERE " & Me.filterString & "  (TM1.[QuoteNo] like '%' + @strQuoteNo + '%') AND (T7.[CompanyName] like '%' + @strCustomer + '%') AND (T6.[ContactFirstName] like '%' + @strCustomerFirstName + '%') AND (T6.[ContactLastName] like '%' + @strCustomerLastName + '%') AND (T2.[StageDescription] like '%' + @strStage + '%') AND (TM1.[QuoteIsActive] = 1) AND (TM1.[QuoteDateTime] >= @dtFrom and TM1.[QuoteDateTime] <= @dtTo)"
        scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T7.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, TM1.[qCustomerContactContactID] AS qCustomerContactContactID, TM1.[qEmployeeContactContactID], TM1.[QuoteIsActive], T5.[TradingNameDescription], TM1.[StageID], TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID] FROM (((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T7 ON T7.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID])" & Me.m_WhereString & " " & Me.orderString & "  "
        cmqQuoteSelect3 = connDefault.GetCommand(Me.scmdbuf, False)
        ' Parameters are added only when the command has none yet, so a command that already
        ' carries them gets no duplicates; their positions 0 to 6 must match the SetParameter
        ' indexes below.
        If cmqQuoteSelect3.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strQuoteNo", DbType.AnsiString, 50))
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomer", DbType.AnsiString, 50))
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerFirstName", DbType.AnsiString, 50))
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerLastName", DbType.AnsiString, 50))
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strStage", DbType.AnsiString, 50))
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtFrom", DbType.DateTime))
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtTo", DbType.DateTime))
        End If
        ' Trailing spaces are trimmed, then the value is padded with '%' to 50 characters. For
        ' example, "Q12" becomes "Q12" followed by 47 '%' characters, which still acts as a
        ' contains search, and an empty string becomes 50 '%' characters, which matches any
        ' non-null value.
        lV8strQuot = PadRight(RTrim(strQuoteNo), 50, "%")
        lV9strCust = PadRight(RTrim(strCustomer), 50, "%")
        lV10strCus = PadRight(RTrim(strCustomerFirstName), 50, "%")
        lV11strCus = PadRight(RTrim(strCustomerLastName), 50, "%")
        lV12strSta = PadRight(RTrim(strStage), 50, "%")
        cmqQuoteSelect3.SetParameter(0, lV8strQuot)
        cmqQuoteSelect3.SetParameter(1, lV9strCust)
        cmqQuoteSelect3.SetParameter(2, lV10strCus)
        cmqQuoteSelect3.SetParameter(3, lV11strCus)
        cmqQuoteSelect3.SetParameter(4, lV12strSta)
        cmqQuoteSelect3.SetParameterDateTimeObject(5, dtFrom)
        cmqQuoteSelect3.SetParameterDateTimeObject(6, dtTo)
        cmqQuoteSelect3.ErrorMask = cmqQuoteSelect3.ErrorMask Or CType(1, ErrorMask)
        ' The command behavior depends on whether a transaction is held: the configured reader
        ' behavior without one, Default with one. The reader stays open and owns the live
        ' connection until Close or Dispose.
        qQuoteSelect3 = cmqQuoteSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return qQuoteSelect3
    End Function

    ''' <summary>
    ''' m_Disposed is set before any work, so a second call does nothing. The reader is closed
    ''' before its connection, and Cleanup runs last even if either close throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not Me.m_Disposed Then
            m_Disposed = True
            Try
                If Me.qQuoteSelect3 IsNot Nothing Then qQuoteSelect3.Close()

            Finally
                Try
                    If Me.connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        dispose()
    End Sub

    Public Property [Order]() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Each entry's direction is compared with AscendingOrder, and a mismatch adds " DESC". For
    ''' example, the default list holding QuoteID with ascending False gives " ORDER BY
    ''' TM1.[QuoteID] DESC" when called with True, and " ORDER BY  TM1.[QuoteID]" when called with
    ''' False. An empty list gives "", so the query is left unsorted.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, Optional ByVal AscendingOrder As Boolean = True) As String

        Dim s As String = ""
        Dim sep As String = ""

        Dim ao As OrderAttribute
        If ListOrder.Count > 0 Then
            sep = " ORDER BY "
        End If
        For Each ao In ListOrder
            If ao.OrderAttributeAscending = AscendingOrder Then
                s &= (sep & " " & ao.OrderAttributeString)
            Else
                s &= (sep & " " & ao.OrderAttributeString & " DESC")
            End If
            sep = ", "
        Next
        Return s
    End Function

    ''' <summary>
    ''' The getter returns the raw condition, while the setter also stores the processed form that
    ''' Open places in the SQL text, so this text becomes part of the query and not a bound
    ''' parameter.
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

    ''' <summary>
    ''' By default, results are sorted by QuoteID, newest id first.
    ''' </summary>
    Private Sub Init_order_Qquote()
        Me.Order = New ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.QuoteID, False))
    End Sub

    ''' <summary>
    ''' The enum value is used directly as the array index, so a value outside the enum throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Only the DataStore is disposed here, and the reader and connection are expected to be closed
    ''' already. Both callers close them first in the enclosing Try blocks.
    ''' </summary>
    Protected Sub Cleanup()
        If Me.dsDefault IsNot Nothing Then Me.dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the SQL text and padded values left from any earlier Open before new ones are built.
    ''' </summary>
    Private Sub Initialize()

        Me.m_Disposed = False
        Me.m_Closed = False

        Me.scmdbuf = ""
        Me.m_WhereString = ""

        Me.lV8strQuot = ""
        Me.lV9strCust = ""
        Me.lV10strCus = ""
        Me.lV11strCus = ""
        Me.lV12strSta = ""

        ' The thread's transaction slot is used when no transaction was assigned explicitly, or
        ' the one held has ended.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If
    End Sub

    ''' <summary>
    ''' The qualified column text is resolved from attributeNames when the object is built, so later
    ''' changes to OrderAttributeName do not change the ORDER BY output.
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
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Members are positional indexes into attributeNames, so adding or reordering one means
    ''' changing that array in step.
    ''' </summary>
    Public Enum Attribute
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
        qEmployeeContactContactID
        QuoteIsActive
        TradingNameDescription
    End Enum


End Class
