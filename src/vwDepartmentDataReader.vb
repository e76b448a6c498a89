' Runs the same code-and-name search on xDepartment as the data adapter but returns a live
' IDataReader instead of filling a dataset. Open builds the query from Filter and Order, opens a
' connection on a new DataStore for the current Transaction and hands back the reader. The caller
' reads from it and then calls Close or Dispose on this object, which closes the reader and
' connection and disposes the store. Each Open first releases whatever an earlier Open left open,
' so one instance holds at most one reader.
Option Strict Off
Option Explicit On

Imports System
Imports Deklarit.Data
Imports Deklarit.Data.QueryHelper
Imports Deklarit.Utils.StringUtil
Imports System.Data
Imports System.Collections
Imports System.Data.Common

Public Class vwDepartmentDataReader
    Implements System.IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ' Init for vwDepartmentDataReader object
    ' This init called in class constructor
    Public Sub New()
        Init_order_Xdepartment()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Dim scmdbuf, m_WhereString As String
    Dim lV8strCode, lV9strName As String
    ''' <summary>
    ''' Created anew on every Open and disposed by Cleanup.
    ''' </summary>
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmxDepartmentSelect3 As ReadWriteCommand
    Dim xDepartmentSelect3 As IDataReader

    ''' <summary>
    ''' m_Disposed lets Dispose run its release steps once per Open.
    ''' </summary>
    Dim m_Disposed, m_Closed As Boolean

    Private Sub init_reader()
        ' Release anything still held from an earlier Open that was not closed
        If m_Disposed = False Then Dispose()
        ' Cleared after Dispose, so a later Dispose does not close the old reader or connection
        ' again.
        xDepartmentSelect3 = Nothing
        connDefault = Nothing

        ' Allow reader to be opened after reader has been closed
        Initialize()

        ' Order changes made since the last Open apply here.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' m_Disposed is False from here on, so the next Dispose releases this store.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Set(ByVal Transaction As System.Data.IDbTransaction)
            daCurrentTransaction = Transaction
        End Set
        Get
            ' Assigning to the property name sets the getter's return value.
            Transaction = daCurrentTransaction
        End Get
    End Property

    ''' <summary>
    ''' The search values are bound as parameters, not placed in the SQL text.
    ''' </summary>
    Public Function Open(ByVal strCode As String, ByVal strName As String) As System.Data.IDataReader
        init_reader()
        m_Closed = False  ' Reader has now been opened

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' Filter text lies between WHERE and the code and name conditions; no paging is applied.
        Me.m_WhereString = " WHERE " + filterString + "  (TM1.[DepartmentCode] like '%' + @strCode + '%') AND (TM1.[DepartmentName] like '%' + @strName + '%')"
        Me.scmdbuf = "SELECT TM1.[DepartmentID], TM1.[DepartmentCode], TM1.[DepartmentName] FROM [xDepartment] TM1" + Me.m_WhereString + " " + _
        Me.orderString + "  "
        Me.cmxDepartmentSelect3 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmxDepartmentSelect3.IDbCommand.Parameters.Count = 0 Then
            Me.cmxDepartmentSelect3.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
            Me.cmxDepartmentSelect3.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
        End If

        ' Trimmed and padded with '%' in the same way as in the data adapter.
        lV8strCode = PadRight(RTrim(strCode), 50, "%")
        lV9strName = PadRight(RTrim(strName), 50, "%")

        Me.cmxDepartmentSelect3.SetParameter(0, lV8strCode)
        Me.cmxDepartmentSelect3.SetParameter(1, lV9strName)
        Me.cmxDepartmentSelect3.ErrorMask = cmxDepartmentSelect3.ErrorMask Or ErrorMask.NoDataFound

        ' Without a transaction the reader uses Configuration.ReaderCommandBehavior; inside one it
        ' uses CommandBehavior.Default.
        Me.xDepartmentSelect3 = cmxDepartmentSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return xDepartmentSelect3

    End Function

    ''' <summary>
    ''' Each step runs inside Finally, so a failing reader close still closes the connection and
    ''' disposes the store; m_Disposed is set first, so repeated calls do nothing.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True
            Try
                If xDepartmentSelect3 IsNot Nothing Then xDepartmentSelect3.Close()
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
    ''' Same as Dispose.
    ''' </summary>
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

    ''' <summary>
    ''' GetOrderString
    ''' </summary>
    ''' <param name="ListOrder">ArrayList</param>
    ''' <param name="AscendingOrder">Boolean</param>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Public Shared Function GetOrderString( _
                        ByVal ListOrder As ArrayList, _
                        ByVal AscendingOrder As Boolean) _
                        As String

        Dim oa As OrderAttribute
        Dim OrderString As String = ""
        Dim sepString As String = ""

        ' An empty Order gives no ORDER BY; passing False flips each item's direction.
        If ListOrder.Count > 0 Then
            sepString = " ORDER BY "
        End If

        For Each oa In ListOrder
            If oa.OrderAttributeAscending = AscendingOrder Then
                OrderString += sepString + " " + oa.OrderAttributeString
            Else
                OrderString += sepString + " " + oa.OrderAttributeString + " DESC"
            End If
            sepString = ", "
        Next

        Return OrderString
    End Function

    ''' <summary>
    ''' Filter 
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks></remarks>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' filterString, not the raw text, is placed into the SQL that Open builds.
            filterString = AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xdepartment()
        Order = New ArrayList
    End Sub

    ''' <summary>
    ''' The values index attributeNames, so this enum and that array must keep the same order.
    ''' </summary>
    Public Enum Attribute As Integer
        DepartmentID = 0
        DepartmentCode = 1
        DepartmentName = 2
    End Enum

    Private Shared attributeNames() As String = {"TM1.[DepartmentID]", _
                                                    "TM1.[DepartmentCode]", _
                                                    "TM1.[DepartmentName]"}

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = OrderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwDepartmentDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = OrderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwDepartmentDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        ' Guarded because dsDefault is Nothing until the first Open.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets query text and flags for a new Open and takes a transaction from the thread slot when
    ''' no usable one is held.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strCode = ""
        lV9strName = ""
        ' set default transaction if it is there and it hasn't been set already
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' Runs when no transaction is set or the one held has ended.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If

    End Sub

End Class
