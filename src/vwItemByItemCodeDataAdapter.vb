''' <summary>
''' Reads the qItem rows whose ItemCode equals a given code into the qItem table of a
''' vwItemByItemCodeDataSet, and counts such rows. Each fill runs Initialize, stores the code as the
''' single fill parameter, and rebuilds the ORDER BY text from Order. It then takes a connection for
''' the current or thread-slot transaction and calls executePrivate, which builds the SELECT and
''' adds each row as an unchanged qItemRow. Filter and Order persist between calls and apply to
''' fills and counts alike. The parameterless and untyped overloads reuse the last stored code, so a
''' coded call must run first, and the adapter never writes back.
''' </summary>
Public Class vwItemByItemCodeDataAdapter
	Implements System.Data.IDataAdapter
	Implements IvwItemByItemCodeDataAdapter

	''' <summary>
	''' Target dataset of the current fill; executePrivate adds its rows to this set's qItem table.
	''' </summary>
	Private vwItemByItemCodeSet As vwItemByItemCodeDataSet
	Private daCurrentTransaction As IDbTransaction
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' Lazily built one-element array holding the item code; the parameterless Fill and FillPage
	''' overloads read its Value.
	''' </summary>
	Private fillDataParameters As Common.DbParameter()
	Private rowqItem As vwItemByItemCodeDataSet.qItemRow
	Private m_RecordCount As Int32
	Private m_TopRowCount As Int32
	Private m_ItemID As Int64
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__ItemIDIsNull As Boolean
	Private m__ItemCodeIsNull As Boolean
	Private AV8strItem As String
	Private m_ItemCode As String
	''' <summary>
	''' Built once from the configured connection string and the transaction slot name; connections
	''' and command parameters come from it, and Cleanup disposes it after each call.
	''' </summary>
	Private dsDefault As New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmqItemSelect1 As Deklarit.Data.ReadWriteCommand
	Private qItemSelect1 As IDataReader
	Private cmqItemSelect2 As Deklarit.Data.ReadWriteCommand
	Private qItemSelect2 As IDataReader
	''' <summary>
	''' Indexed by the Attribute enum value, so its order must match the enum: ItemID is 0 and
	''' ItemCode is 1.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[ItemID]", "TM1.[ItemCode]"}


	Public Sub New()

		Init_order_Qitem()
		' Order starts empty, so both strings are empty and queries are unordered until entries
		' are added to Order.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)


	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Joins the Order entries into an ORDER BY clause. An entry is written plain when its
	''' ascending flag equals AscendingOrder and with DESC otherwise, so False yields the reverse
	''' order. For example, ItemCode ascending then ItemID descending gives " ORDER BY
	''' TM1.[ItemCode],  TM1.[ItemID] DESC" for True and " ORDER BY  TM1.[ItemCode] DESC,
	''' TM1.[ItemID]" for False. An empty list gives an empty string.
	''' </summary>
	Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim Oa As OrderAttribute
		Dim orderString As String = ""
		Dim PriorOrder As String = ""
		Dim ListCount As Integer = ListOrder.Count
		If ListCount > 0 Then
			PriorOrder = " ORDER BY "
		End If

		For Each Oa In ListOrder
			If Oa.OrderAttributeAscending = AscendingOrder Then
				orderString &= PriorOrder & " " & Oa.OrderAttributeString
			Else
				orderString &= PriorOrder & " " & Oa.OrderAttributeString & " DESC"
			End If
			' From the second entry on, the separator is a comma instead of ORDER BY.
			PriorOrder = ", "
		Next

		Return orderstring
	End Function


	Enum Attribute
		ItemID
		ItemCode
	End Enum

	''' <summary>
	''' Fixed value; the setter discards whatever is assigned.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)

		End Set
	End Property

	''' <summary>
	''' Fixed value; the setter discards whatever is assigned.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)

		End Set
	End Property

	Public Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get

			' A new empty collection on every get, and the setter discards its value, so mappings
			' set from outside have no effect.
			Dim mappings As New System.Data.Common.DataTableMappingCollection()
			Return mappings

		End Get
		Set(ByVal Value As System.Data.ITableMappingCollection)

		End Set
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

		' Returns an array of DataTable objects if successful and throws an error if not.
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		' Returns the dataset's existing tables without changing the dataset; schemaType is not
		' used.
		dataSet.Tables.CopyTo(tables, 0)
		Return tables

	End Function

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update

		' The adapter only reads, so any Update call throws.
		Throw New InvalidOperationException

	End Function

	Public Overridable Function [GetFillParameters]() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

		' Built once and then the same array is returned, so a code stored by SetFillParameters
		' stays for later parameterless fills.
		If fillDataParameters Is Nothing Then
			Dim factory As Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim ParamstrItemCode As Common.DbParameter = factory.CreateParameter()
			ParamstrItemCode.ParameterName = "strItemCode"
			ParamstrItemCode.DbType = DbType.AnsiString
			Me.fillDataParameters = New Common.DbParameter() {ParamstrItemCode}
		End If
		Return Me.fillDataParameters


	End Function

	''' <summary>
	''' Creates the cached array if needed and stores the item code in it on every call. The
	''' parameterless Fill and FillPage read that value.
	''' </summary>
	Private Sub SetFillParameters(ByVal strItemCode As String)
		Dim Parameters As Common.DbParameter()
		Parameters = Me.GetFillParameters()
		Parameters(0).Value = strItemCode

	End Sub
	''' <summary>
	''' Returns the number of rows added. A maxRows of -1 means no row limit.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwItemByItemCodeDataSet, ByVal strItemCode As String) As Integer Implements IvwItemByItemCodeDataAdapter.Fill
		Initialize()
		Me.vwItemByItemCodeSet = dataSet
		SetFillParameters(strItemCode)
		AV8strItem = strItemCode
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' Counting before the query makes the result only the rows this call added, not rows
		' already in the table.
		Dim rowsBefore As Integer = dataSet.qItem.Rows.Count
		Try
			' Uses the transaction chosen by Initialize, or none.
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

			Me.executePrivate(0, -1)

		Finally
			' Runs even when the query throws, so the data store is disposed on every path.
			Cleanup()
		End Try
		Return dataSet.qItem.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwItemByItemCodeDataSet, ByVal strItemCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemCodeDataAdapter.FillPage
		Initialize()
		Me.vwItemByItemCodeSet = dataSet
		SetFillParameters(strItemCode)
		AV8strItem = strItemCode
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

			Me.executePrivate(startRow, maxRows)

		Finally
			Cleanup()
		End Try
		' Unlike Fill, this returns 0 rather than the number of rows added.
		Return 0
	End Function

	''' <summary>
	''' The count uses the item code condition and Filter, as Fill does.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strItemCode As String) As Integer Implements IvwItemByItemCodeDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(strItemCode)
			Return GetInternalRecordCount(strItemCode)
		Finally
			Cleanup()
		End Try

	End Function

	''' <summary>
	''' Counts rows with the same Filter and item code condition that executePrivate uses, and also
	''' stores the result in m_RecordCount; a NULL count gives 0. The parameter is added only when
	''' the command has none, so a command that already carries it only gets its value set.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strItemCode As String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Whatever AddFilterString produced is placed directly between WHERE and the item code
		' test; with no Filter ever set, it adds nothing.
		Dim sWherePrivateAndSecurity As String = " WHERE " & filterString & "  [ItemCode] = @strItemCode"
		scmdbuf = "SELECT COUNT(*) FROM [qItem] TM1" & sWherePrivateAndSecurity & "  "
		cmqItemSelect1 = connDefault.GetCommand(scmdbuf, False)
		If cmqItemSelect1.IDbCommand.Parameters.Count = 0 Then
			cmqItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemCode", DbType.AnsiString, 50))
		End If
		cmqItemSelect1.SetParameter(0, strItemCode)
		cmqItemSelect1.ErrorMask = cmqItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreNoMoreRows
		qItemSelect1 = cmqItemSelect1.FetchData
		If qItemSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = qItemSelect1.GetInt32(0)
		End If
		qItemSelect1.Close()

		Return m_RecordCount
	End Function
	''' <summary>
	''' A typed dataset is filled directly. Any other DataSet gets a fresh typed set that is filled
	''' and then merged in, and the count of rows added to that fresh set is returned.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwItemByItemCodeDataAdapter.Fill

		vwItemByItemCodeSet = TryCast(dataSet, vwItemByItemCodeDataSet)
		If Not vwItemByItemCodeSet Is Nothing Then
			' Me is a Typed-Fill Method. It be called directly for handling this typed dataset
			Return Me.Fill(vwItemByItemCodeSet)
		Else
			' Create My own Typed dataset and call the strongly typed fill method of this data adapter
			' then merge the resultset into the base dataset
			vwItemByItemCodeSet = New vwItemByItemCodeDataSet()
			Dim rowsAdded As Integer = Me.Fill(vwItemByItemCodeSet)
			' Code Added to avoid duplicate Rows exception when partial datatables are used in the fill method
			dataSet.Merge(vwItemByItemCodeSet)
			Return rowsAdded
		End If
		Return 0

	End Function

	''' <summary>
	''' Same shape as the untyped Fill, but it returns 0 on both paths.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemCodeDataAdapter.FillPage

		vwItemByItemCodeSet = TryCast(dataSet, vwItemByItemCodeDataSet)
		If Not vwItemByItemCodeSet Is Nothing Then
			' Me is a Typed-Fill Method. It   be called directly for handling this typed dataset
			Return Me.FillPage(vwItemByItemCodeSet, startRow, maxRows)
		Else
			' Create My own Typed dataset and call the strongly typed fill method of this data adapter
			' then merge the resultset into the base dataset
			vwItemByItemCodeSet = New vwItemByItemCodeDataSet()
			Me.FillPage(vwItemByItemCodeSet, startRow, maxRows)
			' Code Added to avoid duplicate Rows exception when partial datatables are used in the fill method
			dataSet.Merge(vwItemByItemCodeSet)
		End If
		Return 0

	End Function

	Public Overridable Function Fill(ByVal dataSet As vwItemByItemCodeDataSet) As Integer Implements IvwItemByItemCodeDataAdapter.Fill

		' Reuses the item code from the last SetFillParameters call; with no cached parameters
		' there is no code to query by, so it throws.
		If Not fillDataParameters Is Nothing Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString())
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwItemByItemCodeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemByItemCodeDataAdapter.FillPage

		If Not fillDataParameters Is Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If
		Return 0

	End Function


	''' <summary>
	''' Builds one of three queries. A negative maxRows reads all matching rows, startRow 0 uses TOP
	''' maxRows, and any other start pages by excluding the first startRow ItemIDs. It then reads
	''' rows into vwItemByItemCodeSet.qItem up to maxRows and calls Cleanup itself. connDefault,
	''' AV8strItem and orderString must already be set, as Fill and FillPage do.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim count As Integer

		m_WhereString = " WHERE " & filterString & "  TM1.[ItemCode] = @strItemCode"

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[ItemID], TM1.[ItemCode] FROM [qItem] TM1" & m_WhereString & "" & orderString & ""

			Else

				' m_WhereString always starts with WHERE at this point, so the test is false and
				' the separator is AND.
				If m_WhereString.TrimEnd(" "c) & "" = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If

				' The count comes first so that a page past the last row returns without running
				' the page query.
				Dim RowCount As Integer = GetInternalRecordCount(AV8strItem)

				' Rows left on this page: 25 matching rows with startRow 20 and maxRows 10 give 5,
				' and with startRow 30 they give 0, so the method returns. The value only decides
				' that early return; the query still asks for TOP maxRows.
				m_TopRowCount = CType(IIf(RowCount >= startRow + maxRows, CType(maxRows, Object), IIf(RowCount >= startRow, CType(RowCount - startRow, Object), CType(0, Object))), Integer)
				If m_TopRowCount = 0 Then
					' No more rows to fetch
					Return
				End If

				' Paging by exclusion. The innermost TOP startRow picks the skipped ItemIDs,
				' the middle TOP maxRows takes the next ones, and the outer query re-sorts
				' them. This relies on ItemID being unique. With an empty Order the page is
				' sorted by ItemID, so TOP picks the same rows at every level.
				Dim pageOrder As String = orderString
				If pageOrder = "" Then pageOrder = " ORDER BY TM1.[ItemID]"
				scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemCode] FROM [qItem]" _
					 & " TM1 WHERE TM1.[ItemID] IN ( SELECT TOP " & maxRows.ToString _
					 & " TM1.[ItemID] " _
					 & " FROM [qItem] TM1" & m_WhereString & "" & sWhereSep & "TM1.[ItemID]" _
					 & " NOT IN ( SELECT TOP " & startRow.ToString _
					 & " TM1.[ItemID] " _
					 & " FROM [qItem] TM1" & m_WhereString & "" & pageOrder & ")" & pageOrder & ")" & pageOrder & ""
			End If
		Else
			scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemCode] FROM [qItem] TM1" & m_WhereString & "" & orderString & " "

		End If

		' Same parameter handling as GetInternalRecordCount; the value bound is the code held in
		' AV8strItem.
		cmqItemSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmqItemSelect2.IDbCommand.Parameters.Count = 0 Then
			cmqItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strItemCode", DbType.AnsiString, 50))
		End If
		cmqItemSelect2.SetParameter(0, AV8strItem)
		cmqItemSelect2.ErrorMask = cmqItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreNoMoreRows
		qItemSelect2 = cmqItemSelect2.FetchData

		count = 0
		' With maxRows -1, count never equals it, so every row is read; HasMoreRows is refreshed
		' from Read at the end of each pass.
		While cmqItemSelect2.HasMoreRows AndAlso (count <> maxRows)
			m_ItemID = dsDefault.Db.GetInt64(qItemSelect2, 0, m__ItemIDIsNull)
			m_ItemCode = dsDefault.Db.GetString(qItemSelect2, 1, m__ItemCodeIsNull)
			rowqItem = vwItemByItemCodeSet.qItem.NewqItemRow

			' NULL columns are stored as DBNull, whatever value the read left in m_ItemID or
			' m_ItemCode.
			rowqItem("ItemID") = IIf(m__ItemIDIsNull, CType(Convert.DBNull, Object), CType(m_ItemID, Object))
			rowqItem("ItemCode") = IIf(m__ItemCodeIsNull, CType(Convert.DBNull, Object), CType(m_ItemCode, Object))

			AddRowQitem()
			count += 1
			cmqItemSelect2.HasMoreRows = qItemSelect2.Read()
		End While

		qItemSelect2.Close()

		Cleanup()

	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()


	End Sub

	''' <summary>
	''' AcceptChanges marks the new row Unchanged, so filled rows do not show as pending inserts.
	''' </summary>
	Private Sub AddRowQitem()
		vwItemByItemCodeSet.qItem.AddqItemRow(rowqItem)
		rowqItem.AcceptChanges()

	End Sub

	''' <summary>
	''' Kept across calls; the setter also derives filterString, which every count and fill query
	''' places right after WHERE.
	''' </summary>
	Public Property Filter() As String Implements IvwItemByItemCodeDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal value As String)
			filterCondition = value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	Private Sub Init_order_Qitem()

		Me.Order = New ArrayList

	End Sub

	''' <summary>
	''' Maps an Attribute to its column text; for example, ItemCode gives TM1.[ItemCode].
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary>
	''' Resets per-call state. When no transaction was set, or the one held has ended, it takes
	''' the one stored in the thread's named data slot, so fills join an ambient transaction.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		' Clears values from the previous call so no earlier item code, query text or row values
		' carry over.
		AV8strItem = ""
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__ItemIDIsNull = False
		m_ItemID = 0
		m__ItemCodeIsNull = False
		m_ItemCode = ""
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If

	End Sub
End Class
