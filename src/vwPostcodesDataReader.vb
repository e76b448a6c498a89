' Opens a forward-only reader over the xPostcodes table that returns PostcodeID and PostcodeNumber
' for every row whose number contains the given text. The optional Filter clause narrows the rows,
' and the Order list sets the sort. Each Open calls init_reader, which releases whatever an
' earlier Open still holds, resets the fields, rebuilds the order strings and creates a new
' DataStore. Open then builds the SQL, binds one parameter and returns the live reader. The caller
' reads from it and then calls Close or Dispose on this object, which closes the reader, then the
' connection, then the DataStore.
Option Strict Off
Imports System
Imports System.Linq
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.SqlClient

' 1.0.4224.22929 

Public Class vwPostcodesDataReader
	Implements IDisposable

	''' <summary>
	''' Transaction used by this DataReader
	''' </summary>
	Private daCurrentTransaction As IDbTransaction

	''' <summary>
	''' Filter condition applied to Fill
	''' </summary>
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As System.Collections.ArrayList

	Private scmdbuf As String
	Private m_WhereString As String

	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private lV8strPost As String

	#Region "Table PostcodesDataReader."

	' ***********************************************************************************
	' *** table xPostcodes
	' ***********************************************************************************

	' Global Variables used for Table xPostcodes

	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection

	Private cmxPostcodesSelect3 As ReadWriteCommand
	Private xPostcodesSelect3 As IDataReader

	Private Shared attributeNames() As String = {"TM1.[PostcodeID]", _
		"TM1.[PostcodeNumber]"}

	''' <summary>
	''' Only the sort order is prepared here; no DataStore or connection exists until Open runs
	''' init_reader.
	''' </summary>
	Public Sub New()
		Init_order_Xpostcodes()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary>
	''' On the first Open m_Disposed is still False, so Dispose runs while every resource field is
	''' Nothing, and each of its steps skips itself.
	''' </summary>
	Private Sub init_reader()
		' Releases what an earlier Open on this instance still holds.
		If Not m_Disposed Then Dispose()
		xPostcodesSelect3 = Nothing
		connDefault = Nothing
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' A new DataStore is needed on every Open because the Dispose above has just released the
		' previous one.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		' Clears the flag that Dispose set, so a later Close or Dispose releases this new
		' DataStore instead of returning early.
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

	Public Function Open(ByVal strPostcodeNumber As String) As IDataReader

		init_reader()

		m_Closed = False

		' The transaction may be the one Initialize took from the thread's named data slot rather
		' than one set through the Transaction property.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' filterString is whatever the Filter setter produced, or nothing if Filter was never set,
		' in which case only the LIKE test remains.
		m_WhereString = " WHERE " & filterString & _
  "  TM1.[PostcodeNumber] like '" & "%" & "' + @strPostcodeNumber + '" & "%" & "'"

		scmdbuf = "SELECT TM1.[PostcodeID], TM1.[PostcodeNumber] " & _
				  "FROM [xPostcodes] TM1" & _
  m_WhereString & " " & _
				  orderString & _
				  "  "
		cmxPostcodesSelect3 = connDefault.GetCommand(scmdbuf, False)

		If (cmxPostcodesSelect3.IDbCommand.Parameters.Count = 0) Then
			cmxPostcodesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPostcodeNumber", DbType.AnsiString, 50))
		End If
  
		' Example: "3000 " is trimmed to "3000" and padded with 46 '%' to fill the 50-character
		' parameter, and the SQL wraps it in '%' on both sides. Empty input becomes 50 '%' and so
		' matches every non-null number.
		lV8strPost = StringUtil.PadRight(StringUtil.RTrim(strPostcodeNumber), 50, "%")
		cmxPostcodesSelect3.SetParameter(0, lV8strPost)
  
		cmxPostcodesSelect3.ErrorMask = cmxPostcodesSelect3.ErrorMask Or ErrorMask.ZeroRows

		' Outside a transaction the command behavior comes from
		' Configuration.ReaderCommandBehavior; inside one, CommandBehavior.Default is used.
		xPostcodesSelect3 = cmxPostcodesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		' The reader is returned still open and depends on this instance's connection, so this
		' object must not be disposed until reading is finished.
		Open = xPostcodesSelect3
	End Function


	Public Sub Dispose() Implements IDisposable.Dispose
		' m_Disposed is set before any release, so repeated calls do nothing, and the nested
		' Finally blocks still close the connection and the DataStore if closing the reader
		' throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If xPostcodesSelect3 IsNot Nothing Then xPostcodesSelect3.Close()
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
		Me.Dispose()
	End Sub

	#End Region

    ''' <summary>
    ''' ArrayList of OrderAttribute specifying the current sort order
    ''' </summary>
    ''' <remarks>Default value contains the primary key in ascending order</remarks>
	Public Property Order() As System.Collections.ArrayList
		Get
			Order = orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

    ''' <summary>
    ''' Create a SQL string from the given OrderAttribute ArrayList
    ''' </summary>
    ''' <param name="ListOrder">OrderAttribute ArrayList to convert</param>
    ''' <param name="AscendingOrder">True to return an ascending order, false for descending</param>
    ''' <returns></returns>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) _
			As String
		Dim strOrder, sep As String
		Dim itm As OrderAttribute
		strOrder = ""
		sep = ""
		If ListOrder.Count > 0 Then
			sep = " ORDER BY "
		End If
		' An item gets DESC when its flag differs from AscendingOrder, so passing False inverts
		' every column. Example: the default list yields " ORDER BY  TM1.[PostcodeNumber]" for
		' True and the same plus " DESC" for False. An empty list yields "".
		For Each itm In ListOrder
			If itm.OrderAttributeAscending = AscendingOrder Then
				strOrder = strOrder & sep & " " & itm.OrderAttributeString
			Else
				strOrder = strOrder & sep & " " & itm.OrderAttributeString & " DESC"
			End If
			sep = ", "
		Next
		Return strOrder
	End Function

	Public Property Filter() As String
		Get
			Filter = filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' The converted clause is only read by Open, so a change affects the next Open and not
			' a reader that is already open.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property


	#Region "Table PostcodesDataAdapter Order (ORDER DEFINITIONS)"

   Private Sub Init_order_Xpostcodes()
		' The default sort is PostcodeNumber ascending.
		Order = New System.Collections.ArrayList()
    Dim order0 As New OrderAttribute(Attribute.PostcodeNumber, True)
      Order.Add(order0)
    End Sub


    #End Region

	#Region "Table PostcodesDataReader Select (SELECT DEFINITIONS)"


    Public Enum Attribute
		PostcodeID
		PostcodeNumber
	End Enum

    ''' <summary>
    ''' Enumerated type to/from OrderAttributeString and column names
    ''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
       ' The enum value is used as an array index, so the Attribute members must stay in the same
       ' order as attributeNames (PostcodeID 0, PostcodeNumber 1).
       Return attributeNames(attribute)
    End Function

    Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

        ''' <param name="orderAttributeName">column title for the new OrderAttribute</param>
        ''' <param name="orderAttributeAscending">True to specify an ascending order, false for descending</param>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The SQL column text is fixed here, so changing OrderAttributeName afterwards does
            ' not change the generated ORDER BY.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        ''' <param name="orderAttributeName">column title for the new OrderAttribute</param>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            'default ascending = True
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

	#End Region


    #Region "Generic Routines"
	Protected Sub Cleanup()
		' The guard matters because Dispose can run before any DataStore has been created, as on
		' the first Open.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	#End Region

	#Region "Generic Routines"
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
	 
      scmdbuf = ""
		m_WhereString = ""

		lV8strPost = ""


		' Falls back to the transaction in the thread's named data slot when none is set or the
		' one held has ended.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If

	End Sub

	#End Region

End Class
