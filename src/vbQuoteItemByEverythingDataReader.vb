Imports System
Imports System.Collections
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Framework

''' <summary>
''' Builds and runs one SELECT over quote items joined to their item, warranty and lead time rows,
''' and hands back the open data reader; callers set Filter, Order and optionally Transaction before
''' calling Open, then call Close or Dispose.
''' </summary>
Public Class vbQuoteItemByEverythingDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' Holds OrderAttribute entries; GetOrderString turns them into the ORDER BY clause.
    ''' </summary>
    Private orderArray As ArrayList

    Private scmdbuf As String

    ''' <summary>
    ''' Whatever follows the FROM joins in the last query built by Open.
    ''' </summary>
    Private m_WhereString As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmqQuoteItemSelect3 As ReadWriteCommand
    ''' <summary>
    ''' The reader returned by Open; Dispose closes it before the connection.
    ''' </summary>
    Private qQuoteItemSelect3 As IDataReader

    ' defining names of attributes
    Private Shared attributeNames As String() = New String() { _
        "TM1.[QuoteItemID]" _
        , "T2.[ItemCode]" _
        , "TM1.[QuoteItemDescription]" _
        , "TM1.[QuoteItemQty]" _
        , "TM1.[QuoteItemPrice]" _
        , "T3.[WarrantyDescription]" _
        , "TM1.[ItemID]" _
        , "TM1.[QuoteID]" _
        , "T4.[LeadTimeDescription]" _
        , "TM1.[QuoteSectionID]" _
        , "T2.[LeadTimeID]" _
    }

    ' defining enumerated type
    Public Enum Attribute As Int32
        ''' <summary>
        ''' Each member's numeric value indexes attributeNames, so the enum and that array must keep
        ''' the same order and length.
        ''' </summary>
        QuoteItemID
        ItemCode
        QuoteItemDescription
        QuoteItemQty
        QuoteItemPrice
        WarrantyDescription
        ItemID
        QuoteID
        LeadTimeDescription
        QuoteSectionID
        LeadTimeID
    End Enum

    Public Sub New()
        MyBase.New()
        Init_order_Qquoteitem()
        ' Initialization of Order Ascending or Descending String
        orderString = GetOrderString(Order, True)
        ' These strings are rebuilt by init_reader on every Open, so later changes to Order still
        ' take effect.
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    Private Sub init_reader()
        ' Closes any reader and connection from a previous Open before the fields are cleared, so
        ' reopening does not leave them open.
        Me.Dispose()
        qQuoteItemSelect3 = Nothing
        connDefault = Nothing
        Me.Initialize()
        ' Initialization of Order Ascending or Descending String
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' A new DataStore is created per Open because Dispose ends by disposing the previous one
        ' through Cleanup.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Open sets this back to False right after this call returns.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Function Open() As IDataReader

        ' init of the reader
        init_reader()
        m_Closed = False

        ' The connection is tied to the current transaction, which Initialize may have taken from
        ' the thread's named data slot.
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' filterString comes from the Filter setter; before Filter is set it is Nothing and
        ' concatenates as an empty string.
        m_WhereString = "" + filterString + "  "

        ' The SELECT also returns T2.[WarrantyID] as a twelfth column, which has no Attribute
        ' member, so it can be read only by position.
        scmdbuf = "SELECT TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T3.[WarrantyDescription], TM1.[ItemID], TM1.[QuoteID], T4.[LeadTimeDescription], TM1.[QuoteSectionID], T2.[LeadTimeID], T2.[WarrantyID] FROM ((([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = T2.[WarrantyID]) INNER JOIN [qLeadTime] T4 ON T4.[LeadTimeID] = T2.[LeadTimeID])" & m_WhereString & " " & orderString & "  "
        cmqQuoteItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Adds VbRowNotFound to the command's error mask, leaving the other bits unchanged.
        cmqQuoteItemSelect3.ErrorMask = cmqQuoteItemSelect3.ErrorMask Or ErrorMask.VbRowNotFound

        ' specific behavior of command, in or outside of transaction
        qQuoteItemSelect3 = cmqQuoteItemSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qQuoteItemSelect3
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Dispose or Close calls do nothing, and the nested Finally blocks
        ' still close the connection and dispose the store if closing the reader throws.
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

    Public Sub Close()
        Me.Dispose()
    End Sub

    ' order information
    ' order attributes in the returned collection
    Public Class OrderAttribute
        ''' <summary>
        ''' Stored only for reference; GetOrderString reads the ascending flag and the column text.
        ''' </summary>
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(CInt(OrderAttributeName))
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(CInt(OrderAttributeName))
        End Sub
    End Class

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' AscendingOrder picks which entries stay as written: if it is True, ascending entries get no
    ''' suffix and descending ones get DESC, and if it is False the directions flip. For example,
    ''' [ItemCode ascending, QuoteItemQty descending] with True gives " ORDER BY  T2.[ItemCode],
    ''' TM1.[QuoteItemQty] DESC", and with False gives " ORDER BY  T2.[ItemCode] DESC,
    ''' TM1.[QuoteItemQty]". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttr As OrderAttribute
        Dim resultString As String = ""
        Dim OrderConnector As String = ""

        If ListOrder.Count > 0 Then
            OrderConnector = " ORDER BY "
        End If


        Dim enumAttribute As IEnumerator = ListOrder.GetEnumerator
        While enumAttribute.MoveNext()
            orderAttr = CType(enumAttribute.Current, OrderAttribute)
            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                resultString &= OrderConnector & " " & orderAttr.OrderAttributeString
            Else
                resultString &= OrderConnector & " " & orderAttr.OrderAttributeString & " DESC"
            End If
            ' After the first entry, the ", " connector separates the remaining entries.
            OrderConnector = ", "
        End While
        Return resultString
    End Function

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' QueryHelper builds the clause text from the raw condition; only filterString is used
            ' by Open.
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


    ' order functions
    '-----------------
    ' initializing order for qquoteitem
    Private Sub Init_order_Qquoteitem()
        Order = New ArrayList
    End Sub


    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(CInt(attributeValue))
    End Function

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        m_WhereString = ""
        ' An existing transaction is kept only while it still has a connection; otherwise the one
        ' stored in the thread's named data slot is used, which may be Nothing.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

End Class
