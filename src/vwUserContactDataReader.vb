' Opens a forward-only IDataReader over the qUserContact table joined to xContacts, with the same
' column list, Filter and Order as the adapter's unpaged fill. Each call to Open first disposes
' anything a previous Open left behind, then builds a new data store, connection and command. The
' caller reads from the returned reader and then calls Close or Dispose on this object, which
' closes the reader and the connection and disposes the data store. Filter and Order are read only
' when Open runs, so set them beforehand.
Option Strict On
Option Explicit On 


''' <summary>
''' The constructor prepares only the ordering; no data store or connection exists until Open is
''' called.
''' </summary>
Public Class vwUserContactDataReader
    Implements IDisposable


    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    'Data access members.
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore

    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmqUserContactSelect3 As Deklarit.Data.ReadWriteCommand
    Private qUserContactSelect3 As System.Data.IDataReader


    'Attribute names.
    Private Shared attributeNames() As String = {"TM1.[UserContactID]", "TM1.[ContactID]", "T2.[ContactFirstName]", "T2.[ContactLastName]"}

    'Constructor of the reader.
    Public Sub New()
        MyBase.New()
        Init_order_Qusercontact()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Initialize clears m_Disposed, so a later Dispose releases what this Open creates; the data
    ''' store is new on each call.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        'Set working variables.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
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

    ''' <summary>
    ''' Calling Dispose at the start releases the reader and connection from any earlier Open before
    ''' new ones replace them. On the first call, nothing exists yet, and each step is skipped by
    ''' its null check. The returned reader shares this object's connection, so disposing this
    ''' object ends the reader.
    ''' </summary>
    Public Function Open() As System.Data.IDataReader
        Dispose()
        init_reader()
        m_Closed = False

        'Create the connection.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        m_WhereString = filterString + "  "

        scmdbuf = "SELECT TM1.[UserContactID], TM1.[ContactID], T2.[ContactFirstName], T2.[ContactLastName] FROM ([qUserContact] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" & m_WhereString & " " & orderString + "  "

        'Create the command.
        cmqUserContactSelect3 = connDefault.GetCommand(scmdbuf, False)

        cmqUserContactSelect3.ErrorMask = cmqUserContactSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsFetched

        'Execute query and extract returned values.
        qUserContactSelect3 = CType(cmqUserContactSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior)), System.Data.IDataReader)
        Return qUserContactSelect3
    End Function

    ''' <summary>
    ''' m_Disposed is set first, so a second call does nothing. The nested Finally blocks close
    ''' the connection and dispose the data store even if closing the reader throws. Whatever
    ''' Open did not create is skipped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If qUserContactSelect3 IsNot Nothing Then qUserContactSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        'Close calls Dispose, to free resources associated with a transaction.
        Dispose()
    End Sub

    'Order definition. Attributes are stored as a collection.
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same construction as the adapter's GetOrderString: an empty Order gives no ORDER BY, and an
    ''' item gets DESC when its direction differs from AscendingOrder.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttribute As OrderAttribute
        Dim orderStr As String = ""
        Dim orderBy As String = ""
        If ListOrder.Count > 0 Then
            orderBy = " ORDER BY "
        End If
        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                orderStr = orderStr & orderBy & " " & OrderAttribute.OrderAttributeString
            Else
                orderStr = orderStr & orderBy & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            orderBy = ", "
        Next

        Return orderStr
    End Function

    ''' <summary>
    ''' Resolves its SQL column text from this class's own attributeNames array when it is built.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Values index this class's attributeNames and must stay aligned with it.
    ''' </summary>
    Public Enum Attribute
        UserContactID = 0
        ContactID = 1
        ContactFirstName = 2
        ContactLastName = 3
    End Enum

    ''' <summary>
    ''' Only filterString reaches the query, and only when Open next runs; changing Filter does not
    ''' affect a reader that is already open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.GetFilterString(filterCondition)
            filterStringCond = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qusercontact()
        Order = New ArrayList
    End Sub


    Public Overloads Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    ''' <summary>
    ''' The null check covers a Dispose that runs before any Open has created the data store,
    ''' including the one at the start of the first Open.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Both state flags are cleared here, and the transaction is refreshed from the thread slot
    ''' when none is usable.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""

        ' Taken from the thread slot when none is set or the one held has ended.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub


End Class
