' Opens a forward-only IDataReader over xLicenses rows whose LicenseKey and LicenseValue contain
' given text, sorted by Order and narrowed by Filter. Each Open first disposes whatever an earlier
' Open left, creates a fresh data store, takes a connection for the current transaction and
' returns the reader it runs. The instance owns that reader, its connection and the data store
' until Close or Dispose releases them in that order.
Option Explicit On 

Imports System
Imports System.Resources
Imports System.Data
Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data


Public Class vwLicensesDataReader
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
    ''' <summary>
    ''' m_Disposed starts False, so the first Open runs Dispose with nothing yet created; the null
    ''' checks there skip the missing objects.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private lV8strKey As String
    Private lV9strValu As String

    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection
    Private cmxLicensesSelect3 As ReadWriteCommand
    Private xLicensesSelect3 As IDataReader
    
    Private Shared attributeNames As String() = New String()  { "TM1.[LicenseKey]", "TM1.[LicenseValue]" }

    Enum Attribute As Integer
        LicenseKey
        LicenseValue
    End Enum

    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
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

    ''' <summary>
    ''' Unlike the adapter, the data store is created in each Open rather than here.
    ''' </summary>
    Public Sub New()
        Init_order_Xlicenses()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' Releases what an earlier Open on this instance still holds.
        If Not m_Disposed Then Dispose()
        xLicensesSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' A new store for each Open, because the previous one was disposed just above.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = false
        m_Closed = true
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set
            daCurrentTransaction = value
        End Set
    End Property
    ''' <summary>
    ''' Order and Filter must be set before this call; the returned reader stays usable until Close,
    ''' Dispose or the next Open releases it.
    ''' </summary>
    Public Function Open(ByVal strKey As String, ByVal strValue As String) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString =  " WHERE " + filterString  +   "  (TM1.[LicenseKey] like '%' + @strKey + '%') AND (TM1.[LicenseValue] like '%' + @strValue + '%')"
        scmdbuf =  "SELECT TM1.[LicenseKey], TM1.[LicenseValue] FROM [xLicenses] TM1" + m_WhereString  + " " + orderString + "  " 
        cmxLicensesSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmxLicensesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxLicensesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
            cmxLicensesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strValue", DbType.AnsiString, 50))
        End If
        ' Padded with % to 50 as in the adapter, so the match is the same substring test.
        lV8strKey = StringUtil.PadRight(StringUtil.RTrim(strKey), 50, "%")
        lV9strValu = StringUtil.PadRight(StringUtil.RTrim(strValue), 50, "%")
        cmxLicensesSelect3.SetParameter(0, lV8strKey)
        cmxLicensesSelect3.SetParameter(1, lV9strValu)
        cmxLicensesSelect3.ErrorMask = cmxLicensesSelect3.ErrorMask or ErrorMask.DataNotFound
        ' Outside a transaction Configuration.ReaderCommandBehavior applies; inside one,
        ' CommandBehavior.Default leaves the connection open when the reader closes, since the
        ' transaction still uses it.
        xLicensesSelect3 = cmxLicensesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return xLicensesSelect3
    End Function

    ''' <summary>
    ''' m_Disposed makes this run once per Open. The nested Finally blocks close the connection and
    ''' dispose the store even if an earlier step throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then
            m_Disposed = True
            Try
                If xLicensesSelect3 IsNot Nothing Then xLicensesSelect3.Close()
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
        Set
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same ORDER BY builder as the adapter's; False reverses each item's direction.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim separatorString As String = ""
        Dim o As OrderAttribute
        If (ListOrder.Count > 0) Then
            separatorString = " ORDER BY "
        End If
        For Each o In ListOrder
            If (o.OrderAttributeAscending = AscendingOrder) Then
                strOrder += separatorString + " " + o.OrderAttributeString
            Else
                strOrder += separatorString + " " + o.OrderAttributeString + " DESC"
            End If
            separatorString = ", "
        Next
        Return strOrder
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


    Private Sub Init_order_Xlicenses()
        Order = New ArrayList()
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return vwLicensesDataReader.attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Guarded because Dispose can run before any store exists.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Clears per-call fields and picks the transaction; init_reader then sets the flags again
    ''' itself.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strKey = ""
        lV9strValu = ""
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' An explicitly set Transaction wins while it is live. Otherwise the one in the
            ' thread's transaction slot is taken.
            Transaction = CType( Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
