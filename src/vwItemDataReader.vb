''' <summary>
''' Runs one search over active items, joined with their company, warranty, lead time and optional
''' item type, and hands the caller a live IDataReader. Each Open disposes whatever an earlier Open
''' left, builds a new data store, and takes a connection bound to the caller's transaction or, when
''' that is missing or dead, the one in the thread's named slot. The WHERE clause is the Filter text
''' followed by three LIKE tests and the active flag. The ORDER BY comes from the Order list, which
''' defaults to ItemCode ascending. Close and Dispose shut the reader, then the connection, then the
''' store.
''' </summary>
Public Class vwItemDataReader : Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' filterString is the processed Filter text placed ahead of the fixed conditions;
	''' reverseOrderString holds the same columns with every direction flipped, and Open does not
	''' use it.
	''' </summary>
	Private filterCondition, filterString, filterStringCond, orderString, reverseOrderString As String
	Private orderArray As ArrayList
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' m_Disposed makes Dispose act once per Open; init_reader clears it again for the next Open.
	''' </summary>
	Private m_Disposed, m_Closed As Boolean
	Private lV8strItem, lV9strItem, lV10strSup As String
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmqItemSelect3 As Deklarit.Data.ReadWriteCommand
	Private qItemSelect3 As IDataReader

	Public Enum Attribute
		ItemID
		ItemCode
		ItemDescription
		ItemTypeName
		ItemPrice
		ItemNote
		ItemIsActive
		LeadTimeDescription
		WarrantyDescription
		CompanyName
		ItemIsTaxable
	End Enum

	Public Sub New()
		Init_order_Qitem()
		' With the default list this yields " ORDER BY  TM1.[ItemCode]".
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Private Sub init_reader()
		' Releases what an earlier Open on this instance still holds.
		If Not m_Disposed Then Dispose()
		' Cleared so a later Dispose does not close the previous Open's reader and connection a
		' second time.
		qItemSelect3 = Nothing
		connDefault = Nothing
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' A new store is needed on every Open because Dispose, through Cleanup, disposed the
		' previous one.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As System.Data.IDbTransaction 
		Get 
			Return daCurrentTransaction
		End Get
		Set (ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	Public Function Open(ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String) As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Every search value sits between '%' on both sides, so each test matches any column that
		' contains the value; the Filter text goes in front of the fixed tests.
		m_WhereString = " WHERE " + filterString + "  (TM1.[ItemCode] like " + "'%' + @strItemCode + '%'" + ") AND (TM1.[ItemDescription] like " + "'%' + @strItemDescription + '%'" + ") AND (T2.[CompanyName] like " + "'%' + @strSupplier + '%'" + ") AND (TM1.[ItemIsActive] = 1)"
		scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemCode], TM1.[ItemDescription], T5.[ItemTypeName], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], T4.[LeadTimeDescription], T3.[WarrantyDescription], T2.[CompanyName], TM1.[ItemIsTaxable], TM1.[CompanyID], TM1.[WarrantyID], TM1.[LeadTimeID], TM1.[ItemTypeID] FROM (((([qItem] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = TM1.[WarrantyID]) INNER JOIN [qLeadTime] T4 ON T4.[LeadTimeID] = TM1.[LeadTimeID]) LEFT JOIN [qItemType] T5 ON T5.[ItemTypeID] = TM1.[ItemTypeID])" + m_WhereString + " " + orderString + "  "
		cmqItemSelect3 = connDefault.GetCommand(scmdbuf, False)
		' This guard keeps the three parameters from being added twice when the returned command
		' already has them.
		If cmqItemSelect3.IDbCommand.Parameters.Count = 0 Then
			cmqItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemCode", System.Data.DbType.AnsiString, 50))
			cmqItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemDescription", System.Data.DbType.AnsiString, 500))
			cmqItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSupplier", System.Data.DbType.AnsiString, 50))
		End If
		' Trailing blanks are trimmed, then the value is padded with '%' up to the parameter size.
		' "AB " becomes "AB" plus 48 '%', which still matches any code containing "AB". An empty
		' value becomes 50 '%' and matches every non-null code.
		lV8strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemCode), 50, "%")
		lV9strItem = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strItemDescription), 500, "%")
		lV10strSup = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSupplier), 50, "%")
		' Indices follow the order in which the parameters were added: code, description,
		' supplier.
		cmqItemSelect3.SetParameter(0, lV8strItem)
		cmqItemSelect3.SetParameter(1, lV9strItem)
		cmqItemSelect3.SetParameter(2, lV10strSup)
		cmqItemSelect3.ErrorMask = cmqItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.Lock
		' Outside a transaction the configured reader behavior is used, and inside one the default
		' is used. The caller must end the reader with Close or Dispose, which close this same
		' reader.
		qItemSelect3 = cmqItemSelect3.ExecuteReader(IIf( daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
		Return qItemSelect3
	End Function

	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Finally blocks still close the connection and dispose the store if
			' closing the reader throws.
			Try
				If qItemSelect3 IsNot Nothing Then qItemSelect3.Close()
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
'  Order Codes

	Public Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set
			Me.orderArray = Value
		End Set
	End Property

	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim Order As OrderAttribute
		Dim OrderResult As String = ""
		Dim OrderPrefix As String = ""
		' An empty list gives an empty string, so the query has no ORDER BY.
		If ListOrder.Count > 0 Then OrderPrefix = " ORDER BY "
		For Each Order In ListOrder
			' The DESC suffix is added where an entry's flag differs from AscendingOrder. With
			' [ItemCode asc, ItemPrice desc], True gives "ItemCode, ItemPrice DESC" and False
			' gives "ItemCode DESC, ItemPrice".
			If Order.OrderAttributeAscending = AscendingOrder Then
				OrderResult = OrderResult + OrderPrefix + " " + Order.OrderAttributeString
			Else
				OrderResult = OrderResult + OrderPrefix + " " + Order.OrderAttributeString + " DESC"
			End If
			OrderPrefix = ", "
		Next
		Return OrderResult
	End Function

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeNameValue As Attribute, ByVal ascendingValue As Boolean)
			Me.OrderAttributeName = attributeNameValue
			Me.OrderAttributeAscending = ascendingValue
			' attributeNames is indexed by the enum value, so the enum and the array must keep the
			' same order.
			Me.OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		Public Sub New(ByVal attributeNameValue As Attribute)
			Me.OrderAttributeName = attributeNameValue
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
	End Class

'  Filter Methods

Public Property Filter() As String
	Get
		Return Me.filterCondition
	End Get
	Set
		Me.filterCondition = Value
		' A new Filter takes effect only at the next Open, because the WHERE clause is built
		' there.
		Me.filterString=Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
	End Set
End Property

Private Sub Init_order_Qitem()
	Order = New ArrayList
	Order.Add(New OrderAttribute(Attribute.ItemCode, True))
End Sub


' Attributes for QItem
	Private Shared attributeNames() As String = { _
		"TM1.[ItemID]", _
			"TM1.[ItemCode]", _
			"TM1.[ItemDescription]", _
			"T5.[ItemTypeName]", _
			"TM1.[ItemPrice]", _
			"TM1.[ItemNote]", _
			"TM1.[ItemIsActive]", _
			"T4.[LeadTimeDescription]", _
			"T3.[WarrantyDescription]", _
			"T2.[CompanyName]", _
			"TM1.[ItemIsTaxable]" _
		}
	Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
		' A value outside the enum's range is out of the array's bounds and throws.
		Return attributeNames(attributeValue)
	End Function

	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		' init_reader then sets m_Closed back to True, and Open sets it to False once it starts.
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		lV8strItem = ""
		lV9strItem = ""
		lV10strSup = ""
	' An explicitly set transaction wins while it is live. Otherwise the one stored in the
	' thread's named slot, if any, is used.
	If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
		 ' An empty slot yields Nothing, and the reader then runs without a transaction.
		 Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),IDbTransaction)
	End If
	End Sub

End Class
