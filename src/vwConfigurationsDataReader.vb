' Runs the same contains-search over xConfigurations as the adapter but returns a live IDataReader
' instead of filling a data set. Open first tears down any earlier query through Dispose, creates
' a fresh data store in init_reader, builds the filtered and ordered SELECT and executes it. The
' reader stays open until the caller calls Close or Dispose, which close the reader, then the
' connection, then the data store. Filter and Order must be set before Open to affect the query.
Imports System.Configuration
Imports Deklarit
Imports Deklarit.Data
Imports System.Data.Common
Imports Deklarit.Security

Public Class vwConfigurationsDataReader
	Implements System.IDisposable

	Public Enum Attribute
		ConfigurationKey = 0
		ConfigurationValue = 1
		ConfigurationPC = 2
	End Enum


	Private daCurrentTransaction As System.Data.IDbTransaction

	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String

	Private orderArray As System.Collections.ArrayList
	Private scmdbuf As String
	Private m_WhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private lV8strKey as String
	Private lV9strValu as String
	Private lV10strPC as String
	Private dsDefault As DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmxConfigurationsSelect3 As Deklarit.Data.ReadWriteCommand
	Private xConfigurationsSelect3 As System.Data.IDataReader

	''' <summary>
	''' Sets only the default order; no data store exists until Open calls init_reader.
	''' </summary>
	Sub New()
		Init_order_Xconfigurations()

		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

	End Sub

	''' <summary>
	''' Recomputes the order strings so that Order changes made since construction are used, and
	''' gives each Open its own new data store.
	''' </summary>
	Private Sub init_reader()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, _
		"System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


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

	Public Function Open(ByVal strKey as String, ByVal strValue as String, ByVal strPC as String) as System.Data.IDataReader
		' Disposing first releases the reader, connection and store of an earlier Open. On a first
		' call nothing is open and Cleanup skips the missing store.
		Dispose()
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Same clause as the adapter: the Filter text first, then the three contains-conditions on
		' key, value and PC.
		m_WhereString = " WHERE " + filterString + "  (" + "TM1.[ConfigurationKey]" + " like '%' + @strKey + '%') AND (" + "TM1.[ConfigurationValue]" + " like '%' + @strValue + '%') AND (" + "TM1.[ConfigurationPC]" + " like '%' + @strPC + '%')"
		scmdbuf = "SELECT " + "TM1.[ConfigurationKey], " + "TM1.[ConfigurationValue], " + "TM1.[ConfigurationPC]" + " FROM [" + "xConfigurations" + "]" + " TM1" + m_WhereString + " "
		scmdbuf = scmdbuf + orderString + "  "
		cmxConfigurationsSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmxConfigurationsSelect3.IDbCommand.Parameters.Count = 0 Then
			cmxConfigurationsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
			cmxConfigurationsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strValue", DbType.AnsiString, 50))
			cmxConfigurationsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPC", DbType.AnsiString, 50))
		End If
		' Trimmed and padded with "%" to the 50-character parameter size, exactly as in the
		' adapter's count query.
		lV8strKey = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strKey), 50, "%")
		lV9strValu = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strValue), 50, "%")
		lV10strPC = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strPC), 50, "%")
		cmxConfigurationsSelect3.setParameter(0, lV8strKey)
		cmxConfigurationsSelect3.setParameter(1, lV9strValu)
		cmxConfigurationsSelect3.setParameter(2, lV10strPC)
		cmxConfigurationsSelect3.ErrorMask = cmxConfigurationsSelect3.ErrorMask or ErrorMask.NoRowsAffected
		' Outside a transaction the behaviour comes from Configuration.ReaderCommandBehavior;
		' inside one CommandBehavior.Default is used.
		xConfigurationsSelect3 = cmxConfigurationsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		' The reader stays open after return; the caller must call Close or Dispose to release it
		' with its connection and data store.
		Return xConfigurationsSelect3
	End Function

	''' <summary>
	''' m_Disposed is set first, so repeated calls do nothing until the next Open resets it. The
	''' nested Finally blocks still close the connection and dispose the store if closing the reader
	''' throws.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not (m_Disposed) Then
			m_Disposed = True
			Try
				If xConfigurationsSelect3 IsNot Nothing Then xConfigurationsSelect3.Close()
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

	Public Property Order() As System.Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Builds the ORDER BY text; False reverses every entry's direction, and an empty list gives
	''' "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) as String
		Dim RetSql As String
		Dim Separator as String
		Dim orderAttribute As OrderAttribute

		RetSql = ""
		Separator = ""

		If ListOrder.Count > 0 Then
			Separator = " ORDER BY "
		End If
		For Each orderAttribute in ListOrder
			If orderAttribute.OrderAttributeAscending = AscendingOrder Then
				RetSql = RetSql  & Separator  & " " & orderAttribute.OrderAttributeString
			Else
				RetSql = RetSql  & Separator  & " " & orderAttribute.OrderAttributeString & " DESC"
			End If
			Separator = ", "
		Next

		Return RetSql
	End Function

	''' <summary>
	''' One sort key, with its column expression taken from attributeNames at construction.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New( _
			ByVal attributeName As Attribute, _
			ByVal ascending As Boolean)
			OrderAttributeName = attributeName
			OrderAttributeAscending = ascending
			OrderAttributeString = vwConfigurationsDataReader.attributeNames(OrderAttributeName)
		End Sub
		Public Sub New(ByVal attributeName As Attribute)
			OrderAttributeName = attributeName
			OrderAttributeAscending = true
			OrderAttributeString = vwConfigurationsDataReader.attributeNames(OrderAttributeName)
		End Sub
	End Class 'OrderAttribute


	''' <summary>
	''' Setting it rebuilds filterString, which the next Open places directly after " WHERE ".
	''' </summary>
	Public Property Filter As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	''' <summary>
	''' Default sort used until Order is replaced: ConfigurationPC ascending.
	''' </summary>
	Private Sub Init_order_Xconfigurations()
		Order = New System.Collections.ArrayList()
		Order.Add(New OrderAttribute(Attribute.ConfigurationPC, True))
	End Sub

	''' <summary>
	''' Order must match the Attribute enum: Key, Value, PC.
	''' </summary>
	Private Shared attributeNames As String() = new String() { "TM1.[ConfigurationKey]", "TM1.[ConfigurationValue]", "TM1.[ConfigurationPC]" }
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		return attributeNames(attribute)
	End Function

	''' <summary>
	''' The check is needed because Dispose can run before any store has been created.
	''' </summary>
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Clearing m_Disposed lets the Dispose of a later Open close this query's objects.
	''' </summary>
	Private Sub Initialize()
		m_Disposed = false
		m_Closed = false
		scmdbuf = ""
		m_WhereString = ""
		lV8strKey = ""
		lV9strValu = ""
		lV10strPC = ""
		' With no explicit transaction, or once the one held has ended, the one in this thread's
		' named data slot is used.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If
	End Sub
End Class    
