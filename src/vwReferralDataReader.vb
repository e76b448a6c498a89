' Opens a forward-only IDataReader over the qReferral view that returns active referrals whose
' description contains a search text, sorted by the Order property and narrowed by Filter. Each
' Open first disposes any earlier reader, connection and DataStore, then builds a fresh DataStore,
' gets a connection under the current transaction and executes the query. The caller reads from
' the returned reader and must call Close or Dispose on this object to release the reader,
' connection and DataStore together.
#Region "Imports statements"

Option Strict On

Imports System
Imports System.Resources
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

#End Region

Public Class vwReferralDataReader
    Implements IDisposable

    'View Attributes
    Public Enum Attribute
        ReferralID
        ReferralDescription
    End Enum

    ' Names of attributes. The order must correspond to the Attribute enumeration
    Private Shared attributeNames As String() = _
        {"TM1.[ReferralID]", _
        "TM1.[ReferralDescription]"}

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As System.Collections.ArrayList
    Dim scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Dim lV8strRefe As String

    ''' <summary>
    ''' Created anew by each Open and disposed by Cleanup, so a closed instance can be opened again.
    ''' </summary>
    Private dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Private cmqReferralSelect3 As ReadWriteCommand
    Private qReferralSelect3 As System.Data.IDataReader

    Public Sub New()
        MyBase.New()
        Init_order_Qreferral()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Resets state, rebuilds the order strings from the current Order list and creates the
    ''' DataStore; m_Disposed goes back to False so the next Dispose releases these.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, WeldaTra.DeklaritTransaction.TransactionSlotName)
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

    Public Function Open _
        (ByVal strReferralDescription As String _
        ) As System.Data.IDataReader

        ' Releases any reader left open by the previous call before the fields are overwritten; on
        ' the first call, the null checks in Dispose skip the reader and the connection.
        Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same conditions and '%' padding as the adapter, so both return the same rows
        ' for the same text and Filter; for example, 'weld' is bound as 'weld' followed by 46 '%'
        ' signs.
        m_WhereString = " WHERE " & filterString & "  (TM1.[ReferralDescription] like '%' + @strReferralDescription + '%') AND (TM1.[ReferralIsActive] = 1)"
        scmdbuf = "SELECT TM1.[ReferralID], TM1.[ReferralDescription], TM1.[ReferralIsActive] "
        scmdbuf = scmdbuf & "FROM [qReferral] TM1" & m_WhereString & " " & orderString & "  "
        cmqReferralSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmqReferralSelect3.IDbCommand.Parameters.Count() = 0 Then
            cmqReferralSelect3.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@strReferralDescription", System.Data.DbType.AnsiString, 50) _
                )
        End If

        lV8strRefe = StringUtil.PadRight(StringUtil.RTrim(strReferralDescription), 50, "%")
        cmqReferralSelect3.SetParameter(0, lV8strRefe)
        cmqReferralSelect3.ErrorMask = cmqReferralSelect3.ErrorMask Or ErrorMask.ReturnNull
        ' Without a transaction the configured reader behavior applies; within a transaction,
        ' CommandBehavior.Default is used instead.
        qReferralSelect3 = cmqReferralSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, _
            Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))


        ' The returned reader is tied to this object's connection, so it stays usable only until
        ' Close or Dispose is called here.
        Return qReferralSelect3

    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated calls do nothing; the nested Finally blocks still close the
        ' connection and dispose the DataStore if an earlier close throws.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If qReferralSelect3 IsNot Nothing Then qReferralSelect3.Close()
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


    Public Property Order As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Follows the same rule as the adapter's version: entries whose direction matches
    ''' AscendingOrder get no suffix, all others get ' DESC', and an empty list yields an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim attribute As OrderAttribute
        Dim orderString As String = ""
        Dim separator As String = ""
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        For Each attribute In ListOrder
            If attribute.OrderAttributeAscending = AscendingOrder Then
                orderString &= separator & " " & attribute.OrderAttributeString
            Else
                orderString &= separator & " " & attribute.OrderAttributeString & " DESC"
            End If
            separator = ", "
        Next
        Return orderString
    End Function


    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qreferral()
        Order = New System.Collections.ArrayList()
        Order.Add(New OrderAttribute(Attribute.ReferralDescription, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strRefe = ""
        ' With no explicit transaction, or one that has ended, the one stored in the thread's
        ' named data slot is used, so the reader joins that transaction.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub

End Class
