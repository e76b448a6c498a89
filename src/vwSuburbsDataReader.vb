' Opens a forward-only reader over [xSuburbs] rows whose name contains a search fragment, sorted
' by Order and optionally narrowed by Filter. Open first disposes any previous reader, creates a
' fresh DataStore through init_reader, then builds and runs the SELECT and returns the live
' IDataReader. The caller reads it, then calls Close or Dispose, which close the reader, the
' connection and the DataStore in that order. There is no paging or count here, and nothing is
' loaded into a dataset.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient

Public Class vwSuburbsDataReader
    Implements IDisposable
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' m_Disposed makes Dispose do its work once per Open; init_reader and Initialize set it back
    ''' to False.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private lV8strSubu As String
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmxSuburbsSelect3 As Deklarit.Data.ReadWriteCommand
    Private xSuburbsSelect3 As System.Data.IDataReader
    ''' <summary>
    ''' No DataStore is made here; each Open creates its own.
    ''' </summary>
    Public Sub New()

        Init_order_Xsuburbs()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub


    Private Sub init_reader()
        Initialize()
        ' Rebuilding the order strings here lets changes to Order apply on the next Open.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, _
                            "System.Data.SqlClient", _
                            Configuration.ConnectionString, _
                            DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub


#Region " Open "

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Function Open(ByVal strSuburb As String) As System.Data.IDataReader
        ' Releases whatever the previous Open left. On a new object, Dispose finds nothing to
        ' close.
        Dispose()
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString goes before the name test as in the adapter; while no Filter is set it
        ' concatenates as empty.
        m_WhereString = " WHERE " + filterString + "  TM1.[SuburbName] like '%' + @strSuburb + '%'"
        scmdbuf = "SELECT TM1.[SuburbID], TM1.[SuburbName]" _
                 + " FROM [xSuburbs] TM1" + m_WhereString + " " + orderString + "  "
        cmxSuburbsSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmxSuburbsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSuburb", DbType.AnsiString, 50))
        End If
        ' The fragment is right-trimmed and '%'-padded to the parameter's 50 characters, so the
        ' LIKE still matches any name containing it.
        lV8strSubu = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSuburb), 50, "%")
        cmxSuburbsSelect3.SetParameter(0, lV8strSubu)
        cmxSuburbsSelect3.ErrorMask = cmxSuburbsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.DbNullEmptyString

        ' Without a transaction the configured ReaderCommandBehavior is used; inside one, the
        ' default behavior is used.
        xSuburbsSelect3 = cmxSuburbsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The reader stays open and holds the connection until Close or Dispose.
        Return xSuburbsSelect3

    End Function

#End Region

#Region " IDisposable "

    Public Sub Dispose() Implements System.IDisposable.Dispose
        If m_Disposed Then Exit Sub
        m_Disposed = True
        Try
            ' The nested Finally blocks still close the connection and dispose the DataStore if
            ' closing the reader throws.
            If xSuburbsSelect3 IsNot Nothing Then xSuburbsSelect3.Close()
        Finally
            Try
                If connDefault IsNot Nothing Then connDefault.Close()
            Finally
                Cleanup()
            End Try
        End Try
    End Sub

#End Region


#Region " CLOSE "
    ''' <summary>
    ''' Close and Dispose are the same operation.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

#End Region
#Region " ORDER "

    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    Public Enum Attribute As Integer
        SuburbID
        SuburbName
    End Enum

    Public Class OrderAttribute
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
            OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class


    ''' <summary>
    ''' Same builder as the adapter's. The default order gives " ORDER BY  TM1.[SuburbName]" for
    ''' True and " ORDER BY  TM1.[SuburbName] DESC" for False.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Attribute As vwSuburbsDataReader.OrderAttribute
        Dim Separator As String
        Dim OrderString As String = ""
        Separator = ""
        If ListOrder.Count > 0 Then
            Separator = " ORDER BY "
        End If
        For Each Attribute In ListOrder
            If Attribute.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString + Separator + " " + Attribute.OrderAttributeString
            Else
                OrderString = OrderString + Separator + " " + Attribute.OrderAttributeString + " DESC"
            End If
            Separator = ", "
        Next Attribute

        Return OrderString

    End Function

#End Region

#Region " Initialization "
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Xsuburbs()
        Order = New System.Collections.ArrayList
        'insert def order attribute
        Order.Add(New OrderAttribute(Attribute.SuburbName, True))
    End Sub

    Private Shared attributeNames() As String = _
                {"TM1.[SuburbID]", _
                "TM1.[SuburbName]"}
    Public Shared Function GetAttributeName(ByVal [attribute] As Attribute) As String

        Return attributeNames([attribute])

    End Function

    Protected Sub Cleanup()
        ' The check covers Dispose being called before any Open has created a DataStore.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Clears query state before each Open and takes a transaction from the named thread slot when
    ''' none is usable.
    ''' </summary>
    Private Sub Initialize()


        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strSubu = ""
        ' An explicitly set Transaction takes precedence over the value in the thread slot
        ' until it has ended.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = _
                CType( _
                    System.Threading.Thread.GetData( _
                        System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName) _
                        ), _
                    IDbTransaction _
                )
        End If

    End Sub

#End Region

End Class
