' Reads rows of the xCompanies table whose CompanyCode and CompanyName equal two given strings
' into the typed sCompaniesDataSet, either all at once or one page at a time. The Fill and
' FillPage overloads store the arguments and build ORDER BY strings from Order. They then open a
' connection through the DataStore and hand off to executePrivate, which builds the SELECT, runs
' it and adds one row per record. Paged reads past the first page call GetInternalRecordCount
' first. Per-call state lives in instance fields that Initialize resets at the start of each call,
' and Cleanup replaces the DataStore afterwards; Update is not supported.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlDbType
Imports System.Resources
Imports System.Reflection
Imports System.Collections
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data


Public Class sCompaniesDataAdapter
	Implements System.Data.IDataAdapter
	Implements IsCompaniesDataAdapter

	Private sCompaniesSet As sCompaniesDataSet
	''' <summary>
	''' Passed to GetReadWriteConnection; Initialize may replace it with the thread's stored
	''' transaction when it is unset or its Connection is Nothing.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
		End Set
	End Property

	#Region "Design Time Properties Definition"

	#Region "Filter Property"
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	Public Property Filter() As String Implements IsCompaniesDataAdapter.Filter
		Get
	  		Return Me.filterCondition
		End Get
		Set(ByVal Value As String)
      		Me.filterCondition = Value
			' Setting Filter recomputes filterString at once, and the raw condition is kept only
			' for the getter. filterString is spliced into every WHERE built here, right after
			' WHERE and before the code and name tests.
			Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)		
		End Set
	End Property

	#End Region

	#Region "Order Property"

	Private orderString As String
	Private reverseOrderString As String
	''' <summary>
	''' GetOrderString reads Count on this list and casts each item to OrderAttribute, so it must
	''' not be Nothing and must hold only OrderAttribute items when a fill runs.
	''' </summary>
	Private orderArray As ArrayList

	Public Property Order() As ArrayList
		Get 
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

	''' <summary>
	''' One ORDER BY entry: the enum value, its direction, and the SQL column text looked up from
	''' attributeNames by the enum's integer value.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub

		''' <summary>
		''' Entries made this way sort ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
	End Class


	''' <summary>
	''' AscendingOrder = True keeps each entry's own direction, and False flips each one, which
	''' gives the reverse order. With one ascending CompanyID entry, True gives " ORDER BY
	''' TM1.[CompanyID]" and False gives the same text ending in DESC. An empty list gives an empty
	''' string, so no ORDER BY is added.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim attribute As OrderAttribute
		Dim str As String = ""
		Dim sep As String = ""
		If ListOrder.Count > 0 Then 
			sep = " ORDER BY "
		End If	
		For Each attribute In ListOrder
			If attribute.OrderAttributeAscending = AscendingOrder Then 
				str = str & sep & " " & attribute.OrderAttributeString
			Else
				str = str & sep & " " & attribute.OrderAttributeString & " DESC"
			End If
			' Entries after the first are joined by commas.
			sep = ", "
		Next
		Return str
	End Function


	#End Region

	#Region "Attributes Definitions"
	Enum Attribute
		CompanyID
	End Enum

	''' <summary>
	''' Indexed by the Attribute value, so its entries must stay in the enum's order.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[CompanyID]" _
	}

	#End Region

	#End Region

	#Region "IDataAdapter Interface Members"

	''' <summary>
	''' The getter returns Passthrough and the setter discards its value.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)

		End Set
	End Property

	''' <summary>
	''' Fixed at Ignore; assignments have no effect.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)

		End Set
	End Property

	''' <summary>
	''' A new empty collection is made on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property [TableMappings]() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim c As System.Data.Common.DataTableMappingCollection
			c = New System.Data.Common.DataTableMappingCollection
			Return c
		End Get
	End Property

	''' <summary>
	''' Reads no schema from the database: it returns the tables the dataset already holds, in their
	''' order, and ignores schemaType.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim ta(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(ta, 0)
		Return ta
	End Function

	''' <summary>
	''' The adapter is read-only; any call throws.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException
	End Function

	#Region "FillData"

	''' <summary>
	''' Built once, then keeps the last code and name given to a typed Fill, FillPage or
	''' GetRecordCount so the overloads without them can reuse them.
	''' </summary>
	Dim fillDataParameters As System.Data.Common.DbParameter()

	''' <summary>
	''' The two parameters are made through the SqlClient provider factory as ANSI strings, code
	''' first and name second. The queries bind their own parameters; values stored here are read
	''' back only by the shorter overloads.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim fact As System.Data.Common.DbProviderFactory
			fact = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
		    Dim strCodeParam As System.Data.Common.DbParameter
			strCodeParam = fact.CreateParameter
			strCodeParam.ParameterName = "strCode"
			strCodeParam.DbType = System.Data.DbType.AnsiString
			Dim strNameParam As System.Data.Common.DbParameter
			strNameParam = fact.CreateParameter
			strNameParam.ParameterName = "strName"
			strNameParam.DbType = System.Data.DbType.AnsiString
		
			fillDataParameters = New System.Data.Common.DbParameter() {strCodeParam, strNameParam}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' The parameter array is created on first use. Each call stores the given values, replacing
	''' any stored before.
	''' </summary>
	Private Sub SetFillParameters(ByVal strCode As String , ByVal strName As String )
		If fillDataParameters Is Nothing Then
			Me.GetFillParameters
		End If
		' Index 0 is the code and 1 the name, matching the order built in GetFillParameters.
		fillDataParameters(0).Value = strCode 
		fillDataParameters(1).Value = strName 
	End Sub

	Public Overridable Function Fill(ByVal dataSet As sCompaniesDataSet _
		, ByVal strCode As String _
		, ByVal strName As String _
		) As Integer Implements IsCompaniesDataAdapter.Fill
		' Initialize blanks AV8strCode and AV9strName, so they are assigned after it.
		Me.Initialize
		Me.sCompaniesSet = dataSet

		Me.SetFillParameters(strCode , strName )
		Me.AV8strCode = strCode
		Me.AV9strName = strName
		' Order strings are rebuilt on each fill, so changes made to Order after construction take
		' effect here.
		Me.orderString = Me.GetOrderString(orderArray, True)
		Me.reverseOrderString = Me.GetOrderString(orderArray, False)
		' Counting rows before and after gives the rows this call added, even if the set already
		' held rows.
		Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
		
		Try
			connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
			' A maxRows of -1 takes the unpaged branch in executePrivate, and its read loop never
			' counts up to -1, so all matching rows are read.
			executePrivate(0, -1)
		Finally
			' Runs even if the query throws, so the store is replaced on failure as well.
			Me.Cleanup()
		End Try
		Return dataSet.xCompanies.Rows.Count - rowsBefore
	End Function

	Public Overridable Function FillPage(ByVal dataSet As sCompaniesDataSet _
		, ByVal strCode As String _
		, ByVal strName As String _
		, ByVal startRow As Integer _
		, ByVal maxRows As Integer _
		) As Integer Implements IsCompaniesDataAdapter.FillPage
		Me.Initialize
		Me.sCompaniesSet = dataSet

		Me.SetFillParameters(strCode , strName )
		Me.AV8strCode = strCode
		Me.AV9strName = strName
		Me.orderString = Me.GetOrderString(orderArray, True)
		Me.reverseOrderString = Me.GetOrderString(orderArray, False)
		
		Try
			connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
			executePrivate(startRow, maxRows)
		Finally
			Me.Cleanup()
		End Try
		' Returns 0 whatever was read; the rows added must be counted in the set itself.
		Return 0
	End Function

	#End Region

	Public Overridable Function GetRecordCount(ByVal strCode As String _
		, ByVal strName As String _
		) As Integer Implements IsCompaniesDataAdapter.GetRecordCount
		Try
			Initialize()
			Me.SetFillParameters(strCode , strName )
			' The parameters are only stored for the shorter overloads; the count binds the
			' arguments directly.
			Return GetInternalRecordCount(strCode , strName )
		Finally
			Me.Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount(ByVal strCode As String _
		, ByVal strName As String _
		) As Integer
		' Also called from executePrivate while a later page is built, with the values held in
		' AV8strCode and AV9strName.
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		' The count applies Filter the same way the fills do.
		Dim tmp As String = " WHERE " + filterString + "  (TM1.[CompanyCode] = @strCode) AND (TM1.[CompanyName] = @strName)"
			scmdbuf = "SELECT COUNT(*) FROM [xCompanies] TM1" & tmp & "  "
		cmxCompaniesSelect1 = connDefault.GetCommand(scmdbuf, False)

		' Parameters are added only to a command that has none; values are then set by position, 0
		' for code and 1 for name.
		If cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
			cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
		End If
		cmxCompaniesSelect1.SetParameter(0, strCode)
		cmxCompaniesSelect1.SetParameter(1, strName)
		cmxCompaniesSelect1.ErrorMask = cmxCompaniesSelect1.ErrorMask Or ErrorMask.NoRecordFound
		xCompaniesSelect1 = cmxCompaniesSelect1.FetchData()
		' A NULL count is read as 0.
		If xCompaniesSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = xCompaniesSelect1.GetInt32(0)
		End If
		xCompaniesSelect1.Close()
		Return m_RecordCount

	End Function

	''' <summary>
	''' An untyped dataset is filled through a temporary typed set, which is then merged into the
	''' caller's set. Like every Fill here, this returns the number of rows added.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IsCompaniesDataAdapter.Fill
		Me.sCompaniesSet = TryCast(dataSet, sCompaniesDataSet)
		If Me.sCompaniesSet IsNot Nothing Then
	 		' Goes through the overload without code and name, so an earlier typed call must have
	 		' stored them, or ArgumentException is thrown.
	 		Return Me.Fill(Me.sCompaniesSet)
		Else
			Me.sCompaniesSet = New sCompaniesDataSet
			Dim rowsAdded As Integer = Me.Fill(Me.sCompaniesSet)
			' Merge copies the rows into the caller's set; the temporary set stays in
			' sCompaniesSet.
			dataSet.Merge(Me.sCompaniesSet)
			Return rowsAdded
		End If
	End Function

	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsCompaniesDataAdapter.FillPage
		Me.sCompaniesSet = TryCast(dataSet, sCompaniesDataSet)
		If Me.sCompaniesSet IsNot Nothing Then
	 		Return Me.FillPage(Me.sCompaniesSet, startRow, maxRows)
		Else
			Me.sCompaniesSet = New sCompaniesDataSet
			Me.FillPage(Me.sCompaniesSet, startRow, maxRows)
			dataSet.Merge(Me.sCompaniesSet)
			Return 0
		End If
	End Function

    ''' <summary>
    ''' Reuses the code and name stored by the most recent typed call; with nothing stored it throws
    ''' ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As sCompaniesDataSet) As Integer Implements IsCompaniesDataAdapter.Fill
		If fillDataParameters IsNot Nothing Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString())
		Else 
			Throw New ArgumentException
		End If
		Return 0
	End Function

    Public Overridable Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsCompaniesDataAdapter.FillPage
		If fillDataParameters IsNot Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), startRow, maxRows)
		Else 
			Throw New ArgumentException
		End If
		Return 0
	End Function

	''' <summary>
	''' Builds the SELECT for the requested range, runs it with AV8strCode and AV9strName, and adds
	''' each record to sCompaniesSet.xCompanies. A negative maxRows means no paging, and startRow
	''' counts from 0.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE " + filterString + "  (TM1.[CompanyCode] = @strCode) AND (TM1.[CompanyName] = @strName)"

		Dim rows As Integer


		If maxRows >= 0 Then 
			' Pages need a fixed order, so without an Order they are taken in CompanyID order.
			Dim pageOrderString As String = Me.orderString
			If pageOrderString = "" Then
				pageOrderString = " ORDER BY TM1.[CompanyID]"
			End If
		
			' The first page needs only TOP; later pages use the nested form below.
			If startRow = 0 Then 
				scmdbuf = "SELECT TOP " & maxRows.ToString &"  TM1.[CompanyID], TM1.[CompanyName], TM1.[CompanyCode] FROM [xCompanies] TM1" & m_WhereString & "" & pageOrderString & ""

			Else 


				' m_WhereString always starts with " WHERE ", so it never matches the empty string
				' and the NOT IN test is joined with AND.
				If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then 
					sWhereSep = " WHERE "
				Else 
					sWhereSep = " AND "
				End If
				
				Dim h As Integer = GetInternalRecordCount(AV8strCode , AV9strName )

				' Rows left on this page: maxRows if a full page remains, else what remains, else
				' 0. With 25 matches, startRow 20 and maxRows 10, 25 is below 30 but at least 20,
				' so 5; with 15 matches it is 0.
				m_TopRowCount = IIf(h >= startRow + maxRows, maxRows, IIf(h >= startRow, h - startRow, 0))

				If m_TopRowCount = 0 Then 
					' No rows lie at or past startRow, so no query runs; the caller's Finally
					' still calls Cleanup.
					Exit Sub
				End If

				' This pages without row numbers. The innermost query takes the first startRow IDs
				' in order, the middle one takes the next maxRows IDs outside them, and the outer
				' one reads those rows in the same order. With startRow = 20 and maxRows = 10 this
				' returns rows 21 to 30. Every level needs the same order, or pages overlap or skip
				' rows.
				scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyName], TM1.[CompanyCode] FROM " _
				 & "[xCompanies] TM1 WHERE TM1.[CompanyID] IN " _
				 & "( SELECT TOP " & maxRows.ToString & " TM1.[CompanyID]  FROM [xCompanies] TM1" & m_WhereString & "" & sWhereSep _
				 & "TM1.[CompanyID] NOT IN " _
				 & "( SELECT TOP " & startRow.ToString & " TM1.[CompanyID]  FROM [xCompanies] TM1" & m_WhereString & "" & pageOrderString & ")" & pageOrderString & ")" & pageOrderString & ""
			End If
		
		Else 
		
			' Unpaged reads get an ORDER BY only if Order has entries.
			scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyName], TM1.[CompanyCode] FROM [xCompanies] TM1" & m_WhereString & "" & Me.orderString & " "

	
		End If

		cmxCompaniesSelect2 = connDefault.GetCommand(scmdbuf, False)

		If cmxCompaniesSelect2.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
			cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
		End If
		cmxCompaniesSelect2.SetParameter(0, AV8strCode)
		cmxCompaniesSelect2.SetParameter(1, AV9strName)
		cmxCompaniesSelect2.ErrorMask = cmxCompaniesSelect2.ErrorMask Or ErrorMask.NoRecordFound
		xCompaniesSelect2 = cmxCompaniesSelect2.FetchData()


        rows = 0
		' Stops after maxRows rows or at the last record; with maxRows -1 only the last record
		' stops it.
		While (cmxCompaniesSelect2.HasMoreRows AndAlso rows <> maxRows)
			' Each getter sets the matching IsNull flag, which chooses between DBNull and the
			' value below.
			m_CompanyID = dsDefault.Db.GetInt64(xCompaniesSelect2, 0, m__CompanyIDIsNull)
			m_CompanyName = dsDefault.Db.GetString(xCompaniesSelect2, 1, m__CompanyNameIsNull)
			m_CompanyCode = dsDefault.Db.GetString(xCompaniesSelect2, 2, m__CompanyCodeIsNull)

			rowxCompanies = sCompaniesSet.xCompanies.NewxCompaniesRow
			rowxCompanies("CompanyID") = IIf(m__CompanyIDIsNull, Convert.DBNull, m_CompanyID)
			Me.AddRowXcompanies()
			rows = rows + 1
			cmxCompaniesSelect2.HasMoreRows = xCompaniesSelect2.Read()
		End While

		xCompaniesSelect2.Close()

		' Replaces the store once reading ends; Fill and FillPage also call Cleanup in their
		' Finally blocks.
		Me.Cleanup()
	End Sub

	Protected Sub Cleanup()
		'Clean up code 
		dsDefault.Dispose()
		' The next call gets a fresh store rather than the disposed one.
		dsDefault = new DataStore(new SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub 

	''' <summary>
	''' AcceptChanges marks each added row Unchanged, so rows read from the table do not show as
	''' pending inserts.
	''' </summary>
	Private Sub AddRowXcompanies()
	  sCompaniesSet.xCompanies.AddxCompaniesRow(rowxCompanies)
	  rowxCompanies.AcceptChanges()
	End Sub

	'Source Variables
	''Parameters
	Dim AV8strCode As String
	''' <summary>
	''' Code and name read by executePrivate; the fills assign them after Initialize has blanked
	''' them.
	''' </summary>
	Dim AV9strName As String

	'Private Structure definitions
	Dim scmdbuf As String
	Dim m_WhereString As String
	Dim m_RecordCount As Integer
	Dim sWhereSep As String
	''' <summary>
	''' Only decides the early exit in executePrivate; the paged SQL itself uses maxRows.
	''' </summary>
	Dim m_TopRowCount As Integer
	Dim rowxCompanies As sCompaniesDataSet.xCompaniesRow

	'Variables
	Dim m__CompanyIDIsNull As Boolean
	Dim m_CompanyID As Long

	Dim m__CompanyNameIsNull As Boolean
	Dim m_CompanyName As String

	Dim m__CompanyCodeIsNull As Boolean
	Dim m_CompanyCode As String


	''' <summary>
	''' Created in New and replaced by every Cleanup.
	''' </summary>
	Dim dsDefault As DataStore
	Dim resourceManager As System.Resources.ResourceManager 
	Dim resourceManagerTables As System.Resources.ResourceManager 


	Dim connDefault As ReadWriteConnection
	Dim cmxCompaniesSelect1 As ReadWriteCommand
	Dim xCompaniesSelect1 As IDataReader
	Dim cmxCompaniesSelect2 As ReadWriteCommand
	Dim xCompaniesSelect2 As IDataReader


	''' <summary>
	''' Runs at the start of each fill and count and resets the per-call fields.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
		'Initialization 
		Me.AV8strCode = ""
		Me.AV9strName = ""
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__CompanyIDIsNull = false
		m_CompanyID = 0
		m__CompanyNameIsNull = false
		m_CompanyName = ""
		m__CompanyCodeIsNull = false
		m_CompanyCode = ""
  
		' A live, explicitly set Transaction takes precedence. Otherwise (none set, or the held one
		' has ended) the one stored in the thread's named data slot, if any, is used.
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If 
	End Sub

	#End Region

	Public Sub New()
		dsDefault = new DataStore(new SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		Me.Init_order_Xcompanies
		' Order starts as an empty list, so both strings start empty until entries are added.
		Me.orderString = Me.GetOrderString(orderArray, True)
		Me.reverseOrderString = Me.GetOrderString(orderArray, False)
	End Sub
	Private Sub Init_order_Xcompanies()
		Me.Order = New ArrayList
	End Sub

	''' <summary>
	''' Same lookup OrderAttribute uses: the enum's integer value indexes attributeNames.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function
End Class
