' Runs the same SELECT of SuccessPercentageID and SuccessPercentageValue from [qSuccessPercentage]
' as the adapter, filtered by Filter and sorted by Order, but hands back a live IDataReader
' instead of filling a dataset. Each Open builds a new DataStore and connection and keeps them,
' with the reader, in fields. Dispose or Close must be called afterwards to close all three. A
' second Open first disposes what the previous one left open.
Option Strict On 
Option Explicit On 

#Region " Imports "

Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Data
#End Region

Public Class vwSuccessPercentageDataReader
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
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' Unlike the adapter's store, this one is created by each Open in init_reader, so it stays
    ''' Nothing until the first Open.
    ''' </summary>
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmqSuccessPercentageSelect3 As ReadWriteCommand
    Dim qSuccessPercentageSelect3 As IDataReader

#End Region ' Class Member Declarations

    ''' <summary>
    ''' No DataStore or connection is made here; only the empty order strings are set up.
    ''' </summary>
    Public Sub New()
        Init_order_Qsuccesspercentage()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#Region " Private Methods "

    '_______________________________________________
    ' Instantiates any internal variables that were
    ' not allocated by the constructor

    Private Sub init_reader()
        ' Initialize resolves the transaction from the thread slot before the new store is built.
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), _
        "System.Data.SqlClient", _
        Configuration.ConnectionString, _
        DeklaritTransaction.TransactionSlotName)
        ' Clearing m_Disposed lets Dispose release this Open's resources even if an earlier
        ' Dispose already ran.
        m_Disposed = False
        m_Closed = True

    End Sub

#End Region ' Private Methods

#Region " Property Getters and Setters "

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

#End Region ' Property Getters and Setters

#Region " Open Method "

    '///<summary>
    '/// Open Reader
    '///</summary>
    Public Function Open() As IDataReader


        ' This releases the previous reader, connection and store; if Dispose already ran, its
        ' guard makes the call return at once.
        If dsDefault IsNot Nothing Then Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' With no filter, this is just two spaces, so the query reads every row.
        m_WhereString = String.Concat("", filterString, "  ")

        scmdbuf = "SELECT TM1.[SuccessPercentageID], TM1.[SuccessPercentageValue] FROM " & _
        "[qSuccessPercentage] TM1" & _
        m_WhereString & " " & orderString & "  "

        cmqSuccessPercentageSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmqSuccessPercentageSelect3.ErrorMask = cmqSuccessPercentageSelect3.ErrorMask Or ErrorMask.DataNotFound
        ' Without a transaction the configured reader behavior is used, and inside one
        ' CommandBehavior.Default is used.
        qSuccessPercentageSelect3 = cmqSuccessPercentageSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))



        ' The caller reads from this reader, and it must not be used after Dispose or Close.
        Return qSuccessPercentageSelect3

    End Function
#End Region

#Region " Dispose and Close and Cleanup Methods "


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Repeat calls return at once until init_reader clears the flag on the next Open.
        If m_Disposed = True Then
            Exit Sub
        End If

        m_Disposed = True
        ' The nested Finally blocks try each release step even when an earlier one throws: first
        ' the reader, then the connection, then the store.
        Try
            If qSuccessPercentageSelect3 IsNot Nothing Then qSuccessPercentageSelect3.Close()
        Finally
            Try
                If connDefault IsNot Nothing Then connDefault.Close()
            Finally
                If dsDefault IsNot Nothing Then Cleanup()
            End Try
        End Try
    End Sub


    '///<summary>
    '/// To prevent a breaking change where the original class they ported to inheirted from
    '/// System.ComponentModel.Component. following that pattern to satisfy some legacy code
    '///</summary>
    '///
    Public Sub Close()
        ' Close does exactly what Dispose does.
        Dispose()
    End Sub

#End Region

#Region " Order String "

    Public Property Order() As ArrayList
        Get
            Return (orderArray)
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

#End Region

#Region " Public Classes and Enums "
    Public Enum Attribute
        SuccessPercentageID
        SuccessPercentageValue

    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As vwSuccessPercentageDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwSuccessPercentageDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As vwSuccessPercentageDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class
#End Region ' Public Classes and Enums

#Region " Private Methods "
    ''' <summary>
    ''' This builds the same text as the adapter's GetOrderString; for example, one descending
    ''' SuccessPercentageValue with True gives " ORDER BY  TM1.[SuccessPercentageValue] DESC".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim attrOrder As OrderAttribute
        Dim strOrderList As String = ""
        Dim delimOrder As String = ""

        If ListOrder.Count > 0 Then
            delimOrder = " ORDER BY "
        End If

        For Each attrOrder In ListOrder
            If attrOrder.OrderAttributeAscending = AscendingOrder Then
                strOrderList = String.Concat(strOrderList, delimOrder, " ", _
                   attrOrder.OrderAttributeString)
            Else
                strOrderList = String.Concat(strOrderList, delimOrder, " ", _
                   attrOrder.OrderAttributeString, " DESC")
            End If

            delimOrder = ", "
        Next attrOrder

        Return strOrderList
    End Function
#End Region ' Public Classes and Enums

#Region " Filter and Order and SearchString Logic "
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' The derived strings are rebuilt only here, so the filter must be set before Open for
            ' it to apply.
            filterCondition = Value
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qsuccesspercentage()
        Order = New ArrayList()
    End Sub


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Return proper name, with Table Prefix, for an ordering element.

    Private Shared attributeNames() As String = _
    {"TM1.[SuccessPercentageID]", _
    "TM1.[SuccessPercentageValue]"}

    Public Shared Function GetAttributeName(ByVal attribute _
    As vwSuccessPercentageDataReader.Attribute) As String

        ' The enum value is the array index, so the order of attributeNames must match Attribute.
        GetAttributeName = attributeNames(attribute)
    End Function
#End Region

    Protected Sub Cleanup()
        ' Dispose calls this only when dsDefault is not Nothing.
        dsDefault.Dispose()
    End Sub

    '_______________________________________________
    ' Instantiates any internal variables that were
    ' not allocated by the constructor

    Private Sub Initialize()
        ' Both flags are cleared here; init_reader then sets m_Closed to True, and Open sets it
        ' back to False.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        'default the transaction to one on the command stack
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' This runs when no Transaction is set, or when the one held has ended. The
            ' transaction found in the thread's named slot is then used.
            Transaction = CType(Thread.GetData( _
            Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
            IDbTransaction)
        End If

    End Sub

End Class
