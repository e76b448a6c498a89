''' <summary>
''' Opens a forward-only IDataReader over the qItem rows whose ItemCode equals a given code, with
''' the same Filter and Order handling as the adapter. Open discards any earlier run, builds a fresh
''' data store, picks the current or thread-slot transaction, runs the query and hands back the live
''' reader. The caller reads from it and must then call Close or Dispose, which closes the reader
''' and the connection and disposes the data store.
''' </summary>
Public Class vwItemByItemCodeDataReader
	Implements IDisposable
	Private daCurrentTransaction As IDbTransaction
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

	''' <summary>
	''' Created anew on each Open by init_reader and disposed by Cleanup, so it is Nothing before
	''' the first Open.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmqItemSelect3 As Deklarit.Data.ReadWriteCommand
	Private qItemSelect3 As IDataReader
	Private Shared attributeNames() As String = {"TM1.[ItemID]", "TM1.[ItemCode]"}


	Public Sub New()

		Init_order_Qitem()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)


	End Sub

	Private Sub init_reader()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' A new store is needed on every Open because Dispose disposes the previous one.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True

	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	Public Function Open(ByVal strItemCode As String) As IDataReader
		' An earlier Open that was never closed is disposed first, so its reader and connection
		' are released before new ones are taken.
		If Not m_Disposed AndAlso dsDefault IsNot Nothing Then
			Dispose()
			connDefault = Nothing
			qItemSelect3 = Nothing
		End If
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Filter text, if any, is placed directly between WHERE and the item code test.
		m_WhereString = " WHERE " & filterString & "  TM1.[ItemCode] = @strItemCode"

		scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemCode] FROM [qItem] TM1" & m_WhereString & " " & orderString & "  "

		cmqItemSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmqItemSelect3.IDbCommand.Parameters.Count = 0 Then
			cmqItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemCode", DbType.AnsiString, 50))
		End If
		cmqItemSelect3.SetParameter(0, strItemCode)
		cmqItemSelect3.ErrorMask = cmqItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreNoMoreRows
		' Outside a transaction, the behavior comes from Configuration.ReaderCommandBehavior;
		' inside one, Default is used.
		qItemSelect3 = cmqItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		' The returned reader stays open on connDefault until Dispose or Close.
		Return qItemSelect3
	End Function

	''' <summary>
	''' Runs only once per Open. The nested Finally blocks close the connection and dispose the data
	''' store even when closing the reader throws.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not Me.m_Disposed Then
			m_Disposed = True
			Try
				If qItemSelect3 IsNot Nothing Then qItemSelect3.Close()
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

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property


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


	''' <summary>
	''' Same rules as the adapter's version: entries whose flag matches AscendingOrder are written
	''' plain, others get DESC, and an empty Order gives an empty string.
	''' </summary>
	Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim Oa As OrderAttribute
		Dim orderString As String = ""
		Dim PriorOrder As String = ""
		Dim ListCount As Integer = ListOrder.Count

		If ListCount > 0 Then
			PriorOrder = " ORDER BY "
		End If

		For Each Oa In ListOrder
			If Oa.OrderAttributeAscending = AscendingOrder Then
				orderString &= PriorOrder & " " & Oa.OrderAttributeString
			Else
				orderString &= PriorOrder & " " & Oa.OrderAttributeString & " DESC"
			End If
			PriorOrder = ", "
		Next

		Return orderstring
	End Function


	Enum Attribute
		ItemID
		ItemCode
	End Enum
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal value As String)
			filterCondition = value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	Private Sub Init_order_Qitem()

		Me.Order = New ArrayList

	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function


	Protected Sub Cleanup()
		' Guarded because Dispose can run before any Open has created the data store.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()

	End Sub


	''' <summary>
	''' When no transaction was set, or the one held has ended, it takes the one stored in the
	''' thread's named data slot.
	''' </summary>
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If

	End Sub
End Class
