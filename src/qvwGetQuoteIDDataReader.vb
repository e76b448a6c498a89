' Opens a forward-only data reader over qQuote rows whose QuoteNo matches a prefix pattern and
' whose QuoteIsActive equals a given flag, restricted by Filter and sorted by Order. Filter and
' Order are used when Open runs, so they must be set first. Each Open tears down the previous
' reader, connection and data store, resets state, builds a new data store and runs the query. The
' reader it returns stays tied to this object until Close or Dispose releases it.
Option Strict Off
Option Explicit On 

Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data
Imports System.Threading

Public Class qvwGetQuoteIDDataReader
  Implements IDisposable
  
	
	''' <summary>
	''' Transaction used to open the connection in Open.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Guards Dispose so its steps run once per Open; init_reader resets it.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private lV8strQuot As String

  ''' <summary>
  ''' Order starts empty here, so the strings are empty until init_reader rebuilds them on each
  ''' Open.
  ''' </summary>
  Public Sub New
  	MyBase.New
  	Init_order_Qquote
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
  End Sub

	Private Sub init_reader
		' A second Open first releases what the earlier one holds.
		If dsDefault IsNot Nothing Then Dispose
		Initialize
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' A fresh data store is built for each Open, since Dispose disposed the previous one.
		dsDefault = New DataStore(New SqlServer2005Handler, _
			"System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub
	
	Public Property Transaction As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property
	
	Private dsDefault As DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmqQuoteSelect3 As Deklarit.Data.ReadWriteCommand
	Private qQuoteSelect3 As IDataReader
	
	''' <summary>
	''' Returns the open reader, with no paging. Each Open first releases the reader, connection
	''' and data store of the earlier one.
	''' </summary>
	Public Function Open( 
			strQuoteNo As String, 
			blnIsActive As Boolean   ) As IDataReader

  	init_reader

  	m_Closed = False

  	connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    
		m_WhereString = " WHERE " & filterString & "  (TM1.[QuoteNo] like @strQuoteNo) AND (TM1.[QuoteIsActive] = @blnIsActive)"

		' No paging: every matching row is returned, in Order or, with an empty Order, in the
		' server's order.
		scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteIsActive], TM1.[QuoteNo] FROM [qQuote] TM1" + m_WhereString + " " + orderString + "  "

		cmqQuoteSelect3 = connDefault.GetCommand(scmdbuf, False)

		If cmqQuoteSelect3.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strQuoteNo", DbType.AnsiString, 50))
			cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
		End If

		' Trailing blanks are trimmed and % pads the value to 50 characters, which makes it a
		' prefix pattern for LIKE.
		lV8strQuot = StringUtil.PadRight(StringUtil.RTrim(strQuoteNo), 50, "%")

		cmqQuoteSelect3.SetParameter(0, lV8strQuot)
		cmqQuoteSelect3.SetParameter(1, blnIsActive)
		cmqQuoteSelect3.ErrorMask = CType((cmqQuoteSelect3.ErrorMask Or ErrorMask.SQL_NotFound_MASK), ErrorMask)

		' Outside a transaction the configured reader behavior is used; inside one,
		' CommandBehavior.Default is used.
		qQuoteSelect3 = cmqQuoteSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing,
		Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return qQuoteSelect3
	End Function


  ''' <summary>
  ''' Closes the reader, then the connection, then disposes the data store. The nested Finally
  ''' blocks make each step run even when an earlier one throws. m_Disposed is set first, so a
  ''' second call does nothing.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    If not m_Disposed then
      m_Disposed = True
      Try
			If qQuoteSelect3 IsNot Nothing Then qQuoteSelect3.Close
      Finally
      Try
			If connDefault IsNot Nothing Then connDefault.Close
      Finally
			If dsDefault IsNot Nothing Then Cleanup
      End Try

      End Try
    End If
  End Sub

  ''' <summary>
  ''' Same as Dispose. The object can still be reopened with Open, which builds a new data store.
  ''' </summary>
  Public Sub Close()
    Dispose
  End Sub
  
  Private orderArray As ArrayList
  
	Public Property Order As ArrayList
		Get
			Return orderArray
		End Get
		Set
			orderArray = Value
		End Set
	End Property
	
  ''' <summary>
  ''' Same ORDER BY builder as the adapter: items are joined by commas, AscendingOrder False flips
  ''' each direction, and an empty list gives an empty string.
  ''' </summary>
  Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
    Dim currentOrder As OrderAttribute
    Dim orderString As String = ""
    Dim preString As String = ""

    If ListOrder.Count > 0 Then preString = " ORDER BY "

    For Each currentOrder In ListOrder
      If currentOrder.OrderAttributeAscending = AscendingOrder Then
        orderString += preString & " " & currentOrder.OrderAttributeString
      Else
        orderString += preString & " " & currentOrder.OrderAttributeString & " DESC"
      End If
      preString = ", "
    Next

    Return orderString
  End Function

	''' <summary>
	''' Converted to SQL at set time, then inserted ahead of the fixed conditions by the next Open.
	''' </summary>
	Public Property Filter As String
		Get
			Return filterCondition
		End Get
		Set (Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	
	''' <summary>
	''' Values index attributeNames, so both must stay in step.
	''' </summary>
	Public Enum Attribute
		QuoteID = 0
		QuoteIsActive = 1
	End Enum

  Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      Me.OrderAttributeString = attributeNames(CType(orderAttributeName, Integer))
    End Sub
    	
    Public Sub New(orderAttributeName As Attribute)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = True
      Me.OrderAttributeString = attributeNames(CType(orderAttributeName, Integer))
    End Sub

  End Class

	Private Shared attributeNames As String() =	{"TM1.[QuoteID]", "TM1.[QuoteIsActive]"}

	Private Sub Init_order_Qquote
		Order = new ArrayList
	End Sub

  Public Shared Function GetAttributeName(attribute As Attribute) As String
    Return attributeNames(CType(attribute, Integer))
  End Function

	Protected Sub Cleanup
		dsDefault.Dispose
	End Sub
	

	''' <summary>
	''' Resets per-Open state before the query text is rebuilt.
	''' </summary>
	Private Sub Initialize
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		lV8strQuot = ""
		' Uses the transaction in the thread's named slot only when none is set, or the one held
		' has ended.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub
	
	
End Class 'qvwGetQuoteIDDataReader
