' Opens a forward-only reader over qItemType rows, taking its filter and sort from this instance's
' Filter and Order settings. A caller sets Filter, Order and optionally Transaction, then calls
' Open. Open first releases any earlier reader, connection and data store, then builds a new data
' store, joins the explicit or thread-slot transaction and runs one SELECT. The returned reader
' uses connDefault. That connection is closed only by Dispose, by Close, or by the next Open.
Option Strict On
Public Class vwItemTypeDataReader
    Implements IDisposable

#Region " DataReader enhancements "

    '
    ' Properties
    '
    Private daCurrentTransaction As System.Data.IDbTransaction
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    '
    ' Interface for cursor functionality in the stateless dataadapter.
    '

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' One sort key. It holds the column chosen by an Attribute value, its direction, and the
    ''' qualified column text, which is looked up once when the key is built.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        '
        ' Variable to contain SQL construct in order to avoid too many string comparisons
        '
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum value indexes attributeNames directly, so ItemTypeID maps to entry 0 and
            ' ItemTypeName to entry 1; any other value throws.
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Example: keys (ItemTypeName, descending) then (ItemTypeID) with AscendingOrder True give "
    ''' ORDER BY  TM1.[ItemTypeName] DESC,  TM1.[ItemTypeID]". Passing False flips every direction,
    ''' so the same list gives "TM1.[ItemTypeName]" and "TM1.[ItemTypeID] DESC".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' loop on order collection
        Dim order As OrderAttribute
        Dim orderText As String = ""
        Dim separator As String = ""

        ' ListOrder must not be Nothing, and each item must be an OrderAttribute. An empty list
        ' returns an empty string, so the query gets no ORDER BY.
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If

        For Each order In ListOrder
            If (order.OrderAttributeAscending = AscendingOrder) Then
                orderText += separator + " " + order.OrderAttributeString
            Else
                orderText += separator + " " + order.OrderAttributeString + " DESC"
            End If
            separator = ", "
        Next

        GetOrderString = orderText
    End Function

    ''' <summary>
    ''' Sort text and transaction are worked out here rather than in the constructor, so any changes
    ''' to Order or Transaction made before each call take effect.
    ''' </summary>
    Public Function Open() As System.Data.IDataReader
        ' Release anything left open by an earlier Open on this instance.
        Dispose()
        ' Initialize working variables
        init_reader()

        Me.m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' filterString follows the table alias directly, and the trailing spaces keep it apart
        ' from the ORDER BY text; when Filter was never set, Concat treats the Nothing as empty.
        m_WhereString = String.Concat("", filterString, "  ")


        ' prepare command string

        scmdbuf = String.Concat("SELECT TM1.[ItemTypeID], " _
                 , "TM1.[ItemTypeName]" _
                 , " FROM [qItemType] TM1", m_WhereString, " ", orderString, "  ")


        ' execute command (parameters)

        Me.cmqItemTypeSelect3 = connDefault.GetCommand(scmdbuf, False)
        CmqItemTypeSelect3.ErrorMask = CmqItemTypeSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound
        ' With a transaction the default command behavior is used; without one, the behavior comes
        ' from Configuration.ReaderCommandBehavior.
        Me.qItemTypeSelect3 = CmqItemTypeSelect3.ExecuteReader(CType(IIf(Me.Transaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The reader stays bound to connDefault, so this object must outlive the caller's use of
        ' it.
        Return Me.qItemTypeSelect3

    End Function
#End Region

#Region " DataReader Variables "

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private scmdbuf As String
    Private m_WhereString As String

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmqItemTypeSelect3 As Deklarit.Data.ReadWriteCommand
    Private qItemTypeSelect3 As System.Data.IDataReader


#End Region

#Region " Enumerator "
    ' **********************************************
    '  Attribute Enumeration
    ' **********************************************

    Public Enum Attribute
        ItemTypeID = 0
        ItemTypeName = 1
    End Enum

#End Region

#Region " IDisposable implementation "


    '
    ' Close the Data Reader
    '
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' m_Disposed makes repeated calls do nothing until init_reader clears the flag during the
        ' next Open.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not Me.qItemTypeSelect3 Is Nothing Then Me.qItemTypeSelect3.Close()
            Finally
                ' The nested Finally blocks close the connection and dispose the data store even
                ' if closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    '
    ' Close the Data Reader (same as Dispose)
    '
    Public Sub Close()
        Dispose()
    End Sub
#End Region

#Region " Initialization "
    ' **********************************************
    '  Initialization of variables
    ' **********************************************
    Private Sub init_reader()
        Initialize()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

        ' Create the datastore

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' This clears the flag set by the Dispose call at the start of Open, so a later Dispose
        ' will release this run's resources.
        m_Disposed = False
        m_Closed = True
    End Sub
#End Region

#Region " Meta Information "
    '
    ' Meta Information
    '
    Private Shared attributeNames() As String = New String(1) {"TM1.[ItemTypeID]", "TM1.[ItemTypeName]"}

    '
    ' Get information about back end attribute type
    '
    Public Shared Function GetAttributeName(ByVal attribute As vwItemTypeDataReader.Attribute) As String
        ' Returns the alias-qualified column text that is used in the SELECT and ORDER BY clauses.
        Return attributeNames(attribute)
    End Function

#End Region

#Region " Filtering "
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The derived query text is rebuilt on every assignment, so each Open uses the latest
            ' Filter.
            filterString = Deklarit.Data.QueryHelper.GetFilterString(Me.filterCondition)
            filterStringCond = Deklarit.Data.QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property
#End Region

#Region " Initialization "
    ' **********************************************
    '  Store initial parameters
    ' **********************************************

    Protected Sub Cleanup()
        ' dsDefault is Nothing on the first Open, because Dispose runs before init_reader has
        ' created a store.
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        ' A transaction set explicitly takes precedence over the one stored in the thread's data
        ' slot while it has not ended.
        If Not Me.Transaction Is Nothing AndAlso Not Me.Transaction.Connection Is Nothing Then
            ' A transaction has been passed to the object...
        Else
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If

    End Sub

    Public Sub New()
        MyBase.New()


        ' Order starts as an empty list, so Open adds no ORDER BY unless keys are added.
        Me.Init_order_Qitemtype()

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub
#End Region

#Region " Order members declaration "
    Private Sub Init_order_Qitemtype()
        Order = New ArrayList
    End Sub
#End Region


End Class
