' Opens a forward-only reader over xStates rows whose StateName contains a given name, using the
' same Filter, Order and name pattern as vwStatesDataAdapter. Open first disposes whatever the
' previous Open left behind. Then init_reader resets the fields, rebuilds the order text and makes
' a new DataStore before the connection and command are created. The caller reads the returned
' IDataReader and then calls Close or Dispose. That closes the reader, then the connection, then
' disposes the DataStore, and each step still runs if an earlier one throws.
Option Strict Off
Option Explicit On

Imports System
Imports System.Configuration
Imports System.Security.Principal
Imports System.Resources
Imports System.Threading
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Xml.Serialization

Imports DeklaritTransaction
Imports Deklarit.Data
Imports Deklarit.Data.ConstantsDB
Imports Deklarit.Utils.StringUtil
Imports Deklarit.Utils.XmlUtil
Imports System.Data.SqlDbType

Public Class vwStatesDataReader
	Implements System.IDisposable

#Region " Attributes enum "
    ''' <summary>
    ''' The numeric value of each member is its index into attributeNames, so both lists must stay
    ''' in the same order.
    ''' </summary>
    Public enum Attribute
        StateID
        StateName
    End enum
#End Region
    
#Region "Attributes Name Array"
    Private Shared attributeNames() as String = new String() { _
		"TM1.[StateID]", _
		"TM1.[StateName]" _
            }
#End Region
    
#Region "OrderAttribute class"
    Public Class OrderAttribute
        Public Sub New(ByVal orderAttributeName as vwStatesDataReader.Attribute, ByVal orderAttributeAscending as Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwStatesDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName as vwStatesDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = true
            Me.OrderAttributeString = vwStatesDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
        
        Public OrderAttributeName as vwStatesDataReader.Attribute
        Public OrderAttributeAscending as Boolean
        Public OrderAttributeString as String
        
    End Class
#End Region
    
    
#Region "Class Data Members"
    Private daCurrentTransaction As IDbTransaction
    Private filterCondition as String
    Private filterString as String
    Private filterStringCond as String
    Private orderString as String
    Private reverseOrderString as String
    Private orderArray as ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
#End Region

    Public Sub New
        MyBase.New()
        Init_order_Xstates
        orderString = GetOrderString(Order,true)
        reverseOrderString = GetOrderString(Order,false)
    End Sub
    
#Region "Deklarit Database"

	''' <summary>
	''' Created anew by each Open through init_reader, and disposed by Cleanup when the reader is
	''' disposed.
	''' </summary>
	Dim dsDefault As DataStore
    
#End Region

    
    Dim xStatesSelect3 As IDataReader
    Dim cmxStatesSelect3 As ReadWriteCommand
    ''' <summary>
    ''' m_Disposed makes Dispose act only once per Open; Initialize and init_reader clear it again.
    ''' </summary>
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
    Dim lV8strName As String
    
    
    Dim connDefault As Deklarit.Data.ReadWriteConnection

	''' <summary>
	''' Prepares fresh state for Open: resets the fields, rebuilds the order text from the current
	''' Order and creates a new DataStore.
	''' </summary>
	Private Sub init_reader()
	    
	    Initialize
	    orderString = GetOrderString(Order,true)
        reverseOrderString = GetOrderString(Order,false)
	    dsDefault = new DataStore(new SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	    m_Disposed = false
        m_Closed = true
	    
	End Sub
	

    
	Public Property Transaction() As IDbTransaction
	    Get
	        Return daCurrentTransaction
	    End Get
	    Set(ByVal Value As IDbTransaction)
	        daCurrentTransaction = Value
	    End Set
	End Property
	
    ''' <summary>
    ''' Returns the live reader, so rows are read by the caller and not copied anywhere. The first
    ''' call is harmless, because Dispose finds no reader, connection or DataStore to release.
    ''' </summary>
    Public Function Open(ByVal strName As String) As IDataReader
        Dispose
        init_reader
		m_Closed = false
      
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    
        ' The Filter text goes right before the name match, in the same WHERE clause.
        m_WhereString = " WHERE " & filterString & "  TM1.[StateName] like '%' + @strName + '%'"
    
		
		scmdbuf = "SELECT TM1.[StateID], " & _
            "TM1.[StateName] FROM [xStates] TM1" & _
            m_WhereString & _
            " " & _
            orderString & _
            "  "
        
		cmxStatesSelect3 = connDefault.GetCommand(scmdbuf, False)
		
        If cmxStatesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxStatesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", AnsiString, 50))
        End If

		' The name is padded as in the adapter: right-trimmed, then filled with '%' up to 50
		' characters.
		lV8strName = PadRight(RTrim(strName), 50, "%")
		cmxStatesSelect3.SetParameter(0, lV8strName)

		cmxStatesSelect3.ErrorMask = cmxStatesSelect3.ErrorMask Or Deklarit.Data.ErrorMask.EofAllowed        
		' With no transaction, the behavior comes from Configuration.ReaderCommandBehavior. Inside
		' a transaction, CommandBehavior.Default is used, which leaves the connection open when
		' the reader closes.
		xStatesSelect3 = cmxStatesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return xStatesSelect3
    End Function
    
    ''' <summary>
    ''' Nested Finally blocks let each release step run even if an earlier one throws; a second call
    ''' does nothing until the next Open.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        
        If Not m_Disposed Then
        	m_Disposed = True
            try
				If Not xStatesSelect3 Is Nothing Then xStatesSelect3.Close
            Finally
                try
   					If Not connDefault Is Nothing Then connDefault.Close
                Finally
                    Cleanup
                End try
            End try
        End If
    End Sub
    
    Public Sub Close()

        Dispose
        
    End Sub
    
    
    
#Region "Order"
    Public Property [Order]() As ArrayList
        Get
            Return orderArray
        End Get
        Set (ByVal aValue As ArrayList)
            orderArray=aValue
        End Set
    End Property
    
    
    ''' <summary>
    ''' Inverts every direction when AscendingOrder is False, as the adapter's copy does; an empty
    ''' list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder as ArrayList, ByVal AscendingOrder as Boolean) as String
        Dim orderAttribute as OrderAttribute
        Dim orderString as String=""
        Dim strSep as String=""
        If ListOrder.Count > 0 Then
            strSep=" ORDER BY "
            For Each orderAttribute In ListOrder
                If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                    orderString=orderString & strSep & " " & orderAttribute.OrderAttributeString
                Else
                    orderString=orderString & strSep & " " & orderAttribute.OrderAttributeString & " DESC"
                End If
                strSep=", "
            Next
        End If
        Return (orderString)
    End Function
    
#End Region
	
    
    ''' <summary>
    ''' The derived filterString is used by the next Open.
    ''' </summary>
    Public Property Filter() As String
    Get
        Return filterCondition
    End Get
    Set (ByVal filterCondition as String)
        Me.filterCondition=filterCondition
        Me.filterString=QueryHelper.AddFilterString(Me.filterCondition)
    End Set
    End Property
    
    
#Region "init Order Attributes"

    Private Sub Init_order_Xstates()
        Order=new ArrayList
        Order.Add(new OrderAttribute(Attribute.StateName,True))
    End Sub
#End Region
    
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function
    
    
    ''' <summary>
    ''' Checks for Nothing because dsDefault exists only after the first Open.
    ''' </summary>
    Protected Sub Cleanup()
		' Cleanup must not do anything particular to an
		' object that cannot be reinitialized by Initialize.

		If Not dsDefault Is Nothing Then dsDefault.Dispose
    End Sub
    
    ''' <summary>
    ''' The thread slot transaction is used when no Transaction was set beforehand, or when the one
    ''' held has ended.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = false
        scmdbuf = ""
        m_WhereString = ""
        lV8strName = ""
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub
    
End Class
