Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.Common

Public Class vwLeadTimeDataReader
    Implements IDisposable

#Region "Definitions"


    ''' <summary>
    ''' Optional transaction for the reader's query. Initialize fills it from the thread slot when
    ''' it is unusable.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' OrderAttribute entries turned into orderString on every Open. Changes made after Open take
    ''' effect on the next Open.
    ''' </summary>
    Private orderArray As ArrayList

    ' global dim statements
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True once Dispose has released the reader, connection and DataStore. init_reader sets it
    ''' back to False after making a new DataStore.
    ''' </summary>
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True from init_reader until Open starts the query.
    ''' </summary>
    Private m_Closed As Boolean
    '   Database objects
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    ' Command and Data Reader objects
    ' Query 3
    Private cmqLeadTimeSelect3 As ReadWriteCommand
    Private qLeadTimeSelect3 As IDataReader

#End Region

#Region "Constructor"

    ' constructor -- initialize order statements
    Public Sub New()

        ' Order must exist before GetOrderString reads its Count.
        Init_order_Qleadtime()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' On the first Open, the reader, connection and store are all Nothing, so the Dispose call
    ''' only sets m_Disposed. On later Opens it closes the previous reader and connection and
    ''' disposes the old store.
    ''' </summary>
    Private Sub init_reader()
        ' Releases what an earlier Open on this instance still holds.
        If Not m_Disposed Then Dispose()
        ' Cleared so the old reader and connection are not closed a second time by the next
        ' Dispose.
        qLeadTimeSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Each Open gets its own DataStore, and Dispose releases it through Cleanup.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), _
                                   "System.Data.SqlClient", _
                                   Configuration.ConnectionString, _
                                    DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

#End Region

#Region " Properties "

    Public Property Transaction() As IDbTransaction

        Get
            Return (Me.daCurrentTransaction)
        End Get

        Set(ByVal Value As IDbTransaction)

            Me.daCurrentTransaction = Value

        End Set
    End Property

    ''' <summary>
    ''' Returns a live reader over the active rows that match Filter, sorted by Order. The caller
    ''' reads it and then calls Close or Dispose here, which also releases the connection and store.
    ''' Calling Open again releases the earlier one first.
    ''' </summary>
    Public Function Open() As IDataReader

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' using iso-sql_92 syntax
        m_WhereString = " WHERE " + filterString + "  TM1.[LeadTimeIsActive] = 1"

        scmdbuf = "SELECT " + _
                    "TM1.[LeadTimeID], " + _
                    "TM1.[LeadTimeDescription], " + _
                    "TM1.[LeadTimeIsActive]" + _
                    " FROM [qLeadTime] TM1" + m_WhereString + _
                      " " + orderString + "  "

        cmqLeadTimeSelect3 = connDefault.GetCommand(scmdbuf, False) 'Optimized for more efficient data return.
        cmqLeadTimeSelect3.ErrorMask = cmqLeadTimeSelect3.ErrorMask Or _
        ErrorMask.IgnoreInvalidCursor
        ' Without a transaction, the behavior comes from Configuration.ReaderCommandBehavior.
        ' Inside a transaction, Default is used so the transaction's connection is not tied to the
        ' reader.
        qLeadTimeSelect3 = cmqLeadTimeSelect3.ExecuteReader( _
                    IIf(daCurrentTransaction Is Nothing, _
                    Configuration.ReaderCommandBehavior, _
                    CommandBehavior.Default))

        Return (qLeadTimeSelect3)
    End Function

#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' The nested Finally blocks make each release step run even if an earlier Close throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose

        If Not (m_Disposed) Then
            ' Set first, so repeated calls do nothing, even when one of the closes below throws.
            m_Disposed = True

            Try
                If Me.qLeadTimeSelect3 IsNot Nothing Then Me.qLeadTimeSelect3.Close()

            Finally
                Try
                    If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
                Finally
                    If Me.dsDefault IsNot Nothing Then Me.Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Same rules as the adapter's GetOrderString. An empty list yields an empty string, and
    ''' entries whose direction differs from AscendingOrder get DESC.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim fieldOrder As OrderAttribute
        Dim stringOrder As String = ""
        Dim stringOrderBy As String = ""

        If ListOrder.Count > 0 Then
            stringOrderBy = " ORDER BY "
        End If

        For Each fieldOrder In ListOrder
            If fieldOrder.OrderAttributeAscending = AscendingOrder Then
                stringOrder = stringOrder + stringOrderBy + " " + fieldOrder.OrderAttributeString
            Else
                stringOrder = stringOrder + stringOrderBy + " " + fieldOrder.OrderAttributeString + " DESC"
            End If
            stringOrderBy = ", "
        Next

        Return (stringOrder)
    End Function

#End Region

#Region " State Handling "

    ' attribute definitions for order
    Public Property Order() As ArrayList
        Get
            Return (orderArray)
        End Get

        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Public Property Filter() As String
        Get
            Return (filterCondition)
        End Get

        Set(ByVal Value As String)

            filterCondition = Value
            ' The derived text goes directly in front of the active-row condition in Open's WHERE
            ' clause.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)

        End Set
    End Property

    Private Sub Init_order_Qleadtime()

        Order = New ArrayList

    End Sub

#End Region

#Region " Attribute Name Handling "

    ''' <summary>
    ''' Each value indexes attributeNames, so both must keep the same order.
    ''' </summary>
    Public Enum Attribute
        LeadTimeID
        LeadTimeDescription

    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As vwLeadTimeDataReader.Attribute) As String
        Return (attributeNames(attribute))
    End Function

    Private Shared attributeNames() As String = { _
                        "TM1.[LeadTimeID]", _
                        "TM1.[LeadTimeDescription]"}

    ' to handle order as enums
    Public Class OrderAttribute
        ' Constructors
        Public Sub New(ByVal attributeName As vwLeadTimeDataReader.Attribute, _
                            ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = vwLeadTimeDataReader.attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As vwLeadTimeDataReader.Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = vwLeadTimeDataReader.attributeNames(OrderAttributeName)
        End Sub

        ' Fields
        Public OrderAttributeName As vwLeadTimeDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class
#End Region

#Region " Finalization "

    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub

#End Region

#Region " Initialize -- common for all cases"

    ''' <summary>
    ''' Resets the flags and SQL text before each Open. The transaction from the thread slot is only
    ''' used when none is usable.
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""

        If (Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing) Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot( _
                                            DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

#End Region

End Class
