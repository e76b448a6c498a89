' Opens a forward-only reader over the qQuoteSection rows whose QuoteSectionCode equals a given
' code, using the same filter and ordering rules as the data adapter. Open first disposes whatever
' an earlier Open left behind, then builds a fresh DataStore, connection and command and returns
' the live IDataReader to the caller. The reader, connection and DataStore stay held by this
' object until Close, Dispose or the next Open releases them, in that order.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections

Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data

Public Class vwSectionByCodeDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction

    Private filterCondition, filterString, filterStringCond As String

    Private orderString, reverseOrderString As String

    Private orderArray As ArrayList

    Private scmdbuf As String
    Private m_WhereString As String

    ''' <summary>
    ''' m_Disposed guards Dispose so that the release runs once per Open; init_reader sets it back
    ''' to False.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection
    Private cmqQuoteSectionSelect3 As ReadWriteCommand
    Private qQuoteSectionSelect3 As IDataReader

#Region "Enum Attribute"


    Public Enum Attribute
        QuoteSectionID
        QuoteSectionCode
        QuoteSectionDesc
        QuoteSectionSubTotal
    End Enum
#End Region

#Region "Constructors"

    ''' <summary>
    ''' No DataStore is made here; Open creates one on each call.
    ''' </summary>
    Public Sub New()
        init_order_Qquotesection()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#End Region

#Region "Init_reader"

    ''' <summary>
    ''' Dispose runs first, so a reader from a previous Open is closed and its connection and
    ''' DataStore are released before new ones are made.
    ''' </summary>
    Private Sub init_reader()
        Dispose()

        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

#End Region

#Region "Open"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' A later call to Open, Close or Dispose closes the reader returned here.
    ''' </summary>
    Public Function Open(ByVal strSectionCode As String) As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        m_WhereString = " WHERE " & filterString & "  TM1.[QuoteSectionCode] = @strSectionCode"
        ' Same column list and WHERE as the adapter's unpaged load; orderString is rebuilt from
        ' Order in init_reader, so Order must be set before Open.
        scmdbuf = "SELECT TM1.[QuoteSectionID], " & "TM1.[QuoteSectionCode], " & "TM1.[QuoteSectionDesc], " & "TM1.[QuoteSectionSubTotal]" & " FROM [qQuoteSection] TM1" + m_WhereString + " " + orderString + "  "
        cmqQuoteSectionSelect3 = connDefault.GetCommand(scmdbuf, False)

        If (cmqQuoteSectionSelect3.IDbCommand.Parameters.Count = 0) Then
            cmqQuoteSectionSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSectionCode", DbType.AnsiString, 50))
        End If

        cmqQuoteSectionSelect3.SetParameter(0, strSectionCode)

        cmqQuoteSectionSelect3.ErrorMask = cmqQuoteSectionSelect3.ErrorMask Or ErrorMask.OutOfRangeError


        ' Configuration.ReaderCommandBehavior applies only when no transaction is in use; inside
        ' one, CommandBehavior.Default is passed.
        qQuoteSectionSelect3 = cmqQuoteSectionSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qQuoteSectionSelect3
    End Function

#End Region

#Region "Dispose"

    ''' <summary>
    ''' Nested Try/Finally blocks clear each field and reach Cleanup even when closing the reader or
    ''' the connection throws; m_Disposed is set first, so later calls do nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If qQuoteSectionSelect3 IsNot Nothing Then qQuoteSectionSelect3.Close()
            Finally
                qQuoteSectionSelect3 = Nothing
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    connDefault = Nothing
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

#End Region

#Region "Close"

    Public Sub Close()
        Me.Dispose()
    End Sub

#End Region

#Region "IvwSectionByCodeDataReader implementation"


    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same clause builder as the adapter's GetOrderString, but the items must be this class's
    ''' OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim singleAttribute As OrderAttribute
        Dim Result As String = ""
        Dim seperator As String = ""
        If ListOrder.Count > 0 Then
            seperator = " ORDER BY "
        End If
        For Each singleAttribute In ListOrder
            If singleAttribute.OrderAttributeAscending = AscendingOrder Then
                Result = Result & seperator & " " & singleAttribute.OrderAttributeString
            Else
                Result = Result & seperator & " " & singleAttribute.OrderAttributeString & " DESC"
            End If
            seperator = ", "
        Next

        Return Result
    End Function

#End Region

#Region "FilterProperty"

    ''' <summary>
    ''' The derived filterString goes into the WHERE clause of the next Open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value

            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region "Initialize Order"

    Private Sub init_order_Qquotesection()
        Me.Order = New ArrayList


    End Sub

#End Region

#Region "AttributeMapping"

    ''' <summary>
    ''' Indexed by Attribute value, so its order must match the enum.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[QuoteSectionID]", "TM1.[QuoteSectionCode]", "TM1.[QuoteSectionDesc]", "TM1.[QuoteSectionSubTotal]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return vwSectionByCodeDataReader.attributeNames(CInt(attribute))
    End Function

#End Region

#Region "Cleanup"

    ''' <summary>
    ''' Does nothing when there is no DataStore, and clears the field so that a second call does not
    ''' dispose it again.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
        dsDefault = Nothing
    End Sub

#End Region

#Region "Initialize"

    ''' <summary>
    ''' Resets the query text and the state flags; the lookup below lets Open pick up a transaction
    ''' held in the thread's named slot.
    ''' </summary>
    Private Sub Initialize()

        Me.m_Disposed = False
        Me.m_Closed = False
        Me.scmdbuf = ""
        Me.m_WhereString = ""

        ' When no transaction was set, or the one held has finished, the one stored in the thread's
        ' named data slot is used; it may still be Nothing.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

#End Region
    ''' <summary>
    ''' Same as the adapter's OrderAttribute, but resolved against this class's column list.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwSectionByCodeDataReader.attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwSectionByCodeDataReader.attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class
End Class
