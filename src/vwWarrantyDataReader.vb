' Opens a forward-only reader over the qWarranty view for descriptions containing a search text,
' using the same filter, ordering and parameter padding as vwWarrantyDataAdapter but without
' paging. Each Open first disposes the previous reader, connection and DataStore. It then builds a
' new DataStore through init_reader, runs the query and returns the live IDataReader. The caller
' reads from it and then calls Close or Dispose, which release the reader, the connection and the
' DataStore in that order.
#Region " Imports "

Imports System.Threading
Imports Deklarit.Data
#End Region

Public Class vwWarrantyDataReader
	Implements IDisposable

#Region " Class Member Declarations "
	Private daCurrentTransaction As IDbTransaction
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList

	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Makes Dispose run its work at most once per Open; init_reader clears it for the next Open.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private lV8strWarr As String
#End Region

#Region " Construction "

	Public Sub New()
		MyBase.New()
		Init_order_Qwarranty()
		Me.orderString = GetOrderString(Order, True)
		Me.reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary>
	''' The order strings are rebuilt so changes to Order made since construction apply to this
	''' Open.
	''' </summary>
	Private Sub init_reader()
		Me.Initialize()
		Me.orderString = GetOrderString(Order, True)
		Me.reverseOrderString = GetOrderString(Order, False)

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub


#End Region

#Region " Transaction Property "

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property
#End Region


#Region "Methods"

	''' <summary>
	''' Dispose runs first so a second search releases the previous reader and connection; on a new
	''' instance every reference is still Nothing, so it only marks itself disposed.
	''' </summary>
	Public Function Open(ByVal strWarrantyDescription As String) As IDataReader
		Dispose()
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		m_WhereString = " WHERE " & filterString & "  TM1.[WarrantyDescription] like '%' + @strWarrantyDescription + '%'"
		scmdbuf = "SELECT TM1.[WarrantyID], " & "TM1.[WarrantyDescription]" & " FROM [qWarranty] TM1" & m_WhereString & _
		" " & orderString & _
		"  "

		cmqWarrantySelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmqWarrantySelect3.IDbCommand.Parameters.Count = 0 Then
			cmqWarrantySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strWarrantyDescription", DbType.AnsiString, 50))
		End If
		' "ext" is bound as "ext" plus 47 percent signs, which inside the SQL's '%' wildcards acts
		' as a substring match; empty text matches every non-null description.
		lV8strWarr = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strWarrantyDescription), 50, "%")
		cmqWarrantySelect3.SetParameter(0, lV8strWarr)
		cmqWarrantySelect3.ErrorMask = cmqWarrantySelect3.ErrorMask Or ErrorMask.IgnoreDBNull
		qWarrantySelect3 = cmqWarrantySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		' The reader needs the connection to stay open, so it must be read before Close or Dispose
		' is called on this object.
		Return qWarrantySelect3
	End Function

	''' <summary>
	''' Each release is nested in Finally, so the connection close and DataStore cleanup still run
	''' when closing the reader throws; setting m_Disposed first makes repeated calls do nothing.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If qWarrantySelect3 IsNot Nothing Then qWarrantySelect3.Close()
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

#End Region

#Region " Order Property "

	Public Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

#End Region

#Region " GetOrderString "

	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim myElem As OrderAttribute
		Dim myRetStr As String = ""
		Dim myOrderBy As String = ""
		If ListOrder.Count > 0 Then
			myOrderBy = " ORDER BY "
		End If
		For Each myElem In ListOrder
			If myElem.OrderAttributeAscending = AscendingOrder Then
				myRetStr = myRetStr & myOrderBy & " " & myElem.OrderAttributeString
			Else
				myRetStr = myRetStr & myOrderBy & " " & myElem.OrderAttributeString & " DESC"
			End If
			myOrderBy = ", "
		Next
		Return myRetStr
	End Function

#End Region
#Region " Filter Property "

	Public Property Filter() As String
		Get
			Return Me.filterCondition
		End Get
		Set(ByVal Value As String)
			Me.filterCondition = Value
			Me.filterString = QueryHelper.AddFilterString(filterCondition)

		End Set
	End Property

#End Region


	' define order attributes for Qwarranty
	Private Sub Init_order_Qwarranty()
		Order = New ArrayList()
	End Sub

#Region " Enumerated Attributes "

	''' <summary>
	''' A separate type from the adapter's OrderAttribute, so items built for one class cannot go
	''' into the other's Order list.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		'Add the ability to specify the attribute order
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

	Public Enum Attribute As Integer
		WarrantyID
		WarrantyDescription
	End Enum

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	Private Shared attributeNames() As String = { _
	"TM1.[WarrantyID]", _
	"TM1.[WarrantyDescription]" _
	}
#End Region
	''' <summary>
	''' Guarded because Dispose can run before any DataStore exists, as on the first Open.
	''' </summary>
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

#Region " Initialize "

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		lV8strWarr = ""


		' An explicitly set Transaction wins while it lasts. Otherwise the one in the named thread
		' slot is used.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			'extract from current thread context 
			Transaction = Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If
	End Sub

#End Region
#Region " ReadWriteConnection Declaration "
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection


#End Region
	Dim cmqWarrantySelect3 As Deklarit.Data.ReadWriteCommand
	Private qWarrantySelect3 As System.Data.IDataReader

End Class
