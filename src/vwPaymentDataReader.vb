' Opens a live reader over active qPayment rows whose description contains a search text, for
' callers that stream rows instead of filling a dataset. Open disposes any earlier open state,
' then builds a fresh DataStore through init_reader. It opens a connection, runs the query with
' Filter text in the WHERE clause and Order as the ORDER BY, and returns the reader. The caller
' reads from it and then calls Close or Dispose, which closes the reader, the connection and the
' DataStore in that order. Because init_reader clears the disposed flag, the object can be opened
' again after Dispose.
Option Strict Off

Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data
Imports System.Data.Common

Public Class vwPaymentDataReader
    Implements System.IDisposable   

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList    
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private lV8strPaym As String


    ''' <summary>
    ''' Nothing until the first Open; init_reader creates a new one on each Open.
    ''' </summary>
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmqPaymentSelect3 As ReadWriteCommand
    Private qPaymentSelect3 As System.Data.IDataReader

Public Sub New()

        Init_order_Qpayment()

        ' The constructor only prepares the ordering; no database work happens until Open.
        orderString = GetOrderString(Order, True)
    reverseOrderString=GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()

        Initialize()
        ' Order strings are rebuilt on each Open, so changes made to Order between opens take
        ' effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString=GetOrderString(Order, False)
        ' A new DataStore is needed per Open, because Dispose disposes the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
    m_Closed = True        
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
        End Set
    End Property

    Public Overloads Function Open( strPaymentDescription As String) As System.Data.IDataReader

    ' Reopening first releases the previous reader, connection and DataStore.
    If dsDefault IsNot Nothing AndAlso Not m_Disposed Then Dispose()
    init_reader()
    m_Closed=False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same WHERE text as the adapter's unpaged query; this reader has no paging.
        m_WhereString =  " WHERE " & filterString & "  " + "(TM1.[PaymentDescription] like '%' + @strPaymentDescription + '%') AND (TM1.[PaymentIsActive] = 1)"
        scmdbuf = "SELECT TM1.[PaymentID], TM1.[PaymentDescription], TM1.[PaymentIsActive] FROM [qPayment] TM1" & m_WhereString & " " & orderString & "  "

    cmqPaymentSelect3 = connDefault.GetCommand(scmdbuf ,False)


    If cmqPaymentSelect3.IDbCommand.Parameters.Count = 0 Then
        cmqPaymentSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPaymentDescription",System.Data.DbType.AnsiString,50))
    End If
    ' Right-trimmed and padded with '%' to the 50-character parameter size, so the padding only
    ' adds wildcards to the LIKE pattern.
    lV8strPaym = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strPaymentDescription),50,"%")

    cmqPaymentSelect3.SetParameter(0, lV8strPaym)
    cmqPaymentSelect3.ErrorMask = cmqPaymentSelect3.ErrorMask Or ErrorMask.IgnoreDataException
    ' Without a transaction the behavior comes from Configuration.ReaderCommandBehavior; inside
    ' one it is Default.
    qPaymentSelect3 = cmqPaymentSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    ' When done, the caller should call Close or Dispose on this object, which also releases the
    ' connection and the DataStore.
    Return qPaymentSelect3

 End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            ' The flag is set first, so a repeated call does nothing. The nested Finally blocks
            ' run each later release step even if an earlier one throws.
            m_Disposed = True
            Try
    If qPaymentSelect3 IsNot Nothing Then qPaymentSelect3.Close()
            Finally
                Try
                If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    If dsDefault IsNot Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ' returns the attribute Order String, as used in the ORDER BY clause (ex:  ORDER BY year, title, id)
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString As String = ""
        Dim ord As OrderAttribute
        Dim sOrderSep As String = ""

        ' An empty Order gives an empty string. Entries whose direction differs from
        ' AscendingOrder get " DESC", as in the adapter's copy of this method.
        If ListOrder.Count > 0 Then sOrderSep = " ORDER BY "

        For Each ord In ListOrder
            If (ord.OrderAttributeAscending = AscendingOrder) Then
                orderString = orderString & sOrderSep & " " & ord.OrderAttributeString
            Else
                orderString = orderString & sOrderSep & " " & ord.OrderAttributeString & " DESC"
            End If
            sOrderSep = ", "
        Next
        Return orderString
    End Function
    
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Recomputed on each set and used at the next Open.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qpayment()
    	Me.Order = New ArrayList  
    	Me.Order.Add(New OrderAttribute(Attribute.PaymentDescription, True))

   End Sub

   Public Enum Attribute
       
       PaymentID
       PaymentDescription
   End Enum

    ''' <summary>
    ''' Indexed by Attribute values, so the order must match the enum.
    ''' </summary>
    Private Shared attributeNames As String() = { _
       "TM1.[PaymentID]", _
       "TM1.[PaymentDescription]"}

    ' returns the attribute's name
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Public Class OrderAttribute
    
    Public OrderAttributeName As Attribute
       
    Public OrderAttributeAscending As Boolean
       
    Public OrderAttributeString As String

       Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
           Me.OrderAttributeName = orderAttributeName
           Me.OrderAttributeAscending = orderAttributeAscending
           Me.OrderAttributeString = attributeNames(OrderAttributeName)
       End Sub


    Public Sub New(ByVal orderAttributeName As Attribute)
        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = True
        Me.OrderAttributeString = attributeNames(OrderAttributeName)
    End Sub

   End Class

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ' Initialization code
    Private Sub Initialize()

        ' Clears per-open scratch values before the transaction is resolved.
        m_Disposed = False
        m_Closed = False
scmdbuf =""
m_WhereString=""
lV8strPaym=""

        ' An explicitly set Transaction wins while it is live. Otherwise the transaction is taken
        ' from the thread's named data slot.
        If me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
           Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If      
    End Sub
End Class
