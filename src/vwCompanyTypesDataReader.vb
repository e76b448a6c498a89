' Runs the same filtered query as the adapter's unpaged fill, but returns the live IDataReader
' instead of loading a DataSet. Open first calls init_reader, which disposes any earlier reader,
' connection and DataStore, resets state and creates a new DataStore. It then builds the SELECT
' from Filter and Order and executes it. The caller reads the rows and must then call Close or
' Dispose. Those close the reader, then the connection, then the DataStore, and each step runs
' even if the one before it throws.
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwCompanyTypesDataReader
    Implements IDisposable

#Region "Constructor"
	' Construct a Reader
    Public Sub New()
		' The DataStore is not created here but in init_reader, so each Open works on a fresh one.
		Init_order_Xcompanytypes()
        orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

    Private Sub init_reader()
        ' Releases whatever an earlier Open left open; on the first Open the fields are Nothing
        ' and each close step is skipped.
        Dispose()
        xCompanyTypesSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        'Reader initialization
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, _
    			"System.Data.SqlClient", _
    			Configuration.ConnectionString, _
    			DeklaritTransaction.TransactionSlotName)
        ' 
        m_Disposed = False
        m_Closed = True
    End Sub
#End Region

    ' Used to pass the Deklarit Transaction object into the adapter.
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
        End Set
    End Property

    Public Overloads Function Open( _
                ByVal strCompanyType As String, _
                ByVal blnShow As Boolean) As IDataReader
        init_reader()
        m_Closed = False
        ' 
        ' Open connection.
        ' 
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' 
        ' Using ReadWriteCommand
        m_WhereString = " WHERE " & filterString & _
                      "  (TM1.[CompanyTypeName] like '%' + @strCompanyType + '%') AND (TM1.[CompanyTypeShow] = @blnShow)"
        ' Orders by the Order list when one is set; otherwise no ORDER BY is added.
        scmdbuf = "SELECT TM1.[CompanyTypeID], TM1.[CompanyTypeName], TM1.[CompanyTypeShow]" _
                      + " FROM [xCompanyTypes] TM1" _
                      + m_WhereString & " " _
                      + orderString & "  "
        ' 
        cmxCompanyTypesSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmxCompanyTypesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxCompanyTypesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", DbType.AnsiString, 50))
            cmxCompanyTypesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnShow", DbType.Boolean))
        End If

        ' 
        lV8strComp = StringUtil.PadRight(StringUtil.RTrim(strCompanyType), 50, "%")
        cmxCompanyTypesSelect3.SetParameter(0, lV8strComp)
        cmxCompanyTypesSelect3.SetParameter(1, blnShow)
        cmxCompanyTypesSelect3.ErrorMask = cmxCompanyTypesSelect3.ErrorMask Or ErrorMask.NotFound
        ' The configured reader behaviour is used only when no transaction is set; inside a
        ' transaction, Default is used.
        xCompanyTypesSelect3 = cmxCompanyTypesSelect3.ExecuteReader( _
                IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The reader stays open after return, and the caller owns closing it.
        Open = xCompanyTypesSelect3
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Close or Dispose calls do nothing until the next Open resets it.
        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Finally blocks make the connection and DataStore close even if closing
            ' the reader throws.
            Try
                If xCompanyTypesSelect3 IsNot Nothing Then xCompanyTypesSelect3.Close()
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

#Region "Order Code"
    Private daCurrentTransaction As System.Data.IDbTransaction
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

    Private lV8strComp As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmxCompanyTypesSelect3 As ReadWriteCommand
    Private xCompanyTypesSelect3 As IDataReader

    Private Shared attributeNames As String() = {
                "TM1.[CompanyTypeID]",
                "TM1.[CompanyTypeName]"
            }

#End Region

    Public Enum Attribute
        CompanyTypeID
        CompanyTypeName
    End Enum

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Every item in the list must be an OrderAttribute. An empty list gives "", and False flips
    ''' each item's direction.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim AttrOrder As OrderAttribute
        Dim myOrderString As String = ""
        Dim sOrderSep As String = ""
        If ListOrder.Count > 0 Then
            sOrderSep = " ORDER BY "
        End If
        For Each AttrOrder In ListOrder
            If AttrOrder.OrderAttributeAscending = AscendingOrder Then
                myOrderString = myOrderString & sOrderSep & " " & _
                     AttrOrder.OrderAttributeString
            Else
                myOrderString = myOrderString & sOrderSep & " " & _
                     AttrOrder.OrderAttributeString & " DESC"
            End If
            sOrderSep = ", "
        Next
        Return myOrderString
    End Function

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, _
            ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The converted text is inserted in front of the fixed conditions the next time Open
            ' builds the WHERE clause.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xcompanytypes()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    Protected Sub Cleanup()
        ' dsDefault is Nothing until the first Open, so the check lets Dispose run before any
        ' Open.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strComp = ""
        '
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Dim slot As LocalDataStoreSlot = Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)
            Transaction = CType(Thread.GetData(slot), IDbTransaction)
        End If
    End Sub

End Class
