Option Strict Off
Option Explicit On

#Region " Imports "

Imports System.Data
Imports Deklarit.Data
Imports WeldaTra.Configuration

#End Region

''' <summary>
''' Reads the items of one quote joined to their item and warranty rows; each Open runs one query
''' and returns its reader, and Dispose or Close releases it.
''' </summary>
Public Class vwQuoteItemDataReader
    Implements IDisposable


    'Main Query built based on the Query Parameters passed by the Presentation Layer ( if any )
    Dim scmdbuf As String
    'WHERE STRING built based on the conditions passed by the Presentation Layer ( if any )
    Dim m_WhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
    'Store default database 
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    'Object Model Attributes Names array; the array is built based on the enumerate type defined bellow. 
    Private Shared attributeNames() As String = _
   {"TM1.[QuoteItemID]", _
    "T2.[ItemCode]", _
    "TM1.[QuoteItemDescription]", _
    "TM1.[QuoteItemQty]", _
    "TM1.[QuoteItemPrice]", _
    "T3.[WarrantyDescription]", _
    "TM1.[ItemID]", _
    "TM1.[QuoteID]", _
    "TM1.[QuoteSectionID]", _
    "T2.[LeadTimeID]"}

    Public Sub New()
        'Initiate the order collection with default order attributes
        Init_order_Qquoteitem()
        'Set the order strings using the default order attribute list
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

	Private Sub init_reader()
        Initialize()
        'Set the order strings using the default order attribute list
        Me.orderString = GetOrderString(Me.Order, True)
        ' The order strings are rebuilt on every Open, so an Order set after construction is used
        ' on the next read.
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        'Instantiate DataStore and DBMSHandler objects
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", ConnectionString, DeklaritTransaction.TransactionSlotName)
        'Initialize the closed and disposed state of the current Data Access Object
        m_Disposed = False
        m_Closed = True
	End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
        End Set
    End Property

	Public Function Open(ByVal intQuoteID As Integer) As IDataReader
		
		'Release the reader, connection and store of an earlier Open that was not closed
		If Not dsDefault Is Nothing Then Dispose()
		'Initialize the DataReader
		init_reader()
		'If successful, set the reader as Opened
		m_Closed = False
		'Create a new connection slot, and link it to current transaction slot
        ConnDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sb_WhereString As New Text.StringBuilder(" WHERE ")
        sb_WhereString.Append(filterString)
        ' filterString sits between WHERE and the quote condition, so it has to end with a
        ' connector that joins it to that condition; with no Filter set it adds nothing.
        sb_WhereString.Append("  TM1.[QuoteID] = @intQuoteID")
        m_WhereString = sb_WhereString.ToString()
        ' Reader columns 0 to 9 follow attributeNames and the Attribute enum, and WarrantyID is an
        ' extra column at ordinal 10.
        scmdbuf = "SELECT TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T3.[WarrantyDescription], TM1.[ItemID], TM1.[QuoteID], TM1.[QuoteSectionID], T2.[LeadTimeID], T2.[WarrantyID] FROM (([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = T2.[WarrantyID])" & m_WhereString & " " & orderString & "  "
		
        'Create command connection object
        CmqQuoteItemSelect3 = ConnDefault.GetCommand(scmdbuf, False)
        'Creates and sets the parameter for the command
        If CmqQuoteItemSelect3.IDbCommand.Parameters.Count = 0 Then CmqQuoteItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", DbType.Int32))
        ' The parameter is added only when the command has none, so index 0 is always the quote
        ' ID.
        CmqQuoteItemSelect3.SetParameter(0, intQuoteID)
		
		'Force to throw an error when retrieving no data
		CmqQuoteItemSelect3.ErrorMask = CmqQuoteItemSelect3.ErrorMask Or ErrorMask.ThrowErrorOnNoDataFound
		'Execute Reader
		qQuoteItemSelect3 = CmqQuoteItemSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, ReaderCommandBehavior, CommandBehavior.Default))
		Return qQuoteItemSelect3
		
		
	End Function

	Private cmqQuoteItemSelect3 As ReadWriteCommand
	Private qQuoteItemSelect3 As IDataReader
	
	Public Sub Dispose() Implements IDisposable.Dispose
		' The reader closes before the connection, and the DataStore is disposed last, with each
		' step in a Finally so the later steps still run if an earlier one throws. The flag makes
		' repeat calls do nothing.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not qQuoteItemSelect3 Is Nothing Then qQuoteItemSelect3.Close()
			Finally
				Try
					If Not ConnDefault Is Nothing Then ConnDefault.Close()
				Finally
					'Call the cleanup method and indicate
					'the clean up is occuring while closing the dao
					Cleanup()
				End Try
			End Try
		End If
		
	End Sub
	
	Public Sub Close()
		'Call the Dispose Method
		Dispose()
	End Sub
	
	'Local variable to hold the order strings for the class
	Private orderString As String
	Private reverseOrderString As String
    'Local variable to hold the order array for the class
    Private orderArray As ArrayList
    Public Property Order() As ArrayList
        'Order Property accessor attaches the passed Order Attribute colection
        'to the local copy
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds the ORDER BY clause, or an empty string for an empty list. A column gets DESC when
    ''' its ascending flag differs from AscendingOrder, so passing False reverses every column. For
    ''' example, the default QuoteItemID order gives " ORDER BY  TM1.[QuoteItemID]" for True and the
    ''' same with " DESC" for False.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim elem As OrderAttribute

        Dim OrderAttributesString As String
        OrderAttributesString = ""

        Dim sep As String
        sep = ""
        If ListOrder.Count > 0 Then
            sep = " ORDER BY "
        End If

        For Each elem In ListOrder
            If elem.OrderAttributeAscending = AscendingOrder Then
                OrderAttributesString = OrderAttributesString & sep & " " & elem.OrderAttributeString
            Else
                OrderAttributesString = OrderAttributesString & sep & " " & elem.OrderAttributeString & " DESC"
            End If
            sep = ", "
        Next

        GetOrderString = OrderAttributesString

    End Function
    'local variable to hold Filter condition
    Private filterCondition As String
    'local variable to hold filter string added to the SQL Query to filter data to be retrieved from the table
    Private filterString As String
    'local variable to hold filter string to be added to the SQL Query to filter data to be retrieved from the table
    'in case of outer join conditions
    Private filterStringCond As String

	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal value As String)
			filterCondition = value
			' The filter is turned into SQL here, so a change takes effect only on the next Open.
			filterString = QueryHelper.AddFilterString(filterCondition)
			
		End Set
    End Property
    'local variable to be used for deklarit transaction support
    Private daCurrentTransaction As IDbTransaction

    Private Sub Init_order_Qquoteitem()

        'default order is QuoteItemID ascending
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.QuoteItemID, True))

    End Sub

	'An Order attribute includes the attribute identifier and the order sence (ascending/descending)
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' attributeNames is indexed by the enum value, so the enum and the array must keep the
            ' same order.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)

        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)

        End Sub

    End Class
    ''' <summary>
    ''' The member order must match the attributeNames array.
    ''' </summary>
    Public Enum Attribute
        QuoteItemID
        ItemCode
        QuoteItemDescription
        QuoteItemQty
        QuoteItemPrice
        WarrantyDescription
        ItemID
        QuoteID
        QuoteSectionID
        LeadTimeID
    End Enum
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String

        GetAttributeName = attributeNames(attribute)

    End Function

	'cleanup data access object
	Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
       
	End Sub

	'Initialize the m_Disposed and m_Closed flags
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
        If Not Me.Transaction Is Nothing AndAlso Not Me.Transaction.Connection Is Nothing Then Exit Sub
        ' A Transaction set by the caller wins while it is active, and only without one is the
        ' transaction taken from the thread's named DeKlarit slot.
        Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))  'Deklarit Transaction Support
    End Sub
End Class
