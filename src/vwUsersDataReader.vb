' Opens a forward-only reader over users joined to their privilege descriptions, filtered by a
' name substring, a privilege-description substring and an active flag, for callers that stream
' rows instead of filling a data set. Open first disposes whatever a previous Open left behind. It
' then has init_reader reset state, rebuild the ORDER BY text from Order and create a new data
' store before the query runs. The returned IDataReader stays tied to this object: Dispose or
' Close closes the reader, then the connection, then the data store. Filter, Order and Transaction
' take effect only when set before Open.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwUsersDataReader
    Implements IDisposable

    ' mapping between table and data adapter column names
    Private Shared attributeNames() As String = New String() _
{"TM1.[UserID]", _
 "TM1.[UserName]", _
 "TM1.[UserPassword]", _
 "T2.[PrivilegeDescription]", _
 "TM1.[PrivilegeID]", _
 "TM1.[UserIsActive]"}

    ' Attribute enumeration
    Public Enum Attribute
        ''' <summary>
        ''' Enum values index attributeNames, so members and array entries must stay in the same
        ''' order.
        ''' </summary>
        UserID
        UserName
        UserPassword
        PrivilegeDescription
        PrivilegeID
        UserIsActive
    End Enum

    ' ordering attribute
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal isAscending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = isAscending
            OrderAttributeString = vwUsersDataReader.attributeNames(CType(OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = vwUsersDataReader.attributeNames(CType(OrderAttributeName, Integer))
        End Sub
    End Class

    Private daCurrentTransaction As IDbTransaction

    Private filterCondition As String

    ' Filter by attribute names and values
    Private filterString As String
    Private filterStringCond As String

    ' local order strings
    Private orderString As String
    Private reverseOrderString As String

    ' ordering array
    Private orderArray As ArrayList

    ' temporary variable
    Private scmdbuf As String

    ' where string
    Private m_WhereString As String

    ' IDisposable member variable
    Private m_Disposed As Boolean
    ''' <summary>
    ''' m_Disposed makes Dispose run its closing steps only once per Open.
    ''' </summary>
    Private m_Closed As Boolean

    ' padded AV8strName
    Private lV8strName As String
    ' padded AV9strDesc
    Private lV9strDesc As String


    ' the datastore object
    Private dsDefault As Deklarit.Data.DataStore


    ' the database connection
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ' data access variables
    Private cmxUsersSelect3 As Deklarit.Data.ReadWriteCommand
    Private xUsersSelect3 As IDataReader


    ''' <summary>
    ''' No data store is created here; each Open builds its own, which is why Cleanup allows
    ''' dsDefault to be Nothing.
    ''' </summary>
    Public Sub New()
        Init_order_Xusers()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Initialize runs first and takes the thread-slot transaction when none is held. The data
    ''' store is created after it, and m_Disposed is cleared so the next Dispose closes this Open's
    ''' resources.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False

        m_Closed = True
    End Sub

    ' the transaction to use
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
        End Set
    End Property

    ''' <summary>
    ''' Calling Open again on the same instance closes the previous reader and connection first, so
    ''' a reader returned earlier can no longer be read.
    ''' </summary>
    Public Function Open(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As IDataReader

        Dispose()
        init_reader()

        m_Closed = False

        ' get connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The QueryHelper form of Filter goes between WHERE and the fixed conditions; an unset
        ' Filter concatenates as an empty string.
        m_WhereString = " WHERE " + filterString + "  (TM1.[UserName] like '%' + @strName + '%') AND (T2.[PrivilegeDescription] like '%' + @strDescription + '%') AND (TM1.[UserIsActive] = @blnIsActive)"


        scmdbuf = "SELECT TM1.[UserID], TM1.[UserName], TM1.[UserPassword], T2.[PrivilegeDescription], TM1.[PrivilegeID], TM1.[UserIsActive] FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" + m_WhereString + " " + orderString + "  "

        ' Create preparedCommand
        cmxUsersSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Set parameters
        If cmxUsersSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxUsersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
            cmxUsersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 50))
            cmxUsersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
        End If

        ' Initializes values

        'Prepare string parameters

        lV8strName = StringUtil.PadRight(StringUtil.RTrim(strName), 50, "%")
        ' Search texts are right-trimmed and padded with % to 50 characters, as in the adapter's
        ' fills, so an empty text matches every non-null value.
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 50, "%")

        cmxUsersSelect3.SetParameter(0, lV8strName)
        cmxUsersSelect3.SetParameter(1, lV9strDesc)
        cmxUsersSelect3.SetParameter(2, blnIsActive)


        ' Set error masks
        cmxUsersSelect3.ErrorMask = cmxUsersSelect3.ErrorMask Or ErrorMask.NoCurrentRow

        ' execute reader
        xUsersSelect3 = cmxUsersSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))


        ' Dispose or Close on this object closes this reader together with the connection and data
        ' store.
        Return xUsersSelect3


    End Function

    ''' <summary>
    ''' Nested Finally blocks make the connection close and the data store disposal run even when
    ''' closing the reader throws. A second call does nothing until the next Open resets m_Disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then

            m_Disposed = True
            Try
                If xUsersSelect3 IsNot Nothing Then xUsersSelect3.Close()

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
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Same clause building as the adapter: one ascending UserName item yields ' ORDER BY
    ''' TM1.[UserName]' for True and an empty list yields an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderItem As OrderAttribute
        Dim sOrderString As String = ""
        Dim sPrefix As String = ""
        If ListOrder.Count > 0 Then
            sPrefix = " ORDER BY "
        End If
        For Each orderItem In ListOrder
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                sOrderString = sOrderString + sPrefix + " " + orderItem.OrderAttributeString
            Else
                sOrderString = sOrderString + sPrefix + " " + orderItem.OrderAttributeString + " DESC"
            End If
            sPrefix = ", "

        Next
        Return sOrderString

    End Function


    ' the filter
    Public Property [Filter]() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
            filterCondition = value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    'Initializes xUsers order array
    Private Sub Init_order_Xusers()

        ' Default sort is UserName ascending; init_reader rebuilds the clause on each Open, so
        ' Order changes apply to the next Open.
        Order = New ArrayList
        Order.Add(New OrderAttribute(vwUsersDataReader.Attribute.UserName, True))

    End Sub

    ' Get attribute name
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function


    Protected Sub Cleanup()
        ' Guards against Nothing because Dispose runs before any data store exists on the first
        ' Open.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()

        ' Clears the disposed flag and query buffers at the start of each Open.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strName = ""
        lV9strDesc = ""

        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            ' The transaction comes from the current thread's named data slot when none was set
            ' explicitly, or when the one held has ended.
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If

    End Sub


End Class
