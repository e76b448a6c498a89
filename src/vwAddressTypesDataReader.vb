' Opens a forward-only IDataReader over xAddressTypes rows whose name contains a given text,
' sorted by the Order list and narrowed by Filter. Open first runs init_reader, which disposes
' anything left from an earlier Open, resets per-call fields, rebuilds the ORDER BY text and
' creates a fresh DataStore. It then connects under the current transaction, builds the SELECT and
' returns the live reader. The reader, connection and DataStore stay open until Dispose or Close,
' which releases them in that order and acts only once per Open.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Reflection.Assembly
Imports System.Configuration
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwAddressTypesDataReader
    Implements IDisposable

    ' Class Member Declarations
    Dim daCurrentTransaction As IDbTransaction
    'User-specified condition
    Dim filterCondition As String
    'Internal Filter string
    Dim filterString As String
    'Internal Filter string with "WHERE" clause
    Dim filterStringCond As String
    'Internal Order string
    Dim orderString As String
    Dim reverseOrderString As String
    ''' <summary>
    ''' The constructor seeds this with AddressTypeName ascending, and every Open rebuilds
    ''' orderString from it.
    ''' </summary>
    Dim orderArray As ArrayList

    ' Member Variables
    Dim scmdbuf As String
    Dim m_WhereString As String
    ''' <summary>
    ''' Guards Dispose so it acts only once per Open; Initialize and init_reader clear it again.
    ''' </summary>
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
    Dim lV8strAddr As String
    Dim dsDefault As DataStore
	Dim connDefault As ReadWriteConnection 
	Dim cmxAddressTypesSelect3 As ReadWriteCommand
	Dim xAddressTypesSelect3 As IDataReader 

    'End Variables

    ' Class Constructor
    Public Sub New()
        MyBase.New()
        Init_order_Xaddresstypes()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Private Sub init_reader()
        ' Releases the reader, connection and DataStore from any earlier Open. On the first call
        ' these are Nothing and only the flag changes.
        Dispose()
        xAddressTypesSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        ' A new DataStore is created on every Open, because Dispose has released the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler, _
                               "System.Data.SqlClient", _
                               Configuration.ConnectionString, _
                               DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' The returned reader stays tied to this object; Dispose or Close here releases it together
    ''' with its connection and DataStore.
    ''' </summary>
    Public Function Open(ByVal strAddressType As String) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString is placed verbatim between WHERE and the name test; an unset Filter is
        ' Nothing and concatenates as an empty string.
        m_WhereString = " WHERE " & filterString & " " _
                & " TM1.[AddressTypeName] like '%' + @strAddressType + '%'"

        scmdbuf = "SELECT " _
                & "TM1.[AddressTypeID], " _
                & "TM1.[AddressTypeName] " _
                & "FROM [xAddressTypes] TM1" _
                & m_WhereString _
                & " " _
                & orderString _
                & "  " 
        cmxAddressTypesSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmxAddressTypesSelect3.IDbCommand.Parameters.Count = 0 Then
            Dim aParam As IDbDataParameter
            aParam = dsDefault.GetDbParameter("@strAddressType", _
                                               DbType.AnsiString, _
                                               50) 
            cmxAddressTypesSelect3.IDbCommand.Parameters.Add(aParam)
			
        End If
        ' Example: "Office" is padded with 44 '%' characters to 50. The extra wildcards keep the
        ' LIKE a containment test.
        lV8strAddr = StringUtil.PadRight(StringUtil.RTrim(strAddressType), 50, "%") 
        cmxAddressTypesSelect3.SetParameter(0, lV8strAddr )
		
        cmxAddressTypesSelect3.ErrorMask = cmxAddressTypesSelect3.ErrorMask Or ErrorMask.AllowNoRecordFound
        ' Without a transaction the behaviour comes from Configuration.ReaderCommandBehavior;
        ' under a transaction CommandBehavior.Default is used.
        xAddressTypesSelect3 = cmxAddressTypesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, _
                                                                        Configuration.ReaderCommandBehavior, _
                                                                        CommandBehavior.Default))
        Open = xAddressTypesSelect3
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            ' Each release step sits in a Finally, so a failing Close on the reader still closes
            ' the connection and disposes the DataStore.
            Try
                If xAddressTypesSelect3 IsNot Nothing Then xAddressTypesSelect3.Close()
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
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    'Create the order string
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim ordItem As OrderAttribute
        Dim strOrder As String = ""
        Dim addOrder As String = ""

        ' Built the same way as in the adapter: an empty Order gives no ORDER BY, and items whose
        ' direction differs from AscendingOrder get DESC.
        If ListOrder.Count > 0 Then
            addOrder = " ORDER BY "
        End If
        For Each ordItem In ListOrder
            If ordItem.OrderAttributeAscending = AscendingOrder Then
                strOrder += addOrder & " " & ordItem.OrderAttributeString
            Else
                strOrder += addOrder & " " & ordItem.OrderAttributeString & " DESC"
            End If
            addOrder = ", "
        Next

        Return strOrder
    End Function
    'Get/Set Filter String
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Converted once here and reused by every later Open until Filter is set again.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    'Set fields to order... New action type...
    Public enum Attribute
        ''' <summary>
        ''' These values index attributeNames, so their order must match the array.
        ''' </summary>
        AddressTypeID  = 0
        AddressTypeName  = 1
    End Enum

    'Set fields to order... New action type...
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwAddressTypesDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwAddressTypesDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

    ''' <summary>
    ''' Column expressions with the TM1 alias, indexed by Attribute and resolved when each
    ''' OrderAttribute is built.
    ''' </summary>
    Private Shared attributeNames As String() = _
        new string() { _
            "TM1.[AddressTypeID]", _
            "TM1.[AddressTypeName]" _
        }
    Private  Sub Init_order_Xaddresstypes()
        Order = new ArrayList
        Order.Add( New OrderAttribute( Attribute.AddressTypeName,true))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute as Attribute) As string
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        ' The Nothing check is needed because Dispose can run before any DataStore exists, as on
        ' the first Open.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        ' Clears the Dispose guard so that the reader opened next can be released.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strAddr = ""
        ' A Transaction that is already set is kept while it is active. Otherwise the one in the
        ' thread slot is used.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If
    End Sub

End Class
