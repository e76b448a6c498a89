' Opens a forward-only data reader over the qQuoteFollowup rows of one quote, building WHERE and
' ORDER BY from Filter and Order. Each Open first releases whatever an earlier Open held.
' Initialize then picks the transaction, init_reader rebuilds the order text and creates a new
' DataStore, and the command runs with the quote ID bound to @intQuoteID. The caller reads from
' the returned reader and ends with Close or Dispose on this object, which closes the reader and
' connection and disposes the store.
Imports System.Data.SqlClient
Imports System.Configuration
Imports Deklarit.Data
Imports Deklarit.Security
Imports Deklarit.Utils


#Region "View Class vwQuoteFollowupDataReader"
''' <summary>
'''Class vwQuoteFollowupDataReader.
''' </summary>
Public Class vwQuoteFollowupDataReader

    Implements System.IDisposable

    ''' <summary>
    ''' Transaction Property
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction

    ''' <summary>
    ''' Filter property (practically, the SQL "where" clause predicate).
    ''' </summary>
    Private filterCondition As String
    ''' <summary>
    ''' Output of QueryHelper.AddFilterString, set through Filter and placed directly before the
    ''' QuoteID condition in Open's WHERE text.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    
    ''' <summary>
    ''' Order property, actually a ORDER BY ... clause
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Dim scmdbuf As String
    Dim m_WhereString As String
    ''' <summary>
    ''' Makes Dispose act once per Open; Initialize and init_reader clear it when a new Open starts.
    ''' </summary>
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
    
    ''' <summary>
    ''' Nothing until the first Open, which lets Dispose called before then do nothing.
    ''' </summary>
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    
        Dim cmqQuoteFollowupSelect3 As ReadWriteCommand
        Dim qQuoteFollowupSelect3 As IDataReader

#Region "Filter Handling"

    Private Shared attributeNames() As String = _
        { _ 
            "TM1.[QuoteFollowupID]" _
            , "TM1.[QuoteFollowupDate]" _
            , "TM1.[QuoteFollowupTime]" _
            , "TM1.[QuoteFollowupNote]" _
            , "TM1.[QuoteFollowupPerson]" _
            , "TM1.[QuoteID]" _
            }
    Public Enum Attribute
            QuoteFollowupID 
            QuoteFollowupDate 
            QuoteFollowupTime 
            QuoteFollowupNote 
            QuoteFollowupPerson 
            QuoteID 
    End Enum
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Only the default order is prepared here; the store and connection come from Open.
    ''' </summary>
    Public Sub New()
        Init_order_Qquotefollowup()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#End Region


    ''' <summary>
    ''' Rebuilds the order text so that Order changes made since construction apply. It also creates
    ''' a new DataStore for this Open, because Dispose disposed the previous one.
    ''' </summary>
    Private Sub init_reader()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub


#Region "Properties"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Overloads Function Open(ByVal  intQuoteID As Integer) as IDataReader
        ' Releases the reader, connection and store of an earlier Open first.
        Dispose()
        init_reader()
        m_Closed = false
        

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
          m_WhereString = " WHERE " + filterString + "  TM1.[QuoteID] = @intQuoteID"
        
        
                ' No paging here: the whole result is returned, by default descending by
                ' QuoteFollowupID.
                scmdbuf = "SELECT TM1.[QuoteFollowupID], TM1.[QuoteFollowupDate], TM1.[QuoteFollowupTime], TM1.[QuoteFollowupNote]" + "," + " TM1.[QuoteFollowupPerson]" + "," + " TM1.[QuoteID]" + " FROM [qQuoteFollowup] TM1" + m_WhereString + " " + orderString + "  "


        cmqQuoteFollowupSelect3 = connDefault.GetCommand(scmdbuf, false)
            ' The parameter is added only when the command has none; position 0 is then bound to
            ' intQuoteID.
            If cmqQuoteFollowupSelect3.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteFollowupSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", DbType.Int32))
            End If
        cmqQuoteFollowupSelect3.SetParameter(0, intQuoteID)
        cmqQuoteFollowupSelect3.ErrorMask = cmqQuoteFollowupSelect3.ErrorMask Or ErrorMask.TrapNotFound
        
                Dim cmdBehavior As CommandBehavior 
                ' The configured behavior applies only when no transaction is in use; IIf returns
                ' Object, so the choice is converted back to CommandBehavior on assignment.
                cmdBehavior = IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)
                qQuoteFollowupSelect3 = cmqQuoteFollowupSelect3.ExecuteReader(cmdBehavior)

        ' The reader stays open after return; keep this object until reading is done, because its
        ' Dispose closes the reader.
        Return qQuoteFollowupSelect3
    End Function

    ''' <summary>
    ''' Nested Finally blocks make the connection close and store disposal run even if closing the
    ''' reader throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed AndAlso dsDefault IsNot Nothing Then
            m_Disposed = True
            Try 
                If qQuoteFollowupSelect3 IsNot Nothing Then qQuoteFollowupSelect3.Close()
            Finally 
                Try 
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally 
                    Cleanup()
                End Try 
            


        End Try
    
        End If
    End Sub

    ''' <summary>
    ''' Same effect as Dispose.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds ORDER BY text from the attributes in list order, adding DESC to each whose direction
    ''' differs from AscendingOrder. An empty list gives an empty string and a Nothing list throws
    ''' at Count.
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String

        Dim oOrderAttribute As OrderAttribute
        Dim orderString As String = ""
         Dim separator As String = ""
        
        If  ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If

        Dim ListOrderEnum As IEnumerator
        Try
            ListOrderEnum = ListOrder.GetEnumerator()
            While(ListOrderEnum.MoveNext())
                oOrderAttribute = CType(ListOrderEnum.Current,OrderAttribute)
                If oOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                    orderString = orderString & separator & " " & oOrderAttribute.OrderAttributeString
                Else
                    orderString = orderString & separator & " " & oOrderAttribute.OrderAttributeString & " DESC"
                End If
                separator = ", "
            End While
        Finally
            If TypeOf ListOrderEnum Is IDisposable Then
                CType(ListOrderEnum, IDisposable).Dispose()
            End If
        End Try
        Return orderString
      End Function

#End Region

    
    ''' <summary>
    ''' Converted once when set; takes effect at the next Open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qquotefollowup()
    ' Default order: descending by QuoteFollowupID.
    Order = New ArrayList
        Order.Add(New vwQuoteFollowupDataReader.OrderAttribute(vwQuoteFollowupDataReader.Attribute.QuoteFollowupID, False))
    End Sub
    
    ''' <summary>
    ''' Direct array index by enum value; values outside the enum throw IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwQuoteFollowupDataReader.Attribute) As String
            Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' dsDefault is Nothing until the first Open, so this must run only after Open.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    ' Private Methods
    Private Sub Initialize()
    ' Clears state for a new Open; the transaction choice below must be made before Open requests
    ' the connection.
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    m_WhereString = ""

        ' An explicitly set Transaction takes precedence while it is active. Otherwise the
        ' thread's slot transaction is adopted.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    
    End Sub

#Region "OrderAttribute"    
    ''' <summary>
    ''' Pairs an attribute with a direction and resolves the column text once at construction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As vwQuoteFollowupDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwQuoteFollowupDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwQuoteFollowupDataReader.attributeNames(Me.OrderAttributeName) 
        End Sub

        Public Sub New(ByVal orderAttributeName As vwQuoteFollowupDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwQuoteFollowupDataReader.attributeNames(Me.OrderAttributeName) 
        End Sub

    End Class
#End Region

End Class
#End Region
