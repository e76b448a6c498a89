' Opens a forward-only reader over xCountries with the same contains-style code and name match,
' Filter text and Order as the fill adapter. Open calls init_reader, which releases any earlier
' reader state, resets fields and creates a new data store. Open then runs the query and returns
' the live reader. The caller reads from it and must call Close or Dispose, which closes the
' reader, then the connection, then disposes the data store.
Imports System
Imports System.Collections
Imports System.Data
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Threading

Public Class vwCountriesDataReader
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
Private lV8strCode As String
Private lV9strName As String

Private dsDefault As DataStore
Private connDefault As ReadWriteConnection
Private cmxCountriesSelect3 As ReadWriteCommand
Private xCountriesSelect3 As IDataReader

Public Sub New ()
MyBase.New
Init_order_Xcountries
orderString = GetOrderString(Order, true)
reverseOrderString = GetOrderString(Order, false)
End Sub
Private Sub init_reader
' Reopening without closing first releases the earlier reader, connection and data store before
' they are replaced.
If Not m_Disposed AndAlso dsDefault IsNot Nothing Then Dispose()
xCountriesSelect3 = Nothing
connDefault = Nothing
Initialize
orderString = GetOrderString(Order, true)
reverseOrderString = GetOrderString(Order, false)

 ' A new data store is created for each Open, since Dispose disposes the previous one.
 dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
m_Disposed = false
m_Closed = true
End Sub

Public Property Transaction() As IDbTransaction
  Get
    Transaction = daCurrentTransaction
  End Get
  Set(ByVal Value As IDbTransaction)
    daCurrentTransaction = Value
  End Set
End Property

Public Function Open (ByVal strCode As String, ByVal strName As String) As IDataReader
init_reader()
m_Closed = false
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
' filterString goes right after WHERE, ahead of the code and name conditions.
m_WhereString = " WHERE " & filterString & "  (TM1.[CountryCode] like '%' + @strCode + '%') AND (TM1.[CountryName] like '%' + @strName + '%')" 
scmdbuf = "SELECT TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName] FROM [xCountries] TM1" + m_WhereString + " " + orderString + "  "
    cmxCountriesSelect3 = connDefault.GetCommand(scmdbuf, False)

    ' The pair is added only when the command has no parameters, so it is not added twice.
    If cmxCountriesSelect3.IDbCommand.Parameters.Count = 0 Then
        cmxCountriesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
        cmxCountriesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
    End If


' Each value is right-trimmed and padded with "%" to the 50-character parameter size. Index 0 is
' strCode and 1 is strName, the order in which they were added.
lV8strCode = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strCode), 50, "%")
lV9strName = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strName), 50, "%")
cmxCountriesSelect3.SetParameter(0,lV8strCode)
cmxCountriesSelect3.SetParameter(1,lV9strName)

cmxCountriesSelect3.ErrorMask = cmxCountriesSelect3.ErrorMask Or ErrorMask.LogError
' Outside a transaction the configured reader behavior is used; inside one,
' CommandBehavior.Default is used.
xCountriesSelect3 = cmxCountriesSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

Return xCountriesSelect3

End Function

''' <summary>
''' m_Disposed makes repeated calls do nothing. The nested Finally blocks close the connection and
''' dispose the data store even if closing the reader throws.
''' </summary>
Public Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
m_Disposed = True
Try
If xCountriesSelect3 IsNot Nothing Then xCountriesSelect3.Close
Finally
Try
	If connDefault IsNot Nothing Then connDefault.Close()
Finally
	Cleanup
End Try
End Try
End If

End Sub

Public Sub Close()
Dispose()
End Sub


Public Property Order() As ArrayList
    Get
        Order = orderArray
    End Get
Set 
orderArray = Value
    End Set
End Property

''' <summary>
''' DESC is added when an entry's ascending flag differs from AscendingOrder, and an empty Order
''' gives no ORDER BY at all.
''' </summary>
Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
Dim orderAttr As OrderAttribute
Dim orderStr As String = ""
Dim orderSep As String = ""

If ListOrder.Count > 0 Then orderSep = " ORDER BY "
For Each orderAttr In ListOrder
If orderAttr.OrderAttributeAscending = AscendingOrder Then
orderStr &= orderSep & " " & orderAttr.OrderAttributeString
Else
orderStr &= orderSep & " " & orderAttr.OrderAttributeString & " DESC"
End If
orderSep = ", "
Next

Return orderStr
End Function

Public Property Filter() As String
    Get
        Return filterCondition
    End Get
Set 
filterCondition = Value
filterString = QueryHelper.AddFilterString(filterCondition)
    End Set
End Property


Private Sub Init_order_Xcountries
Order = New ArrayList
End Sub


Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
GetAttributeName = attributeNames(attribute)
End Function

Public Enum Attribute
CountryID
CountryCode
CountryName
End Enum

''' <summary>
''' Indexed by the Attribute enum, so both must list the columns in the same order.
''' </summary>
Private Shared attributeNames() As String = {"TM1.[CountryID]", "TM1.[CountryCode]", "TM1.[CountryName]"}

Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
Public OrderAttributeString As String

    Public Sub New (ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = orderAttributeAscending
        Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
    Public Sub New(ByVal orderAttributeName As Attribute) 
        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = true
        Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
   End Sub

End Class

Protected Sub Cleanup()
If dsDefault IsNot Nothing Then dsDefault.Dispose()
End Sub

''' <summary>
''' Resets the query text and search values. A transaction set through Transaction that still has a
''' connection is kept.
''' </summary>
Private Sub Initialize 
m_Disposed = false
m_Closed = false

scmdbuf = ""
m_WhereString = ""
lV8strCode = ""
lV9strName = ""

If Transaction is Nothing OrElse Transaction.Connection Is Nothing Then
        ' With no live transaction set, the transaction stored in the thread's named slot is used.
        Transaction = Thread.GetData( Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
    End If
End Sub
End Class
