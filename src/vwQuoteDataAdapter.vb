Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports DeKlarit.Data
Imports DeKlarit.Utils


''' <summary>
''' Loads active quotes, each joined to its stage, referral, payment, trading name, customer contact
''' and customer company, into the qQuote table of a vwQuoteDataSet, filtered by seven search
''' values. Each typed Fill and FillPage runs in this order: Initialize resets the per-call fields,
''' the search values are stored in the cached parameter array and in the AV fields, the order
''' strings are rebuilt, a connection is opened, and executePrivate builds and runs the SELECT. For
''' each row read, executePrivate copies the columns into the m_ fields, sums the quote's items
''' through GetQuoteTotalValue, and adds an accepted row to the set. GetRecordCount runs the same
''' joins and filters as a COUNT(*). All of this per-call state sits in instance fields, so one
''' instance cannot run two fills at the same time, and Update always throws.
''' </summary>
Public Class vwQuoteDataAdapter
	Implements IDataAdapter, IvwQuoteDataAdapter
	
	' Typed access to attributes in the main table
	Enum Attribute
		''' <summary>
		''' Each member's integer value is used as an index into the shared attributeNames array, so
		''' the order of members must match that array entry for entry. For example, QuoteID (0)
		''' maps to "TM1.[QuoteID]", qQuoteCustomerCompanyCompanyName (6) maps to
		''' "T7.[CompanyName]", and TradingNameDescription (26) maps to
		''' "T5.[TradingNameDescription]". Adding, removing or reordering a member without doing the
		''' same in the array points ORDER BY at the wrong column.
		''' </summary>
		QuoteID
		QuoteNo
		QuoteDateTime
		QuoteEstConversionDate
		QuoteEstSuccessRate
		QuoteActConversionDate
		qQuoteCustomerCompanyCompanyName
		qCustomerContactContactFirstName
		qCustomerContactContactLastName
		QuoteDescription
		StageDescription
		QuoteMessage
		QuoteColourLetterHead
		QuotePrintTermsConditions
		QuoteIsVerbal
		QuoteGST
		QuoteFreight
		QuoteProfIndemnity
		QuoteCurrencyVariation
		PaymentDescription
		ReferralDescription
		QuoteLostTo
		qQuoteCustomerCompanyCompanyID
		qCustomerContactContactID
		qEmployeeContactContactID
		QuoteIsActive
		TradingNameDescription

	End Enum
	
	' Names of attributes. Used to make sql statements independent of attribute names defined in the db.
	' ie : Changing an attribute name in the db should not require a code change.
	Shared attributeNames() As String = {"TM1.[QuoteID]", _
                                            "TM1.[QuoteNo]", _
                                            "TM1.[QuoteDateTime]", _
                                            "TM1.[QuoteEstConversionDate]", _
                                            "TM1.[QuoteEstSuccessRate]", _
                                            "TM1.[QuoteActConversionDate]", _
                                            "T7.[CompanyName]", _
                                            "T6.[ContactFirstName]", _
                                            "T6.[ContactLastName]", _
                                            "TM1.[QuoteDescription]", _
                                            "T2.[StageDescription]", _
                                            "TM1.[QuoteMessage]", _
                                            "TM1.[QuoteColourLetterHead]", _
                                            "TM1.[QuotePrintTermsConditions]", _
                                            "TM1.[QuoteIsVerbal]", _
                                            "TM1.[QuoteGST]", _
                                            "TM1.[QuoteFreight]", _
                                            "TM1.[QuoteProfIndemnity]", _
                                            "TM1.[QuoteCurrencyVariation]", _
                                            "T4.[PaymentDescription]", _
                                            "T3.[ReferralDescription]", _
                                            "TM1.[QuoteLostTo]", _
                                            "TM1.[qQuoteCustomerCompanyCompanyID]", _
                                            "TM1.[qCustomerContactContactID]", _
                                            "TM1.[qEmployeeContactContactID]", _
                                            "TM1.[QuoteIsActive]", _
                                            "T5.[TradingNameDescription]"}
       
       
	''' <summary>
	''' One ORDER BY term. It holds the attribute, its direction, and the column expression that
	''' GetOrderString places into SQL.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		''' <summary>
		''' The column text is looked up once, here, by the enum's integer value. A value outside
		''' 0–26 raises IndexOutOfRangeException at construction, not later when the query is built.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			OrderAttributeString = vwQuoteDataAdapter.attributeNames(Me.OrderAttributeName)
		End Sub
		
		''' <summary>
		''' Same as the two-argument constructor, with the direction fixed to ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			OrderAttributeAscending = True
			OrderAttributeString = vwQuoteDataAdapter.attributeNames(Me.OrderAttributeName)
		End Sub
	End Class
	
	''' <summary>
	''' Sets up the default order of QuoteID descending and precomputes both order strings. Fill and
	''' FillPage rebuild these strings on every call, so the values computed here matter only until
	''' the first fill. Trace for the default order: the forward string is " ORDER BY  TM1.[QuoteID]
	''' DESC" and the reverse string is " ORDER BY  TM1.[QuoteID]".
	''' </summary>
	Public Sub New()
		Init_order_Qquote()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	
	#Region " Helper Methods"
	
       ''' <summary>
       ''' Builds an ORDER BY clause, or an empty string when the list is empty. A term gets no
       ''' suffix when its ascending flag equals AscendingOrder, and gets " DESC" when they differ,
       ''' so passing False flips every direction. Example: QuoteNo ascending and QuoteID
       ''' descending, with True, give " ORDER BY  TM1.[QuoteNo],  TM1.[QuoteID] DESC". The same
       ''' list with False gives " ORDER BY  TM1.[QuoteNo] DESC,  TM1.[QuoteID]".
       ''' </summary>
       Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
           Dim iter As OrderAttribute
           Dim sWhere As String = ""
           Dim sPrefix As String = ""
           If ListOrder.Count > 0 Then
               sPrefix = " ORDER BY "
           End If
           ' Each list item is converted to OrderAttribute, so any other object in the ArrayList
           ' raises InvalidCastException here.
           For Each iter In ListOrder
               If (iter.OrderAttributeAscending = AscendingOrder) Then
                   sWhere = (sWhere & sPrefix & " " & iter.OrderAttributeString & "")
               Else
                   sWhere = (sWhere & sPrefix & " " & iter.OrderAttributeString & " DESC")
               End If
               ' Only the first term gets the ORDER BY prefix; every later term is joined with a
               ' comma.
               sPrefix = ", "
           Next
           Return sWhere
       End Function
	#End Region
	
	''' <summary>
	''' Target set for the rows that executePrivate reads. Every Fill and FillPage assigns it before
	''' the query runs, and AddRowQquote writes into its qQuote table.
	''' </summary>
	Private vwQuoteSet As vwQuoteDataSet
       
	
	' ----------------------------------------------------------------------
	' Data Adapter properties  
	' ----------------------------------------------------------------------
	
	Public Property Filter() As String Implements IvwQuoteDataAdapter.Filter
		Get
			' Returns the condition exactly as it was set, not the prepared form used in SQL.
			Return filterCondition
		End Get
		Set
               ' The prepared string from QueryHelper.AddFilterString is inserted verbatim between
               ' " WHERE " and the first fixed condition in both query builders. Until Filter is
               ' set, filterString is Nothing, which VB string concatenation treats as an empty
               ' string.
               filterCondition = Value
               filterString = DeKlarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	
	' ----------------------------------------------------------------------
	' Data Adapter implementation of IDataAdapter	
	' ----------------------------------------------------------------------
	
	Private daCurrentTransaction As IDbTransaction
       ''' <summary>
       ''' Passed to GetReadWriteConnection on every query. When this is Nothing, or its Connection
       ''' is Nothing, Initialize replaces it with the transaction stored in the thread's named data
       ''' slot.
       ''' </summary>
       Public Property Transaction() As IDbTransaction
           Get
               Return daCurrentTransaction
           End Get
           Set(ByVal Value As IDbTransaction)
               daCurrentTransaction = Value
           End Set
       End Property
	
	Private orderArray As ArrayList
       ''' <summary>
       ''' The ORDER BY terms for the next query. Fill and FillPage rebuild the order strings from
       ''' this list at the start of each call, so changes apply to the next fill. Setting it to
       ''' Nothing makes GetOrderString throw when it reads Count.
       ''' </summary>
       Public Property Order() As ArrayList
           Get
               Return orderArray
           End Get
           Set(ByVal Value As ArrayList)
               orderArray = Value
           End Set
       End Property
	
	''' <summary>
	''' Always reports Passthrough. The setter discards the value it is given.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
           Get
               Return System.Data.MissingMappingAction.Passthrough
           End Get
           Set(ByVal Value As MissingMappingAction)
           End Set
       End Property
	
	''' <summary>
	''' Always reports Ignore. The setter discards the value it is given.
	''' </summary>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
           Get
               Return System.Data.MissingSchemaAction.Ignore
           End Get
           Set(ByVal Value As MissingSchemaAction)
           End Set
       End Property
	
	''' <summary>
	''' Returns a new, empty collection on every read, so mappings added through it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
           Get
               Dim co As System.Data.Common.DataTableMappingCollection = New DataTableMappingCollection()
               Return co
           End Get
       End Property

       ''' <summary>
       ''' Does not query the database and ignores schemaType. It returns the tables the dataset
       ''' already holds, copied into a new array. An empty dataset gives a zero-length array,
       ''' because ReDim with -1 makes an empty array.
       ''' </summary>
       Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
           Dim cloneDataTable() As DataTable
           ReDim cloneDataTable(dataSet.Tables.Count - 1)
           dataSet.Tables.CopyTo(cloneDataTable, 0)
           Return cloneDataTable
       End Function
	
	''' <summary>
	''' This adapter only reads; any attempt to push changes back throws InvalidOperationException.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
           Throw New InvalidOperationException()
       End Function
	
	''' <summary>
	''' Builds the seven fill parameters once, with the SqlClient provider factory, then returns the
	''' same cached array on later calls. Their positions are fixed: 0 quote number, 1 customer
	''' company, 2 first name, 3 last name, 4 stage, 5 from-date, 6 to-date. SetFillParameters and
	''' the overloads that take no search values index into the array by these positions.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
           If (fillDataParameters Is Nothing) Then
               Dim dbpf As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
               Dim dbpm_strQuoteNo As DbParameter = dbpf.CreateParameter()
               dbpm_strQuoteNo.ParameterName = "strQuoteNo"
               dbpm_strQuoteNo.DbType = DbType.AnsiString

               Dim dbpm_strCustomer As DbParameter = dbpf.CreateParameter()
               dbpm_strCustomer.ParameterName = "strCustomer"
               dbpm_strCustomer.DbType = DbType.AnsiString

               Dim dbpm_strCustomerFirstName As DbParameter = dbpf.CreateParameter()
               dbpm_strCustomerFirstName.ParameterName = "strCustomerFirstName"
               dbpm_strCustomerFirstName.DbType = DbType.AnsiString

               Dim dbpm_strCustomerLastName As DbParameter = dbpf.CreateParameter()
               dbpm_strCustomerLastName.ParameterName = "strCustomerLastName"
               dbpm_strCustomerLastName.DbType = DbType.AnsiString

               Dim dbpm_strStage As DbParameter = dbpf.CreateParameter()
               dbpm_strStage.ParameterName = "strStage"
               dbpm_strStage.DbType = DbType.AnsiString

               Dim dbpm_dtFrom As DbParameter = dbpf.CreateParameter()
               dbpm_dtFrom.ParameterName = "dtFrom"
               dbpm_dtFrom.DbType = DbType.DateTime

               Dim dbpm_dtTo As DbParameter = dbpf.CreateParameter()
               dbpm_dtTo.ParameterName = "dtTo"
               dbpm_dtTo.DbType = DbType.DateTime

               ' The order of this initializer defines the positions described above. Reordering
               ' it would swap search values between fields.
               fillDataParameters = New DbParameter() {dbpm_strQuoteNo, dbpm_strCustomer, dbpm_strCustomerFirstName, dbpm_strCustomerLastName, dbpm_strStage, dbpm_dtFrom, dbpm_dtTo}
           End If
           Return fillDataParameters
       End Function
	
	''' <summary>
	''' Ensures the cached array exists, then stores the raw arguments in it, unpadded and without
	''' resetting milliseconds. The overloads that take no search values later read these exact
	''' values back.
	''' </summary>
	Private Sub SetFillParameters(ByVal strQuoteNo As String, ByVal strCustomer As String, ByVal strCustomerFirstName As String, ByVal strCustomerLastName As String, ByVal strStage As String, ByVal dtFrom As DateTime, ByVal dtTo As DateTime)
		If (fillDataParameters Is Nothing) Then
			GetFillParameters()
		End If
               fillDataParameters(0).Value = strQuoteNo
               fillDataParameters(1).Value = strCustomer
               fillDataParameters(2).Value = strCustomerFirstName
               fillDataParameters(3).Value = strCustomerLastName
               fillDataParameters(4).Value = strStage
               fillDataParameters(5).Value = dtFrom
               fillDataParameters(6).Value = dtTo
       End Sub
	' Fill
	
	Public Overridable Overloads Function Fill(ByVal dataSet As vwQuoteDataSet, ByVal strQuoteNo As String, ByVal strCustomer As String, ByVal strCustomerFirstName As String, ByVal strCustomerLastName As String, ByVal strStage As String, ByVal dtFrom As DateTime, ByVal dtTo As DateTime) As Integer Implements IvwQuoteDataAdapter.Fill
		' Initialize must run first because it clears the AV fields and the loop fields. Calling
		' it after storing the search values would wipe them.
		Initialize()
           vwQuoteSet = dataSet
		SetFillParameters(strQuoteNo, strCustomer, strCustomerFirstName, strCustomerLastName, strStage, dtFrom, dtTo)
           AV8strQuot = strQuoteNo
           AV9strCust = strCustomer
           AV10strCus = strCustomerFirstName
           AV11strCus = strCustomerLastName
           AV12strSta = strStage
           ' The date bounds kept for executePrivate are passed through
           ' DateTimeUtil.ResetMilliseconds. The parameter array keeps the dates as they were
           ' given.
           AV13dtFrom = DeKlarit.Utils.DateTimeUtil.ResetMilliseconds(dtFrom)
           AV14dtTo = DeKlarit.Utils.DateTimeUtil.ResetMilliseconds(dtTo)
		' Rebuilt here so that any change made to Order since construction applies to this query.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		' The return value is the growth of the table, so rows it already held are not counted.
		' Example: 10 rows before and 25 after returns 15.
		Dim rowsBefore As Integer = dataSet.qQuote.Rows.Count
		Try 
			' executePrivate and GetQuoteTotalValue both create their commands from connDefault,
			' so it has to be set before they run.
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' A maxRows of -1 selects the unpaged SELECT. The read loop's counter never reaches
			' -1, so every matching row is loaded.
			executePrivate(0, -1)
		Finally 
			' Disposes the data store even when the query throws.
			Cleanup()
		End Try
		
		Return dataSet.qQuote.Rows.Count - rowsBefore
	End Function
	' Fill
	
	' FillPage
	
	Public Overridable Overloads Function FillPage(ByVal dataSet As vwQuoteDataSet, ByVal strQuoteNo As String, ByVal strCustomer As String, ByVal strCustomerFirstName As String, ByVal strCustomerLastName As String, ByVal strStage As String, ByVal dtFrom As DateTime, ByVal dtTo As DateTime, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteDataAdapter.FillPage
		' Same setup sequence as the typed Fill: reset the per-call fields, store the search
		' values, rebuild the order strings.
		Initialize()
           vwQuoteSet = dataSet
		SetFillParameters(strQuoteNo, strCustomer, strCustomerFirstName, strCustomerLastName, strStage, dtFrom, dtTo)
           AV8strQuot = strQuoteNo
           AV9strCust = strCustomer
           AV10strCus = strCustomerFirstName
           AV11strCus = strCustomerLastName
           AV12strSta = strStage
           AV13dtFrom = DeKlarit.Utils.DateTimeUtil.ResetMilliseconds(dtFrom)
           AV14dtTo = DeKlarit.Utils.DateTimeUtil.ResetMilliseconds(dtTo)
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		Try 
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' startRow counts from 0 and maxRows is the page size. executePrivate turns these into
			' either a TOP query or a ROW_NUMBER window.
			executePrivate(startRow, maxRows)
		Finally 
			Cleanup()
		End Try
		
		' Reports 0 whatever was loaded. The total number of matching rows comes from
		' GetRecordCount.
		Return 0
	End Function
	' FillPage
	
	' GetRecordCount
	Public Overridable Overloads Function GetRecordCount(ByVal strQuoteNo As String, ByVal strCustomer As String, ByVal strCustomerFirstName As String, ByVal strCustomerLastName As String, ByVal strStage As String, ByVal dtFrom As DateTime, ByVal dtTo As DateTime) As Integer Implements IvwQuoteDataAdapter.GetRecordCount
		' Resets the per-call state and stores the search values so that the overloads without
		' search values can reuse them. The data store is disposed in the Finally even when the
		' count fails.
		Try
			Initialize()
			SetFillParameters(strQuoteNo, strCustomer, strCustomerFirstName, strCustomerLastName, strStage, dtFrom, dtTo)
			' Passes the raw arguments directly, not the AV fields. Those fields stay empty after
			' Initialize.
			Return GetInternalRecordCount(strQuoteNo, strCustomer, strCustomerFirstName, strCustomerLastName, strStage, dtFrom, dtTo)
		Finally
			Cleanup()
		End Try
	End Function
	' GetRecordCount
	
	' Used by GetRecordCount
	Private Function GetInternalRecordCount(ByVal strQuoteNo As String, ByVal strCustomer As String, ByVal strCustomerFirstName As String, ByVal strCustomerLastName As String, ByVal strStage As String, ByVal dtFrom As DateTime, ByVal dtTo As DateTime) As Integer
		' Counts with the same six inner joins and the same WHERE text as executePrivate, so the
		' total matches the rows an unpaged fill would load. Any quote without a matching stage,
		' referral, payment, trading name, contact or company row is left out of both.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           ' Only active quotes are counted, and both date bounds are inclusive. Each text
           ' condition is a contains-match, because the bound value is also wrapped in '%' on both
           ' sides.
           Dim s As String = " WHERE " & filterString & "  (TM1.[QuoteNo] like '%' + @strQuoteNo + '%') AND (T7.[CompanyName] like '%' + @strCustomer + '%') AND (T6.[ContactFirstName] like '%' + @strCustomerFirstName + '%') AND (T6.[ContactLastName] like '%' + @strCustomerLastName + '%') AND (T2.[StageDescription] like '%' + @strStage + '%') AND (TM1.[QuoteIsActive] = 1) AND (TM1.[QuoteDateTime] >= @dtFrom and TM1.[QuoteDateTime] <= @dtTo)"
           scmdbuf = "SELECT COUNT(*) FROM (((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T7 ON T7.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID])" & s & "  "
           cmqQuoteSelect1 = connDefault.GetCommand(scmdbuf, False)
           ' Parameters are added only when the returned command has none yet. A command that
           ' already carries them keeps its set, and only the values below are replaced.
           If (cmqQuoteSelect1.IDbCommand.Parameters.Count = 0) Then
               cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strQuoteNo", DbType.AnsiString, 50))
               cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomer", DbType.AnsiString, 50))
               cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerFirstName", DbType.AnsiString, 50))
               cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerLastName", DbType.AnsiString, 50))
               cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strStage", DbType.AnsiString, 50))
               cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtFrom", DbType.DateTime))
               cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtTo", DbType.DateTime))
           End If
           ' Each search value is right-trimmed and then padded to 50 characters with '%'.
           ' Example: "Q12 " becomes "Q12" followed by 47 '%' characters, which LIKE treats as
           ' wildcards, so the condition still matches any value containing "Q12". An empty search
           ' value matches every non-NULL column value, while a NULL column value fails LIKE and
           ' excludes the row.
           lV8strQuot = StringUtil.PadRight(StringUtil.RTrim(strQuoteNo), 50, "%")
           lV9strCust = StringUtil.PadRight(StringUtil.RTrim(strCustomer), 50, "%")
           lV10strCus = StringUtil.PadRight(StringUtil.RTrim(strCustomerFirstName), 50, "%")
           lV11strCus = StringUtil.PadRight(StringUtil.RTrim(strCustomerLastName), 50, "%")
           lV12strSta = StringUtil.PadRight(StringUtil.RTrim(strStage), 50, "%")
           cmqQuoteSelect1.SetParameter(0, lV8strQuot)
           cmqQuoteSelect1.SetParameter(1, lV9strCust)
           cmqQuoteSelect1.SetParameter(2, lV10strCus)
           cmqQuoteSelect1.SetParameter(3, lV11strCus)
           cmqQuoteSelect1.SetParameter(4, lV12strSta)
           ' The date bounds bound here are the arguments exactly as passed in.
           cmqQuoteSelect1.SetParameterDateTimeObject(5, dtFrom)
           cmqQuoteSelect1.SetParameterDateTimeObject(6, dtTo)
           ' Adds flag 1 to the command's ErrorMask before fetching, as every query in this class
           ' does.
           cmqQuoteSelect1.ErrorMask = (cmqQuoteSelect1.ErrorMask Or CType(1, ErrorMask))
           qQuoteSelect1 = cmqQuoteSelect1.FetchData
           ' A DBNull result is treated as a count of zero. The value is also kept in
           ' m_RecordCount.
           If qQuoteSelect1.IsDBNull(0) Then
               m_RecordCount = 0
           Else
               m_RecordCount = qQuoteSelect1.GetInt32(0)
           End If
		' The reader is closed here. The data store is disposed later by the Finally block in
		' GetRecordCount.
		qQuoteSelect1.Close
		Return m_RecordCount
	End Function
	
	' Fill	
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwQuoteDataAdapter.Fill
		' When the given dataset is already a vwQuoteDataSet, it is filled directly. Otherwise a
		' fresh typed set is filled and then merged in. Both paths reuse the search values stored
		' by an earlier call.
		vwQuoteSet = TryCast(dataSet, vwQuoteDataSet)
		
		If (Not (vwQuoteSet) Is Nothing) Then 
			Return Fill(vwQuoteSet)
		Else 
			vwQuoteSet = New vwQuoteDataSet
			Dim rowsLoaded As Integer = Fill(vwQuoteSet)
			' Merge copies the loaded tables and rows into the caller's dataset. The count
			' returned is the number of rows loaded into the temporary set.
			dataSet.Merge(vwQuoteSet)
			Return rowsLoaded
		End If
	End Function
	' Fill
	
	'	 FillPage
	Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteDataAdapter.FillPage
		' Same dispatch as the untyped Fill, but for a page of rows. Both branches end with the
		' typed FillPage, which returns 0.
		vwQuoteSet = TryCast(dataSet, vwQuoteDataSet)
		
		If (Not (vwQuoteSet) Is Nothing) Then 
			Return FillPage(vwQuoteSet, startRow, maxRows)
		Else 
			vwQuoteSet = New vwQuoteDataSet
			FillPage(vwQuoteSet, startRow, maxRows)
			dataSet.Merge(vwQuoteSet)
			Return 0
		End If
	End Function
	' FillPage
	
	' Fill	
	Public Overridable Overloads Function Fill(ByVal dataSet As vwQuoteDataSet) As Integer Implements IvwQuoteDataAdapter.Fill
           ' The stored values are turned back into arguments with ToString and DateTime.Parse,
           ' which round-trips the dates through current-culture text. A stored date whose Value
           ' is still Nothing makes ToString throw NullReferenceException.
           If Not (fillDataParameters Is Nothing) Then
               Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), fillDataParameters(4).Value.ToString(), DateTime.Parse(fillDataParameters(5).Value.ToString()), DateTime.Parse(fillDataParameters(6).Value.ToString()))
           Else
               ' Raised when no typed fill, count or GetFillParameters call has ever created the
               ' parameter array.
               Throw New ArgumentException()
           End If
		Return 0
	End Function
	' Fill
	
	'	 FillPage
	Public Overridable Overloads Function FillPage(ByVal dataSet As vwQuoteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteDataAdapter.FillPage
           ' Same read-back of the stored search values as the Fill above, then a typed FillPage
           ' call with the requested window.
           If Not (fillDataParameters Is Nothing) Then
               FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), fillDataParameters(3).Value.ToString(), fillDataParameters(4).Value.ToString(), DateTime.Parse(fillDataParameters(5).Value.ToString()), DateTime.Parse(fillDataParameters(6).Value.ToString()), startRow, maxRows)
           Else
               ' Raised when the parameter array has never been created.
               Throw New ArgumentException()
           End If
		Return 0
	End Function
	' FillPage
	
	' ----------------------------------------------------------------------
	' Aditional functionality (leave untagged to preserve during update)
	' ----------------------------------------------------------------------
	' executePrivate is used by FillPage
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
           ' This WHERE text is the same as the one in GetInternalRecordCount. Keep the two in
           ' step, or the count and the loaded rows will disagree.
           m_WhereString = " WHERE " & filterString & "  (TM1.[QuoteNo] like '%' + @strQuoteNo + '%') AND (T7.[CompanyName] like '%' + @strCustomer + '%') AND (T6.[ContactFirstName] like '%' + @strCustomerFirstName + '%') AND (T6.[ContactLastName] like '%' + @strCustomerLastName + '%') AND (T2.[StageDescription] like '%' + @strStage + '%') AND (TM1.[QuoteIsActive] = 1) AND (TM1.[QuoteDateTime] >= @dtFrom and TM1.[QuoteDateTime] <= @dtTo)"
           ' There are three shapes of query. A negative maxRows loads all rows in orderString
           ' order. A startRow of 0 uses TOP maxRows. Any other start numbers the rows and keeps
           ' one window. Example: startRow 20 and maxRows 10 keep DK_PAGENUM BETWEEN 21 AND 30.
           If (maxRows >= 0) Then
               If (startRow = 0) Then
                   ' A maxRows of 0 gives TOP 0, and the read loop also stops at once, because
                   ' iCount starts equal to maxRows.
                   scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T7.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, TM1.[qCustomerContactContactID] AS qCustomerContactContactID, TM1.[qEmployeeContactContactID], TM1.[QuoteIsActive], T5.[TradingNameDescription], TM1.[StageID], TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID]  FROM (((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T7 ON T7.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID])" & m_WhereString & "" & orderString & ""
               Else
                   If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
                       sWhereSep = " WHERE "
                   Else
                       sWhereSep = " AND "
                   End If
                   ' orderString, including its "ORDER BY" words, is placed inside OVER ( ), and
                   ' SQL Server requires ROW_NUMBER to have an ORDER BY there. Paging from a
                   ' non-zero start therefore needs at least one entry in Order. The outer ORDER
                   ' BY DK_PAGENUM returns the page in that same order.
                   scmdbuf = " SELECT * FROM ( SELECT  TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T7.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, TM1.[qCustomerContactContactID] AS qCustomerContactContactID, TM1.[qEmployeeContactContactID], TM1.[QuoteIsActive], T5.[TradingNameDescription], TM1.[StageID], TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM (((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T7 ON T7.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
               End If
           Else
               ' The unpaged query puts orderString after the WHERE text. An empty Order leaves
               ' the row order up to the server.
               scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T7.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T6.[ContactFirstName] AS qCustomerContactContactFirstName, T6.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, TM1.[qCustomerContactContactID] AS qCustomerContactContactID, TM1.[qEmployeeContactContactID], TM1.[QuoteIsActive], T5.[TradingNameDescription], TM1.[StageID], TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID] FROM (((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T7 ON T7.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID])" & m_WhereString & "" & orderString & " "
           End If
           ' The command comes from connDefault, so the caller must have opened the connection
           ' first, as Fill and FillPage do.
           cmqQuoteSelect2 = connDefault.GetCommand(scmdbuf, False)
           If (cmqQuoteSelect2.IDbCommand.Parameters.Count = 0) Then
               cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strQuoteNo", DbType.AnsiString, 50))
               cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomer", DbType.AnsiString, 50))
               cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerFirstName", DbType.AnsiString, 50))
               cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCustomerLastName", DbType.AnsiString, 50))
               cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strStage", DbType.AnsiString, 50))
               cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtFrom", DbType.DateTime))
               cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtTo", DbType.DateTime))
           End If
           ' The values bound here come from the AV fields that Fill or FillPage set after
           ' Initialize, not from the parameter array.
           lV8strQuot = StringUtil.PadRight(StringUtil.RTrim(AV8strQuot), 50, "%")
           lV9strCust = StringUtil.PadRight(StringUtil.RTrim(AV9strCust), 50, "%")
           lV10strCus = StringUtil.PadRight(StringUtil.RTrim(AV10strCus), 50, "%")
           lV11strCus = StringUtil.PadRight(StringUtil.RTrim(AV11strCus), 50, "%")
           lV12strSta = StringUtil.PadRight(StringUtil.RTrim(AV12strSta), 50, "%")
           cmqQuoteSelect2.SetParameter(0, lV8strQuot)
           cmqQuoteSelect2.SetParameter(1, lV9strCust)
           cmqQuoteSelect2.SetParameter(2, lV10strCus)
           cmqQuoteSelect2.SetParameter(3, lV11strCus)
           cmqQuoteSelect2.SetParameter(4, lV12strSta)
           ' Binds the bounds that were passed through ResetMilliseconds.
           cmqQuoteSelect2.SetParameterDateTimeObject(5, AV13dtFrom)
           cmqQuoteSelect2.SetParameterDateTimeObject(6, AV14dtTo)
           cmqQuoteSelect2.ErrorMask = (cmqQuoteSelect2.ErrorMask Or CType(1, ErrorMask))
           ' The loop tests the command's HasMoreRows flag. Each pass refreshes that flag from
           ' Read at its end, so a row is consumed before the reader advances.
           qQuoteSelect2 = cmqQuoteSelect2.FetchData
           Dim iCount As Integer = 0
           ' Stops when the rows run out or iCount reaches maxRows. With -1 the counter never
           ' matches, so only running out of rows ends the loop.
           Do While (cmqQuoteSelect2.HasMoreRows AndAlso (Not (iCount = maxRows)))
               ' The ordinals 0–30 follow the SELECT list column by column. The IsNull field
               ' passed with each read is the one tested below when the row is built. Columns
               ' 27–30 hold the lookup IDs; they are read into fields but are not copied into the
               ' row.
               m_QuoteID = dsDefault.Db.GetInt64(qQuoteSelect2, 0, m__QuoteIDIsNull)
               m_QuoteNo = dsDefault.Db.GetString(qQuoteSelect2, 1, m__QuoteNoIsNull)
               m_QuoteDateTime = dsDefault.Db.GetDateTime(qQuoteSelect2, 2, m__QuoteDateTimeIsNull)
               m_QuoteEstConversionDate = dsDefault.Db.GetDateTime(qQuoteSelect2, 3, m__QuoteEstConversionDateIsNull)
               m_QuoteEstSuccessRate = dsDefault.Db.GetInt16(qQuoteSelect2, 4, m__QuoteEstSuccessRateIsNull)
               m_QuoteActConversionDate = dsDefault.Db.GetDateTime(qQuoteSelect2, 5, m__QuoteActConversionDateIsNull)
               m_qQuoteCustomerCompanyCompanyName = dsDefault.Db.GetString(qQuoteSelect2, 6, m__qQuoteCustomerCompanyCompanyNameIsNull)
               m_qCustomerContactContactFirstName = dsDefault.Db.GetString(qQuoteSelect2, 7, m__qCustomerContactContactFirstNameIsNull)
               m_qCustomerContactContactLastName = dsDefault.Db.GetString(qQuoteSelect2, 8, m__qCustomerContactContactLastNameIsNull)
               m_QuoteDescription = dsDefault.Db.GetString(qQuoteSelect2, 9, m__QuoteDescriptionIsNull)
               m_StageDescription = dsDefault.Db.GetString(qQuoteSelect2, 10, m__StageDescriptionIsNull)
               m_QuoteMessage = dsDefault.Db.GetString(qQuoteSelect2, 11, m__QuoteMessageIsNull)
               m_QuoteColourLetterHead = dsDefault.Db.GetBoolean(qQuoteSelect2, 12, m__QuoteColourLetterHeadIsNull)
               m_QuotePrintTermsConditions = dsDefault.Db.GetBoolean(qQuoteSelect2, 13, m__QuotePrintTermsConditionsIsNull)
               m_QuoteIsVerbal = dsDefault.Db.GetBoolean(qQuoteSelect2, 14, m__QuoteIsVerbalIsNull)
               m_QuoteGST = dsDefault.Db.GetDecimal(qQuoteSelect2, 15, m__QuoteGSTIsNull)
               m_QuoteFreight = dsDefault.Db.GetDecimal(qQuoteSelect2, 16, m__QuoteFreightIsNull)
               m_QuoteProfIndemnity = dsDefault.Db.GetString(qQuoteSelect2, 17, m__QuoteProfIndemnityIsNull)
               m_QuoteCurrencyVariation = dsDefault.Db.GetString(qQuoteSelect2, 18, m__QuoteCurrencyVariationIsNull)
               m_PaymentDescription = dsDefault.Db.GetString(qQuoteSelect2, 19, m__PaymentDescriptionIsNull)
               m_ReferralDescription = dsDefault.Db.GetString(qQuoteSelect2, 20, m__ReferralDescriptionIsNull)
               m_QuoteLostTo = dsDefault.Db.GetString(qQuoteSelect2, 21, m__QuoteLostToIsNull)
               m_qQuoteCustomerCompanyCompanyID = dsDefault.Db.GetInt64(qQuoteSelect2, 22, m__qQuoteCustomerCompanyCompanyIDIsNull)
               m_qCustomerContactContactID = dsDefault.Db.GetInt64(qQuoteSelect2, 23, m__qCustomerContactContactIDIsNull)
               m_qEmployeeContactContactID = dsDefault.Db.GetInt64(qQuoteSelect2, 24, m__qEmployeeContactContactIDIsNull)
               m_QuoteIsActive = dsDefault.Db.GetBoolean(qQuoteSelect2, 25, m__QuoteIsActiveIsNull)
               m_TradingNameDescription = dsDefault.Db.GetString(qQuoteSelect2, 26, m__TradingNameDescriptionIsNull)
               m_StageID = dsDefault.Db.GetInt64(qQuoteSelect2, 27, m__StageIDIsNull)
               m_ReferralID = dsDefault.Db.GetInt64(qQuoteSelect2, 28, m__ReferralIDIsNull)
               m_PaymentID = dsDefault.Db.GetInt64(qQuoteSelect2, 29, m__PaymentIDIsNull)
               m_TradingNameID = dsDefault.Db.GetInt64(qQuoteSelect2, 30, m__TradingNameIDIsNull)
               m_StageDescription = dsDefault.Db.GetString(qQuoteSelect2, 10, m__StageDescriptionIsNull)
               m_ReferralDescription = dsDefault.Db.GetString(qQuoteSelect2, 20, m__ReferralDescriptionIsNull)
               m_PaymentDescription = dsDefault.Db.GetString(qQuoteSelect2, 19, m__PaymentDescriptionIsNull)
               m_TradingNameDescription = dsDefault.Db.GetString(qQuoteSelect2, 26, m__TradingNameDescriptionIsNull)
               m_qCustomerContactContactFirstName = dsDefault.Db.GetString(qQuoteSelect2, 7, m__qCustomerContactContactFirstNameIsNull)
               m_qCustomerContactContactLastName = dsDefault.Db.GetString(qQuoteSelect2, 8, m__qCustomerContactContactLastNameIsNull)
               m_qQuoteCustomerCompanyCompanyName = dsDefault.Db.GetString(qQuoteSelect2, 6, m__qQuoteCustomerCompanyCompanyNameIsNull)
               ' Computes the quote's item total into m_QuoteTotalValue before the row is built,
               ' because the QuoteTotalValue column takes its value from that field.
               GetQuoteTotalValue(m_QuoteID)
               ' Each column receives Convert.DBNull when its IsNull flag is set, and the read
               ' value otherwise. QuoteTotalValue's flag is only ever set to False, by Initialize,
               ' so a quote with no items gets 0 rather than DBNull.
               rowqQuote = vwQuoteSet.qQuote.NewqQuoteRow
               rowqQuote.Item("QuoteID") = IIf(m__QuoteIDIsNull = True, Convert.DBNull, m_QuoteID)
               rowqQuote.Item("QuoteNo") = IIf(m__QuoteNoIsNull = True, Convert.DBNull, m_QuoteNo)
               rowqQuote.Item("QuoteDateTime") = IIf(m__QuoteDateTimeIsNull = True, Convert.DBNull, m_QuoteDateTime)
               rowqQuote.Item("QuoteEstConversionDate") = IIf(m__QuoteEstConversionDateIsNull = True, Convert.DBNull, m_QuoteEstConversionDate)
               rowqQuote.Item("QuoteEstSuccessRate") = IIf(m__QuoteEstSuccessRateIsNull = True, Convert.DBNull, m_QuoteEstSuccessRate)
               rowqQuote.Item("QuoteActConversionDate") = IIf(m__QuoteActConversionDateIsNull = True, Convert.DBNull, m_QuoteActConversionDate)
               rowqQuote.Item("qQuoteCustomerCompanyCompanyName") = IIf(m__qQuoteCustomerCompanyCompanyNameIsNull = True, Convert.DBNull, m_qQuoteCustomerCompanyCompanyName)
               rowqQuote.Item("qCustomerContactContactFirstName") = IIf(m__qCustomerContactContactFirstNameIsNull = True, Convert.DBNull, m_qCustomerContactContactFirstName)
               rowqQuote.Item("qCustomerContactContactLastName") = IIf(m__qCustomerContactContactLastNameIsNull = True, Convert.DBNull, m_qCustomerContactContactLastName)
               rowqQuote.Item("QuoteDescription") = IIf(m__QuoteDescriptionIsNull = True, Convert.DBNull, m_QuoteDescription)
               rowqQuote.Item("QuoteTotalValue") = IIf(m__QuoteTotalValueIsNull = True, Convert.DBNull, m_QuoteTotalValue)
               rowqQuote.Item("StageDescription") = IIf(m__StageDescriptionIsNull = True, Convert.DBNull, m_StageDescription)
               rowqQuote.Item("QuoteMessage") = IIf(m__QuoteMessageIsNull = True, Convert.DBNull, m_QuoteMessage)
               rowqQuote.Item("QuoteColourLetterHead") = IIf(m__QuoteColourLetterHeadIsNull = True, Convert.DBNull, m_QuoteColourLetterHead)
               rowqQuote.Item("QuotePrintTermsConditions") = IIf(m__QuotePrintTermsConditionsIsNull = True, Convert.DBNull, m_QuotePrintTermsConditions)
               rowqQuote.Item("QuoteIsVerbal") = IIf(m__QuoteIsVerbalIsNull = True, Convert.DBNull, m_QuoteIsVerbal)
               rowqQuote.Item("QuoteGST") = IIf(m__QuoteGSTIsNull = True, Convert.DBNull, m_QuoteGST)
               rowqQuote.Item("QuoteFreight") = IIf(m__QuoteFreightIsNull = True, Convert.DBNull, m_QuoteFreight)
               rowqQuote.Item("QuoteProfIndemnity") = IIf(m__QuoteProfIndemnityIsNull = True, Convert.DBNull, m_QuoteProfIndemnity)
               rowqQuote.Item("QuoteCurrencyVariation") = IIf(m__QuoteCurrencyVariationIsNull = True, Convert.DBNull, m_QuoteCurrencyVariation)
               rowqQuote.Item("PaymentDescription") = IIf(m__PaymentDescriptionIsNull = True, Convert.DBNull, m_PaymentDescription)
               rowqQuote.Item("ReferralDescription") = IIf(m__ReferralDescriptionIsNull = True, Convert.DBNull, m_ReferralDescription)
               rowqQuote.Item("QuoteLostTo") = IIf(m__QuoteLostToIsNull = True, Convert.DBNull, m_QuoteLostTo)
               rowqQuote.Item("qQuoteCustomerCompanyCompanyID") = IIf(m__qQuoteCustomerCompanyCompanyIDIsNull = True, Convert.DBNull, m_qQuoteCustomerCompanyCompanyID)
               rowqQuote.Item("qCustomerContactContactID") = IIf(m__qCustomerContactContactIDIsNull = True, Convert.DBNull, m_qCustomerContactContactID)
               rowqQuote.Item("qEmployeeContactContactID") = IIf(m__qEmployeeContactContactIDIsNull = True, Convert.DBNull, m_qEmployeeContactContactID)
               rowqQuote.Item("QuoteIsActive") = IIf(m__QuoteIsActiveIsNull = True, Convert.DBNull, m_QuoteIsActive)
               rowqQuote.Item("TradingNameDescription") = IIf(m__TradingNameDescriptionIsNull = True, Convert.DBNull, m_TradingNameDescription)
               ' Adds the row to the set and accepts it, then counts it toward maxRows.
               AddRowQquote()
               iCount = (iCount + 1)
               ' Moves the reader to the next row, and its result becomes the loop's continue
               ' flag.
               cmqQuoteSelect2.HasMoreRows = qQuoteSelect2.Read
           Loop
		' Disposes the data store once every row has been read. Fill and FillPage dispose it again
		' in their Finally blocks.
		qQuoteSelect2.Close
		Cleanup()
	End Sub
	' executePrivate
	
	' GetQuoteTotalValue
       Protected Sub GetQuoteTotalValue(ByVal QuoteID As Long)
           ' Reset per quote, so totals never carry over from the previous row.
           m_QuoteTotalValue = 0.0
           cmqQuoteItemSelect1 = connDefault.GetCommand("SELECT [QuoteItemID], [QuoteItemQty], [QuoteItemPrice] FROM [qQuoteItem] WHERE [QuoteID] = @QuoteID ", False)
           If (cmqQuoteItemSelect1.IDbCommand.Parameters.Count = 0) Then
               cmqQuoteItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
           End If
           cmqQuoteItemSelect1.SetParameter(0, QuoteID)
           cmqQuoteItemSelect1.ErrorMask = (cmqQuoteItemSelect1.ErrorMask Or CType(1, ErrorMask))
           qQuoteItemSelect1 = cmqQuoteItemSelect1.FetchData
           Do While cmqQuoteItemSelect1.HasMoreRows
               ' Column 2 is the price (Decimal) and column 1 is the quantity (Int32), so the
               ' product is a Decimal. Column 0 is selected but not read.
               m_QuoteItemTotalPrice = (qQuoteItemSelect1.GetDecimal(2) * qQuoteItemSelect1.GetInt32(1))
               m_QuoteTotalValue = (m_QuoteTotalValue + m_QuoteItemTotalPrice)
               cmqQuoteItemSelect1.HasMoreRows = qQuoteItemSelect1.Read
           Loop
           qQuoteItemSelect1.Close()
       End Sub
	' GetQuoteTotalValue
	
	' Cleanup
       Protected Sub Cleanup()
           ' Called at the end of executePrivate and from the Finally block of every public fill
           ' and count.
           dsDefault.Dispose()
       End Sub
	' Cleanup
	
	' Add Row
       Private Sub AddRowQquote()
           ' AcceptChanges marks the new row Unchanged, so the set shows no pending inserts after
           ' a fill.
           vwQuoteSet.qQuote.AddqQuoteRow(rowqQuote)
           rowqQuote.AcceptChanges()
       End Sub
	' Add Row
	
       Private Sub Init_order_Qquote()
           ' Replaces any existing list with a single default term.
           Order = New ArrayList
		
           ' Passing False makes the default order QuoteID descending, which the constructor turns
           ' into " ORDER BY  TM1.[QuoteID] DESC".
           Order.Add(New OrderAttribute(Attribute.QuoteID, False))
	End Sub
	
	' Typed access to Attribute names	
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		' Same lookup as OrderAttribute: the enum's integer value indexes attributeNames, so the
		' same 0–26 range applies.
		Return attributeNames(attribute)
	End Function
	
	' ReadWriteConnection
	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Created once per instance from Configuration.ConnectionString. It uses the same transaction
	''' slot name that Initialize reads when no transaction has been set.
	''' </summary>
	Private dsDefault As DataStore = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	' ReadWriteConnection
	
	' Initialize
	Private Sub Initialize()
		' Returns every per-call field to its empty value, so nothing from a previous fill leaks
		' into the next one. Every public fill and count calls it first.
		resourceManager = DeKlarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
           ' Cleared here; Fill and FillPage set them again right after this method returns.
           AV8strQuot = "" 
           AV9strCust = "" 
           AV10strCus = "" 
           AV11strCus = "" 
           AV12strSta = "" 
           AV13dtFrom = DateTime.MinValue 
           AV14dtTo = DateTime.MinValue 
           scmdbuf = "" 
		m_WhereString = "" 
           lV8strQuot = "" 
           lV9strCust = "" 
           lV10strCus = "" 
           lV11strCus = "" 
           lV12strSta = "" 
		m_RecordCount = 0 
           sWhereSep = "" 
           m__QuoteIDIsNull = False 
           m_QuoteID = 0 
           m__QuoteNoIsNull = False 
           m_QuoteNo = "" 
           m__QuoteDateTimeIsNull = False 
           m_QuoteDateTime = DateTime.MinValue 
           m__QuoteEstConversionDateIsNull = False 
           m_QuoteEstConversionDate = DateTime.MinValue 
           m__QuoteEstSuccessRateIsNull = False 
           m_QuoteEstSuccessRate = 0 
           m__QuoteActConversionDateIsNull = False 
           m_QuoteActConversionDate = DateTime.MinValue 
           m__qQuoteCustomerCompanyCompanyNameIsNull = False 
           m_qQuoteCustomerCompanyCompanyName = "" 
           m__qCustomerContactContactFirstNameIsNull = False 
           m_qCustomerContactContactFirstName = "" 
           m__qCustomerContactContactLastNameIsNull = False 
           m_qCustomerContactContactLastName = "" 
           m__QuoteDescriptionIsNull = False 
           m_QuoteDescription = "" 
           m__StageDescriptionIsNull = False 
           m_StageDescription = "" 
           m__QuoteMessageIsNull = False 
           m_QuoteMessage = "" 
           m__QuoteColourLetterHeadIsNull = False 
           m_QuoteColourLetterHead = False 
           m__QuotePrintTermsConditionsIsNull = False 
           m_QuotePrintTermsConditions = False 
           m__QuoteIsVerbalIsNull = False 
           m_QuoteIsVerbal = False 
           m__QuoteGSTIsNull = False 
           m_QuoteGST = 0 
           m__QuoteFreightIsNull = False 
           m_QuoteFreight = 0 
           m__QuoteProfIndemnityIsNull = False 
           m_QuoteProfIndemnity = "" 
           m__QuoteCurrencyVariationIsNull = False 
           m_QuoteCurrencyVariation = "" 
           m__PaymentDescriptionIsNull = False 
           m_PaymentDescription = "" 
           m__ReferralDescriptionIsNull = False 
           m_ReferralDescription = "" 
           m__QuoteLostToIsNull = False 
           m_QuoteLostTo = "" 
           m__qQuoteCustomerCompanyCompanyIDIsNull = False 
           m_qQuoteCustomerCompanyCompanyID = 0 
           m__qCustomerContactContactIDIsNull = False 
           m_qCustomerContactContactID = 0 
           m__qEmployeeContactContactIDIsNull = False 
           m_qEmployeeContactContactID = 0 
           m__QuoteIsActiveIsNull = False 
           m_QuoteIsActive = False 
           m__TradingNameDescriptionIsNull = False 
           m_TradingNameDescription = "" 
           m__StageIDIsNull = False 
           m_StageID = 0 
           m__ReferralIDIsNull = False 
           m_ReferralID = 0 
           m__PaymentIDIsNull = False 
           m_PaymentID = 0 
           m__TradingNameIDIsNull = False 
           m_TradingNameID = 0 
           m__QuoteTotalValueIsNull = False 
           m_QuoteTotalValue = 0.0 
           m_QuoteItemTotalPrice = 0.0 
		' Falls back to the transaction stored in the thread's named slot. When that slot is
		' empty, Transaction becomes Nothing.
		If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub
	
       'Execution statement df 
       Private scmdbuf As String
	''' <summary>
	''' Holds the last WHERE text built by executePrivate.
	''' </summary>
	Private m_WhereString As String
	Private sWhereSep As String
       Private filterCondition As String
       Private filterString As String
       Private filterStringCond As String
	Dim orderString As String
	Dim reverseOrderString As String
	
	
       ''' <summary>
       ''' Cached parameter array in fixed positions 0–6. It is created by GetFillParameters and
       ''' filled by SetFillParameters, and the overloads without search values read it back.
       ''' </summary>
       Private fillDataParameters() As DbParameter
	
       ''' <summary>
       ''' Search values for executePrivate, set by Fill and FillPage after Initialize. The two date
       ''' fields hold the bounds passed through ResetMilliseconds.
       ''' </summary>
       Private AV8strQuot As String
       Private AV9strCust As String
       Private AV10strCus As String
       Private AV11strCus As String
       Private AV12strSta As String
       Private AV13dtFrom As DateTime
       Private AV14dtTo As DateTime
       ' Independent variables data declaration 
       Private m_QuoteID As Long
       Private m_qQuoteCustomerCompanyCompanyID As Long
       Private m_qCustomerContactContactID As Long
       Private m_qEmployeeContactContactID As Long
       Private m_StageID As Long
       Private m_ReferralID As Long
       Private m_PaymentID As Long
       Private m_TradingNameID As Long
       Private m_QuoteEstSuccessRate As Short
       Private m_QuoteGST As Decimal
       Private m_QuoteFreight As Decimal
       ''' <summary>
       ''' The running item total for the current quote, written into the row's QuoteTotalValue
       ''' column.
       ''' </summary>
       Private m_QuoteTotalValue As Decimal
       Private m_QuoteItemTotalPrice As Decimal

       ''' <summary>
       ''' The search values after trimming and padding to 50 characters with '%', ready for LIKE.
       ''' </summary>
       Private lV8strQuot As String
	Private lV9strCust As String
	Private lV10strCus As String
	Private lV11strCus As String
	Private lV12strSta As String
	
       Private m_QuoteDateTime As DateTime
	Private m_QuoteEstConversionDate As DateTime
	Private m_QuoteActConversionDate As DateTime
	''' <summary>
	''' Each flag is filled by the column read of the matching field, and tells the row-building
	''' step to store DBNull.
	''' </summary>
	Private m__QuoteIDIsNull As Boolean
	Private m__QuoteNoIsNull As Boolean
	Private m__QuoteDateTimeIsNull As Boolean
	Private m__QuoteEstConversionDateIsNull As Boolean
	Private m__QuoteEstSuccessRateIsNull As Boolean
	Private m__QuoteActConversionDateIsNull As Boolean
	Private m__qQuoteCustomerCompanyCompanyNameIsNull As Boolean
	Private m__qCustomerContactContactFirstNameIsNull As Boolean
	Private m__qCustomerContactContactLastNameIsNull As Boolean
	Private m__QuoteDescriptionIsNull As Boolean
	Private m__StageDescriptionIsNull As Boolean
	Private m__QuoteMessageIsNull As Boolean
	Private m__QuoteColourLetterHeadIsNull As Boolean
       Private m_QuoteColourLetterHead As Boolean
	Private m__QuotePrintTermsConditionsIsNull As Boolean
       Private m_QuotePrintTermsConditions As Boolean
	Private m__QuoteIsVerbalIsNull As Boolean
       Private m_QuoteIsVerbal As Boolean
	Private m__QuoteGSTIsNull As Boolean

       Private m__QuoteFreightIsNull As Boolean

       Private m__QuoteProfIndemnityIsNull As Boolean

	Private m__QuoteCurrencyVariationIsNull As Boolean

	Private m__PaymentDescriptionIsNull As Boolean

	Private m__ReferralDescriptionIsNull As Boolean

	Private m__QuoteLostToIsNull As Boolean

	Private m__qQuoteCustomerCompanyCompanyIDIsNull As Boolean

	Private m__qCustomerContactContactIDIsNull As Boolean

	Private m__qEmployeeContactContactIDIsNull As Boolean

	Private m__QuoteIsActiveIsNull As Boolean
       Private m_QuoteIsActive As Boolean
	Private m__TradingNameDescriptionIsNull As Boolean

	Private m__StageIDIsNull As Boolean

	Private m__ReferralIDIsNull As Boolean

	Private m__PaymentIDIsNull As Boolean

	Private m__TradingNameIDIsNull As Boolean

	Private m__QuoteTotalValueIsNull As Boolean

	' Records info declaration used to save number of records fetched for each 
	' useful for grids and other common interface controls 
	'
	Private m_RecordCount As Integer

	' ResourceManagers
	Private resourceManager As System.Resources.ResourceManager

	Private resourceManagerTables As System.Resources.ResourceManager

	'Declare transfer variables
	Private m_QuoteNo As String
	Private m_qQuoteCustomerCompanyCompanyName As String
	Private m_qCustomerContactContactFirstName As String
	Private m_qCustomerContactContactLastName As String
	Private m_QuoteDescription As String
	Private m_StageDescription As String
	Private m_QuoteMessage As String
	Private m_QuoteProfIndemnity As String
	Private m_QuoteCurrencyVariation As String
	Private m_PaymentDescription As String
	Private m_ReferralDescription As String
	Private m_QuoteLostTo As String
	Private m_TradingNameDescription As String
	
       ''' <summary>
       ''' The row being built in executePrivate; AddRowQquote adds it to the set and accepts it.
       ''' </summary>
       Private rowqQuote As vwQuoteDataSet.qQuoteRow
       ''' <summary>
       ''' The count query's command and reader are ...Select1, and the main row query's are
       ''' ...Select2. ...Select2 stays open while GetQuoteTotalValue runs its item query with
       ''' cmqQuoteItemSelect1 for each row.
       ''' </summary>
       Private cmqQuoteSelect1 As ReadWriteCommand
       Private qQuoteSelect1 As IDataReader
       Private cmqQuoteSelect2 As ReadWriteCommand
       Private qQuoteSelect2 As IDataReader
       Private cmqQuoteItemSelect1 As ReadWriteCommand
       Private qQuoteItemSelect1 As IDataReader
End Class
