' Searches the qWarranty view for descriptions containing a search text and loads the matching
' WarrantyID and WarrantyDescription rows into the qWarranty table of a vwWarrantyDataSet; writing
' back is not supported. Each Fill, FillPage and GetRecordCount call first resets state through
' Initialize and stores the search text in the single cached fill parameter. It then takes a
' connection from dsDefault and hands off to executePrivate or GetInternalRecordCount, which build
' the SQL from filterString and orderString and read the results. Filter and Order are read at
' fill time, so set them before filling. Overloads without search text reuse the text stored by an
' earlier call.
#Region " Imports "

Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Data
#End Region

Public Class vwWarrantyDataAdapter
	Implements IDataAdapter, IvwWarrantyDataAdapter

#Region " Class Member Declarations "

	''' <summary>
	''' Target set for the current fill; the DataSet overloads put a fresh typed set here when the
	''' caller passes an untyped one.
	''' </summary>
	Private vwWarrantySet As vwWarrantyDataSet

	Private daCurrentTransaction As IDbTransaction
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	''' <summary>
	''' Holds OrderAttribute items; GetOrderString casts each element to OrderAttribute, so an
	''' element of another type fails at fill time.
	''' </summary>
	Private orderArray As ArrayList
	''' <summary>
	''' Created once by GetFillParameters; element 0 keeps the last search text, which the Fill and
	''' FillPage overloads without a description read back.
	''' </summary>
	Private fillDataParameters() As DbParameter

	Private rowqWarranty As vwWarrantyDataSet.qWarrantyRow
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	''' <summary>
	''' Scratch values for the row being copied in executePrivate; the matching IsNull flags are set
	''' by the reader helpers and decide whether DBNull is stored.
	''' </summary>
	Private m_WarrantyID As Long
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__WarrantyIDIsNull As Boolean
	Private m__WarrantyDescriptionIsNull As Boolean
	''' <summary>
	''' AV8strWarr is the raw search text used by executePrivate; lV8strWarr is the padded value
	''' actually bound to the SQL parameter.
	''' </summary>
	Private AV8strWarr As String
	Private lV8strWarr As String
	Private m_WarrantyDescription As String


#End Region

#Region " Construction "

	''' <summary>
	''' The DataStore is created once here and used by every later fill; Order starts empty, so both
	''' order strings start as empty strings.
	''' </summary>
	Public Sub New()
		MyBase.New()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Qwarranty()
		Me.orderString = GetOrderString(Order, True)
		Me.reverseOrderString = GetOrderString(Order, False)
	End Sub

#End Region

#Region " Transaction Property "

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

#End Region

#Region " Order Property "

	Public Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

#End Region

#Region " GetOrderString "

	''' <summary>
	''' Builds an ORDER BY clause from the OrderAttribute list; with AscendingOrder False every
	''' direction flips, which produces reverseOrderString. Example: [WarrantyID ascending,
	''' WarrantyDescription descending] gives " ORDER BY  TM1.[WarrantyID],
	''' TM1.[WarrantyDescription] DESC" for True and " ORDER BY  TM1.[WarrantyID] DESC,
	''' TM1.[WarrantyDescription]" for False. An empty list gives an empty string; a Nothing list
	''' throws on Count.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim myElem As OrderAttribute
		Dim myRetStr As String = ""
		Dim myOrderBy As String = ""
		If ListOrder.Count > 0 Then
			myOrderBy = " ORDER BY "
		End If
		For Each myElem In ListOrder
			If myElem.OrderAttributeAscending = AscendingOrder Then
				myRetStr = myRetStr & myOrderBy & " " & myElem.OrderAttributeString
			Else
				myRetStr = myRetStr & myOrderBy & " " & myElem.OrderAttributeString & " DESC"
			End If
			' After the first item the prefix becomes a comma, so ORDER BY appears only once.
			myOrderBy = ", "
		Next
		Return myRetStr
	End Function

#End Region

#Region " IDataAdapter "

	''' <summary>
	''' The setter discards its value; Passthrough is always reported.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return Data.MissingMappingAction.Passthrough
		End Get

		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return Data.MissingSchemaAction.Ignore
		End Get

		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection on every get, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim x As New DataTableMappingCollection()
			Return x
		End Get
	End Property

	''' <summary>
	''' Returns the tables already in the DataSet; nothing is queried and no schema is added.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dataTableArray As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(dataTableArray, 0)
		Return dataTableArray
	End Function

	''' <summary>
	''' The adapter only reads; any attempt to write changes back throws.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Creates the parameter array on first use and returns the same array afterwards, so a value
	''' stored by SetFillParameters survives between calls.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If Me.fillDataParameters Is Nothing Then

			Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim prm_strWarrantyDescription As DbParameter = factory.CreateParameter()
			prm_strWarrantyDescription.ParameterName = "strWarrantyDescription"
			prm_strWarrantyDescription.DbType = DbType.AnsiString

			Me.fillDataParameters = New DbParameter() {prm_strWarrantyDescription}
		End If
		Return Me.fillDataParameters
	End Function

#End Region

#Region " Fill Methods "


	Private Sub SetFillParameters(ByVal strWarrantyDescription As String)
		If Me.fillDataParameters Is Nothing Then
			GetFillParameters()
		End If

		'set parameter values
		fillDataParameters(0).Value = strWarrantyDescription
	End Sub

	''' <summary>
	''' Initialize must run before AV8strWarr is set, because it resets AV8strWarr to an empty
	''' string. The order strings are rebuilt so changes to Order made after construction take
	''' effect. A maxRows of -1 makes executePrivate read every match without paging. The result
	''' counts only rows added by this call: a table that held 3 rows and ends with 10 returns 7.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwWarrantyDataSet, ByVal strWarrantyDescription As String) As Integer Implements IvwWarrantyDataAdapter.Fill
		Me.Initialize()
		vwWarrantySet = dataSet
		SetFillParameters(strWarrantyDescription)
		AV8strWarr = strWarrantyDescription
		Me.orderString = GetOrderString(Order, True)
		Me.reverseOrderString = GetOrderString(Order, False)
		Dim rowsBefore As Integer = dataSet.qWarranty.Rows.Count

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			Dim startRow As Int32 = 0
			Dim maxRows As Int32 = -1
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return dataSet.qWarranty.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Same steps as Fill, with the caller's paging window; the result is Nothing, which reaches
	''' the caller as 0 rather than a row count.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As vwWarrantyDataSet, ByVal strWarrantyDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwWarrantyDataAdapter.FillPage
		Me.Initialize()
		vwWarrantySet = dataSet
		SetFillParameters(strWarrantyDescription)
		AV8strWarr = strWarrantyDescription
		Me.orderString = GetOrderString(Order, True)
		Me.reverseOrderString = GetOrderString(Order, False)

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Counts without touching any DataSet; Cleanup runs even when the query throws.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strWarrantyDescription As String) As Integer Implements IvwWarrantyDataAdapter.GetRecordCount
		Try
			Me.Initialize()
			SetFillParameters(strWarrantyDescription)
			Dim myResult As Integer = GetInternalRecordCount(strWarrantyDescription)
			Return myResult
		Finally
			Cleanup()
		End Try
	End Function


	''' <summary>
	''' Counts matches on the description and the Filter condition, as executePrivate does.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strWarrantyDescription As String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Dim whereString As String
		' filterString sits between WHERE and the description test exactly as in executePrivate,
		' so the count agrees with the rows a fill would return.
		whereString = " WHERE " & filterString & "  TM1.[WarrantyDescription] like '%' + @strWarrantyDescription + '%'"

		scmdbuf = "SELECT COUNT(*) FROM [qWarranty] TM1" & whereString & "  "
		cmqWarrantySelect1 = connDefault.GetCommand(scmdbuf, False)
		' The parameter is added only when the command has none, so a command that already carries
		' it does not get a second one.
		If cmqWarrantySelect1.IDbCommand.Parameters.Count = 0 Then
			cmqWarrantySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strWarrantyDescription", DbType.AnsiString, 50))
		End If
		' RTrim then PadRight to 50 with '%' turns "ext" into "ext" followed by 47 percent signs;
		' inside the '%' wildcards of the SQL this matches any description containing "ext". Empty
		' text becomes 50 percent signs and matches every non-null description.
		lV8strWarr = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strWarrantyDescription), 50, "%")
		cmqWarrantySelect1.SetParameter(0, lV8strWarr)
		' IgnoreDBNull lets a null count be read; it is turned into 0 below.
		cmqWarrantySelect1.ErrorMask = cmqWarrantySelect1.ErrorMask Or ErrorMask.IgnoreDBNull
		qWarrantySelect1 = cmqWarrantySelect1.FetchData()
		If qWarrantySelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = qWarrantySelect1.GetInt32(0)
		End If
		qWarrantySelect1.Close()
		Return m_RecordCount
	End Function


	''' <summary>
	''' An untyped DataSet is filled through a temporary typed set that is then merged into it, so
	''' the caller receives the qWarranty table and its rows. The search text comes from the cached
	''' parameter, as in the typed overload.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwWarrantyDataAdapter.Fill
		vwWarrantySet = TryCast(dataSet, vwWarrantyDataSet)

		If Not vwWarrantySet Is Nothing Then
			Return Fill(vwWarrantySet)
		Else
			vwWarrantySet = New vwWarrantyDataSet
			Dim rowsLoaded As Integer = Fill(vwWarrantySet)
			dataSet.Merge(vwWarrantySet)

			Return rowsLoaded
		End If
	End Function

#End Region

#Region " Fill Page Methods "


	Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwWarrantyDataAdapter.FillPage
		vwWarrantySet = TryCast(dataSet, vwWarrantyDataSet)

		If Not vwWarrantySet Is Nothing Then
			Return FillPage(vwWarrantySet, startRow, maxRows)
		Else
			vwWarrantySet = New vwWarrantyDataSet
			FillPage(vwWarrantySet, startRow, maxRows)
			dataSet.Merge(vwWarrantySet)

			Return Nothing
		End If
	End Function

	''' <summary>
	''' Reuses the search text last stored in the fill parameter. Throws ArgumentException when no
	''' search text has been stored yet.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As vwWarrantyDataSet) As Integer Implements IvwWarrantyDataAdapter.Fill
		If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then

			Return Fill(dataSet, Me.fillDataParameters(0).Value.ToString)
		Else

			Throw New ArgumentException
		End If

		Return Nothing
	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwWarrantyDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwWarrantyDataAdapter.FillPage
		' Same rule as Fill: the search text comes from the cached parameter, and the result is 0
		' rather than a row count.
		If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then

			FillPage(dataSet, Me.fillDataParameters(0).Value.ToString, startRow, maxRows)
		Else

			Throw New ArgumentException
		End If

		Return Nothing
	End Function

#End Region


	'EXECUTE private SUBROUTINE ******************************************
	Public Sub executePrivate(ByVal startRow As Int32, ByVal maxRows As Int32)

		' A negative maxRows means no page: all matches are read with orderString, which gives no
		' ORDER BY when Order is empty.
		m_WhereString = " WHERE " & filterString & "  TM1.[WarrantyDescription] like '%' + @strWarrantyDescription + '%'"
		If maxRows >= 0 Then
			' Paging needs a fixed order, so an empty Order pages by WarrantyID.
			Dim pageOrderString As String = orderString
			If pageOrderString = "" Then
				pageOrderString = " ORDER BY TM1.[WarrantyID]"
			End If
			' For the first page a plain TOP is enough, since no rows need skipping.
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[WarrantyID], " & "TM1.[WarrantyDescription]" & " FROM [qWarranty] TM1" & m_WhereString & _
				"" & pageOrderString & _
				""
			Else
				Dim m_RecordCount_wcl0 As Integer
				' m_WhereString always starts with " WHERE " here, so this test does not pass and
				' sWhereSep becomes " AND ".
				If m_WhereString.TrimEnd(" ") = "".TrimEnd(" ") Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If

				' The match count sizes the page first. Example: 25 matches, startRow 20, maxRows
				' 10 gives 5; with 15 matches startRow 20 is past the end, the result is 0, and
				' the method returns without running the page query or adding rows.
				m_RecordCount_wcl0 = Me.GetInternalRecordCount(AV8strWarr)
				m_TopRowCount = IIf(m_RecordCount_wcl0 >= startRow + maxRows, maxRows, IIf(m_RecordCount_wcl0 >= startRow, m_RecordCount_wcl0 - startRow, 0))
				If m_TopRowCount = 0 Then
					Exit Sub
				End If
				' The inner TOP startRow picks the rows to skip, the middle TOP maxRows takes the
				' next rows from the rest, and the outer query returns them. All three use
				' pageOrderString, so skipped and returned rows follow the same order.
				scmdbuf = "SELECT TM1.[WarrantyID], " & "TM1.[WarrantyDescription]" & " FROM [qWarranty] TM1" & " WHERE " & "TM1.[WarrantyID]" & " IN ( SELECT TOP " & maxRows.ToString & " " & "TM1.[WarrantyID]" & " " & _
				" FROM [qWarranty] TM1" & m_WhereString & _
				"" & sWhereSep & "" & "TM1.[WarrantyID]" & " NOT IN ( SELECT TOP " & startRow.ToString & " " & "TM1.[WarrantyID]" & " " & _
				" FROM [qWarranty] TM1" & m_WhereString & _
				"" & pageOrderString & _
				")" & pageOrderString & _
				")" & pageOrderString & _
				""
			End If
		Else
			scmdbuf = "SELECT TM1.[WarrantyID], " & "TM1.[WarrantyDescription]" & " FROM [qWarranty] TM1" & m_WhereString & _
			"" & orderString & _
			" "
		End If

		' Parameter handling and padding match GetInternalRecordCount, so the count used for
		' paging and the rows read use the same match.
		cmqWarrantySelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmqWarrantySelect2.IDbCommand.Parameters.Count = 0 Then
			cmqWarrantySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strWarrantyDescription", DbType.AnsiString, 50))
		End If
		lV8strWarr = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strWarr), 50, "%")
		cmqWarrantySelect2.SetParameter(0, lV8strWarr)
		cmqWarrantySelect2.ErrorMask = cmqWarrantySelect2.ErrorMask Or ErrorMask.IgnoreDBNull
		qWarrantySelect2 = cmqWarrantySelect2.FetchData()
		Dim i_Entry_wcl1 As Integer = 0
		' The counter ends the loop after maxRows rows; with maxRows -1 it never reaches the
		' limit, so only the end of the data stops it.
		While cmqWarrantySelect2.HasMoreRows AndAlso i_Entry_wcl1 <> maxRows
			m_WarrantyID = dsDefault.Db.GetInt64(qWarrantySelect2, 0, m__WarrantyIDIsNull)
			m_WarrantyDescription = dsDefault.Db.GetString(qWarrantySelect2, 1, m__WarrantyDescriptionIsNull)
			rowqWarranty = vwWarrantySet.qWarranty.NewqWarrantyRow()
			' Stores DBNull instead of the scratch value whenever the reader helper flagged the
			' column as null.
			rowqWarranty.Item("WarrantyID") = IIf(m__WarrantyIDIsNull, Convert.DBNull, m_WarrantyID)
			rowqWarranty.Item("WarrantyDescription") = IIf(m__WarrantyDescriptionIsNull, Convert.DBNull, m_WarrantyDescription)
			AddRowQwarranty()
			i_Entry_wcl1 += 1
			cmqWarrantySelect2.HasMoreRows = qWarrantySelect2.Read()
		End While
		qWarrantySelect2.Close()
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub


#Region " Utility Method to add a row "


	''' <summary>
	''' AcceptChanges marks the new row Unchanged, so loaded rows do not show up as pending inserts
	''' when the DataSet is checked for changes.
	''' </summary>
	Private Sub AddRowQwarranty()
		vwWarrantySet.qWarranty.AddqWarrantyRow(rowqWarranty)
		rowqWarranty.AcceptChanges()
	End Sub

#End Region

#Region " Filter Property "

	Public Property Filter() As String Implements IvwWarrantyDataAdapter.Filter
		Get
			Return Me.filterCondition
		End Get
		Set(ByVal Value As String)
			' The raw condition is kept for the getter, and its converted form goes into
			' filterString, which the next fill puts into the WHERE clause.
			Me.filterCondition = Value
			Me.filterString = QueryHelper.AddFilterString(filterCondition)

		End Set
	End Property

#End Region


	' define order attributes for Qwarranty
	Private Sub Init_order_Qwarranty()
		' An empty list means no ORDER BY until the caller adds OrderAttribute items.
		Order = New ArrayList()
	End Sub

#Region " Enumerated Attributes "

	''' <summary>
	''' One sort key: which column, which direction, and the SQL column text looked up in
	''' attributeNames by the enum value.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		'Add the ability to specify the attribute order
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
	''' Values index attributeNames, so a new member needs an entry at the same position or
	''' OrderAttribute construction fails.
	''' </summary>
	Public Enum Attribute As Integer
		WarrantyID
		WarrantyDescription
	End Enum

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary>
	''' Column text in Attribute order, using the TM1 alias that every query here gives the view.
	''' </summary>
	Private Shared attributeNames() As String = { _
	"TM1.[WarrantyID]", _
	"TM1.[WarrantyDescription]" _
	}
#End Region
#Region " Initialize "

	''' <summary>
	''' Resets every per-call field so values from an earlier fill cannot carry into the next one,
	''' then settles which transaction the connection will join.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		AV8strWarr = ""
		scmdbuf = ""
		m_WhereString = ""
		lV8strWarr = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__WarrantyIDIsNull = False
		m_WarrantyID = 0
		m__WarrantyDescriptionIsNull = False
		m_WarrantyDescription = ""


		' An explicitly set Transaction wins while it lasts. Otherwise the one stored in the named
		' thread slot is used.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			'extract from current thread context 
			Transaction = Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If
	End Sub

#End Region
#Region " ReadWriteConnection Declaration "
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection


#End Region
	Private cmqWarrantySelect1 As Deklarit.Data.ReadWriteCommand
	Private qWarrantySelect1 As System.Data.IDataReader
	Private cmqWarrantySelect2 As Deklarit.Data.ReadWriteCommand
	Private qWarrantySelect2 As System.Data.IDataReader


End Class
