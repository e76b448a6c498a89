Option Strict On
Option Explicit On
Imports System
Imports System.Data
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Configuration


''' <summary>
''' A forward-only counterpart of the adapter. Open runs the same user query and hands the live
''' IDataReader to the caller, and Dispose or Close releases the reader, the connection and the
''' DataStore.
''' </summary>
Public Class sLogonDataReader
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
    ''' Each Open creates this through init_reader. A non-Nothing value marks an earlier Open whose
    ''' resources must be released first.
    ''' </summary>
    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection
    Private cmxUsersSelect3 As ReadWriteCommand
    Private xUsersSelect3 As IDataReader
    Enum Attribute
        UserID
        PrivilegeLevel
        PrivilegeDescription
        UserIsActive
    End Enum

    Private Shared attributeNames() As String = _
        New String() {"TM1.[UserID]", "T2.[PrivilegeLevel]", "T2.[PrivilegeDescription]", "TM1.[UserIsActive]"}

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = sLogonDataReader.attributeNames(CInt(Me.OrderAttributeName))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = sLogonDataReader.attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class
    Public Sub New()
        MyBase.New()

        Init_order_Xusers()

        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub
    ''' <summary>
    ''' Order is read again here, so changes made to Order before Open take effect. m_Closed is set
    ''' back to False by Open right after this call.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = value
        End Set
    End Property

    Public Function Open(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As IDataReader
        ' Disposes the previous reader and connection before this object is reused. init_reader
        ' then clears m_Disposed so the new resources can be disposed in turn.
        If dsDefault IsNot Nothing Then
            Dispose()
            xUsersSelect3 = Nothing
            connDefault = Nothing
        End If
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
        ' Same WHERE text as the adapter, with the Filter text placed ahead of the fixed
        ' conditions.
        m_WhereString = " WHERE " & filterString & "  (TM1.[UserName] = @strName)" & " AND (TM1.[UserPassword] = @strPassword)" & " AND (TM1.[UserIsActive] = @blnIsActive)"
        scmdbuf = "SELECT TM1.[UserID], T2.[PrivilegeLevel], T2.[PrivilegeDescription], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[UserPassword], TM1.[UserName] " & "FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereString & " " & orderString & "  "
        cmxUsersSelect3 = connDefault.GetCommand(scmdbuf, False)

        With cmxUsersSelect3
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
                .IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strPassword", DbType.AnsiString, 50))
                .IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
            End If

            .SetParameter(0, strName)
            .SetParameter(1, strPassword)
            .SetParameter(2, blnIsActive)

            .ErrorMask = .ErrorMask Or ErrorMask.Lock
            ' Without a transaction, the behaviour comes from Configuration.ReaderCommandBehavior.
            ' Inside a transaction, Default is used, which does not close the connection together
            ' with the reader.
            xUsersSelect3 = .ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        End With
        ' The caller reads from this reader, but must Close or Dispose this object, not only the
        ' returned reader, to release the connection and the DataStore.
        Return xUsersSelect3

    End Function

    ''' <summary>
    ''' Runs only once until the next Open. The nested Finally blocks close the connection and
    ''' dispose the DataStore even if closing the reader throws.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True
            Try
                If xUsersSelect3 IsNot Nothing Then xUsersSelect3.Close()
            Finally
                Try
                    If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub

    Sub Close()
        Dispose()
    End Sub
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Same logic as the adapter's GetOrderString: each entry's direction flips when AscendingOrder
    ''' is False, and an empty list gives "".
    ''' </summary>
    Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderString As String = ""
        Dim SeparatorString As String = ""
        Dim SingleOrder As OrderAttribute
        If ListOrder.Count > 0 Then
            SeparatorString = " ORDER BY "
        End If

        For Each SingleOrder In ListOrder
            If SingleOrder.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & SeparatorString & " " & SingleOrder.OrderAttributeString
            Else
                OrderString = OrderString & SeparatorString & " " & SingleOrder.OrderAttributeString & " DESC"
            End If
            SeparatorString = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' A new condition takes effect at the next Open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = value
            filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property
    Private Sub Init_order_Xusers()
        Me.Order = New ArrayList
    End Sub
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return sLogonDataReader.attributeNames(CInt(attribute))
    End Function

    Protected Sub Cleanup()
        If Me.dsDefault IsNot Nothing Then Me.dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps Filter and Order, and picks up the thread slot's transaction when none is set or the
    ''' current one has no connection.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        If (Transaction Is Nothing) OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

End Class
