' Fills a typed company-types DataSet from the [xCompanyTypes] table. It selects rows whose
' CompanyTypeName contains a given text and whose CompanyTypeShow equals a given flag. Each
' argumented Fill or FillPage resets per-call state through Initialize, stores its arguments both
' in the cached parameter array and in fields, opens a connection from the DataStore, and hands
' off to executePrivate. executePrivate builds the SELECT text, runs it and appends rows to the
' shared vwCompanyTypesSet field. Filter and Order are read while the query is built, so set them
' before filling. The remaining IDataAdapter members return fixed values or throw.
Imports System.Data.Common
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwCompanyTypesDataAdapter
    Implements IDataAdapter		' from System.Data
	Implements IvwCompanyTypesDataAdapter

    ' Class-specific alternative to Fill method with DataSet argument
    Public Overloads Overridable Function Fill( _
            ByVal dataSet As vwCompanyTypesDataSet _
    ) As Integer Implements IvwCompanyTypesDataAdapter.Fill
		' Call the procedural implementation of Fill using the current command parameter values
        If Not (fillDataParameters Is Nothing) Then
            ' Reuses the values already in the parameter array, by position: slot 0 is the name
            ' text and slot 1 is the flag, parsed back from its string form. Those values must
            ' have been written earlier, for example by a Fill with arguments.
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()))
        Else
            ' A Nothing array means neither GetFillParameters nor an argumented overload has run
            ' yet, so there are no values to query with.
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ' Class-specific alternative to FillPage method with DataSet argument
    Public Overloads Overridable Function FillPage( _
            ByVal dataSet As vwCompanyTypesDataSet, _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer _
    ) As Integer Implements IvwCompanyTypesDataAdapter.FillPage
		' Call the procedural implementation of FillPage using the current command parameter values
        If Not (fillDataParameters Is Nothing) Then
            ' The inner FillPage result is not used; this overload reports 0.
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

	''' <summary>
	''' TryCast gives Nothing for any DataSet that is not a vwCompanyTypesDataSet. Such a set is
	''' filled through a new typed set, which is then merged into it.
	''' </summary>
	Public Overloads Overridable Function Fill( _
	  ByVal dataSet As DataSet _
	) As Integer Implements IDataAdapter.Fill,
								 IvwCompanyTypesDataAdapter.Fill
		' Assigns the shared target field, which the typed Fill then sets again to the same set.
		vwCompanyTypesSet = TryCast(dataSet, vwCompanyTypesDataSet)
		If Not vwCompanyTypesSet Is Nothing Then
			Return Fill(vwCompanyTypesSet)
		Else
			vwCompanyTypesSet = New vwCompanyTypesDataSet
			Dim rowsLoaded As Integer = Fill(vwCompanyTypesSet)
			' The rows are loaded into a fresh typed set first and then copied into the caller's
			' set by Merge. The count is the number of rows added to the temporary set.
			dataSet.Merge(vwCompanyTypesSet)
			Return rowsLoaded
		End If
	End Function

	Public Overloads Overridable Function FillPage( _
	  ByVal dataSet As DataSet, _
	  ByVal startRow As Integer, _
	  ByVal maxRows As Integer _
	) As Integer Implements IvwCompanyTypesDataAdapter.FillPage
		' Same two routes as Fill; when the set is untyped, the page is loaded into a new typed
		' set and then merged.
		vwCompanyTypesSet = TryCast(dataSet, vwCompanyTypesDataSet)
		If Not vwCompanyTypesSet Is Nothing Then
			Return FillPage(vwCompanyTypesSet, startRow, maxRows)
		Else
			vwCompanyTypesSet = New vwCompanyTypesDataSet
			FillPage(vwCompanyTypesSet, startRow, maxRows)
			dataSet.Merge(vwCompanyTypesSet)
			Return Nothing
		End If
	End Function

#Region "Consequences of this class inheriting IDataAdapter"
	' Normally, the IDataAdapter methods would be explicitly implemented 
    ' In this case, these methods have to be public to support the typed methods that 
    ' call these methods directly.

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The array is built once and kept, so values written later by SetFillParameters persist
        ' for the no-argument overloads.
        If (fillDataParameters Is Nothing) Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim original_strCompanyType As DbParameter = factory.CreateParameter()
            original_strCompanyType.ParameterName = "strCompanyType"
            original_strCompanyType.DbType = DbType.AnsiString
            Dim original_blnShow As DbParameter = factory.CreateParameter()
            original_blnShow.ParameterName = "blnShow"
            original_blnShow.DbType = DbType.Boolean
            ' The order is fixed: index 0 is the name text and index 1 is the flag. Fill and
            ' FillPage read them back by these positions.
            fillDataParameters = New DbParameter() {original_strCompanyType, original_blnShow}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strCompanyType As String, ByVal blnShow As Boolean)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        Else
            'Parameters already created
        End If
        fillDataParameters(0).Value = strCompanyType
        fillDataParameters(1).Value = blnShow
    End Sub

	''' <summary>
	''' Reads no schema from the database and ignores schemaType. It returns the set's existing
	''' tables. For a set with no tables the upper bound is -1, which gives an empty array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim tmpSet As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(tmpSet, 0)
		Return tmpSet
	End Function

    ' Not implemented.  The Update method is not supported by the DataAdapter.
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		' Always throws, because this adapter only reads.
		Throw New InvalidOperationException
    End Function


#Region "Additional Cruft for IDataAdapter support"

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Returns a fixed value; the setter discards whatever is assigned.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            ' Do Nothing.
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            ' Do Nothing.
        End Set
    End Property

	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on every get, so mappings added through it are
			' not kept.
			Dim tableMappingCollection As DataTableMappingCollection = New DataTableMappingCollection
			Return tableMappingCollection
		End Get
	End Property
#End Region
#End Region

#Region "Additional code added through partial classes"
    ''' <summary>
    ''' Each value's integer position indexes attributeNames, so the two lists must stay in the same
    ''' order.
    ''' </summary>
    Public Enum Attribute
        CompanyTypeID
        CompanyTypeName
    End Enum

    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_CompanyTypeID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    ''' <summary>
    ''' AV9blnShow and AV8strComp hold the current call's arguments, so executePrivate and the
    ''' paging count can reuse them without being passed them.
    ''' </summary>
    Private AV9blnShow As Boolean
    Private m__CompanyTypeIDIsNull As Boolean
    Private m__CompanyTypeNameIsNull As Boolean
    Private m__CompanyTypeShowIsNull As Boolean
    Private m_CompanyTypeShow As Boolean

    Private AV8strComp As String
    ''' <summary>
    ''' Holds the LIKE value after trimming and padding, as it is sent to the command.
    ''' </summary>
    Private lV8strComp As String
    '
    Private m_CompanyTypeName As String
    ''' <summary>
    ''' Target set shared between Fill, FillPage, executePrivate and AddRowXcompanytypes.
    ''' </summary>
    Private vwCompanyTypesSet As vwCompanyTypesDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters As DbParameter()
    Private rowxCompanyTypes As vwCompanyTypesDataSet.xCompanyTypesRow
    '
    Private connDefault As ReadWriteConnection
    Private cmxCompanyTypesSelect1 As ReadWriteCommand
    Private xCompanyTypesSelect1 As IDataReader
    Private cmxCompanyTypesSelect2 As ReadWriteCommand
    Private xCompanyTypesSelect2 As IDataReader
    '
    Private Shared attributeNames As String() = {
        "TM1.[CompanyTypeID]",
        "TM1.[CompanyTypeName]"
    }
#End Region

	Private dsDefault As DataStore

	Public Sub New()
		dsDefault = New DataStore(New SqlServer2005Handler, _
								  "System.Data.SqlClient", _
								  Configuration.ConnectionString, _
								  DeklaritTransaction.TransactionSlotName)
		' Order starts as an empty list, so both order strings are "" and unpaged queries carry no
		' ORDER BY until Order is filled.
		Init_order_Xcompanytypes()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	' Used to pass the Deklarit Transaction object into the adapter.
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			daCurrentTransaction = value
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

	''' <summary>
	''' Builds an ORDER BY clause from OrderAttribute items; an empty list gives "". Example:
	''' [CompanyTypeName ascending, CompanyTypeID descending] with True gives " ORDER BY
	''' TM1.[CompanyTypeName],  TM1.[CompanyTypeID] DESC". With False, each direction flips.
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

	''' <summary>
	''' The column text is resolved once, in the constructor, from attributeNames.
	''' </summary>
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

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

	Public Overloads Overridable Function Fill( _
				ByVal dataSet As vwCompanyTypesDataSet, _
				ByVal strCompanyType As String, _
				ByVal blnShow As Boolean) As Integer Implements IvwCompanyTypesDataAdapter.Fill
		' Initialize clears the fields left by an earlier call and picks up a thread transaction
		' before the new arguments are stored.
		Initialize()
		'
		vwCompanyTypesSet = dataSet
		' The arguments are kept in two places: the parameter array for the no-argument overloads,
		' and the fields read by executePrivate.
		SetFillParameters(strCompanyType, blnShow)
		AV8strComp = strCompanyType
		AV9blnShow = blnShow
		'
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		'
		Dim rowsBefore As Integer = dataSet.xCompanyTypes.Rows.Count
		Try
			' Open connection.
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' maxRows -1 selects the unpaged query, and the read loop never stops early because
			' the row count never equals -1.
			executePrivate(0, -1)
		Finally
			' Disposes the DataStore even when the query throws; executePrivate also calls Cleanup
			' when it finishes normally.
			Cleanup()
		End Try
		Return dataSet.xCompanyTypes.Rows.Count - rowsBefore
	End Function

	Public Overloads Overridable Function FillPage( _
				ByVal dataSet As vwCompanyTypesDataSet, _
				ByVal strCompanyType As String, _
				ByVal blnShow As Boolean, _
				ByVal startRow As Integer, _
				ByVal maxRows As Integer) As Integer Implements IvwCompanyTypesDataAdapter.FillPage
		Initialize()
		'
		vwCompanyTypesSet = dataSet
		SetFillParameters(strCompanyType, blnShow)
		AV8strComp = strCompanyType
		AV9blnShow = blnShow
		'
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		'
		Try
			' Open connection.
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' startRow is a zero-based offset and maxRows is the page size; the return value does
			' not report the rows loaded.
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Counts rows with the same WHERE clause as Fill, including any Filter, without loading them.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strCompanyType As String, _
					 ByVal blnShow As Boolean) As Integer Implements IvwCompanyTypesDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(strCompanyType, blnShow)
			Return GetInternalRecordCount(strCompanyType, blnShow)
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount(ByVal strCompanyType As String, _
			 ByVal blnShow As Boolean) As Integer
		' 
		' Open connection.
		' 
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' 
		Dim strWhereClause As String = " WHERE " & filterString & "  (TM1.[CompanyTypeName] like '%' + @strCompanyType + '%') AND (TM1.[CompanyTypeShow] = @blnShow)"
		' The count uses the same conditions as executePrivate, so page sizing in executePrivate
		' agrees with the rows a query would return.
		scmdbuf = "SELECT COUNT(*) FROM [xCompanyTypes] TM1" & strWhereClause & "  "

		' 
		'Using ReadWriteCommand
		cmxCompanyTypesSelect1 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none, so a command that already carries
		' them doesn't get duplicates.
		If cmxCompanyTypesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxCompanyTypesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", DbType.AnsiString, 50))
			cmxCompanyTypesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnShow", DbType.Boolean))
		End If

		' 
		lV8strComp = StringUtil.PadRight(StringUtil.RTrim(strCompanyType), 50, "%")
		cmxCompanyTypesSelect1.SetParameter(0, lV8strComp)
		cmxCompanyTypesSelect1.SetParameter(1, blnShow)
		cmxCompanyTypesSelect1.ErrorMask = cmxCompanyTypesSelect1.ErrorMask Or ErrorMask.NotFound
		xCompanyTypesSelect1 = cmxCompanyTypesSelect1.FetchData()

		' A NULL count is treated as 0.
		If xCompanyTypesSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = xCompanyTypesSelect1.GetInt32(0)
		End If
		xCompanyTypesSelect1.Close()
		' 
		Return m_RecordCount
	End Function

	''' <summary>
	''' Builds one of three query shapes: unpaged when maxRows is negative, TOP n for the first
	''' page, or a nested NOT IN query for later pages. It then appends each fetched row to
	''' vwCompanyTypesSet.
	''' </summary>
	Public Sub executePrivate( _
			ByVal startRow As Integer, _
			ByVal maxRows As Integer)
		' The Filter text goes in front of the two fixed conditions. With no Filter, only those
		' two conditions remain.
		m_WhereString = " WHERE " & filterString & _
					  "  (TM1.[CompanyTypeName] like '%' + @strCompanyType + '%') AND (TM1.[CompanyTypeShow] = @blnShow)"
		' 
		If maxRows >= 0 Then
			' Using Page Size
			Dim pageOrderString As String = orderString
			' Paging needs a stable order for TOP and NOT IN to agree, so CompanyTypeID is used
			' when no Order was given.
			If pageOrderString = "" Then
				pageOrderString = " ORDER BY TM1.[CompanyTypeID]"
			End If
			If startRow = 0 Then
				' First page
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[CompanyTypeID], TM1.[CompanyTypeName], TM1.[CompanyTypeShow]" _
				 & " FROM [xCompanyTypes] TM1" _
				 & m_WhereString & "" _
					 & pageOrderString & ""
			Else
				' Following pages
				Dim sWhereSepTmp As String = m_WhereString
				' m_WhereString always starts with " WHERE " here, so sWhereSep becomes " AND ".
				If sWhereSepTmp.TrimEnd(" ") = "".TrimEnd(" ") Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				Dim myRecordCount As Integer
				myRecordCount = GetInternalRecordCount(AV8strComp, AV9blnShow)
				'
				m_TopRowCount = IIf(myRecordCount >= (startRow + maxRows), maxRows, IIf(myRecordCount >= startRow, myRecordCount - startRow, 0))
				' Exit if there isn't any data to be shown
				If m_TopRowCount = 0 Then
					' Leaves before any command runs, so this method's own Cleanup is skipped; the
					' caller's Finally still disposes the DataStore.
					Exit Sub
				End If
				' The innermost query takes the IDs of the first startRow rows in page order. The
				' middle query takes the next maxRows IDs not among them, and the outer query
				' reloads their columns in the same order. Example: startRow 20 and maxRows 10
				' give rows 21 to 30.
				scmdbuf = "SELECT TM1.[CompanyTypeID], TM1.[CompanyTypeName], TM1.[CompanyTypeShow]" _
						  + " FROM [xCompanyTypes] TM1" _
						  + " WHERE TM1.[CompanyTypeID] IN (" _
						  + " SELECT TOP " + maxRows.ToString() + " TM1.[CompanyTypeID] " _
							  + " FROM [xCompanyTypes] TM1" _
							  + m_WhereString & "" _
							  + sWhereSep _
							  + "TM1.[CompanyTypeID] NOT IN (" _
							  + " SELECT TOP " + startRow.ToString() + " TM1.[CompanyTypeID] " _
								  + " FROM [xCompanyTypes] TM1" _
								  + m_WhereString & "" _
								  + pageOrderString _
								+ ")" _
							  + pageOrderString _
						  + ")" _
						  + pageOrderString _
						  + ""
			End If
		Else
			' The unpaged query uses orderString, which may be empty, leaving row order to the
			' database.
			scmdbuf = "SELECT TM1.[CompanyTypeID], TM1.[CompanyTypeName], TM1.[CompanyTypeShow]" _
					  + " FROM [xCompanyTypes] TM1" _
					  + m_WhereString & "" _
					  + orderString & " "
		End If
		' 
		'Using ReadWriteCommand
		cmxCompanyTypesSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmxCompanyTypesSelect2.IDbCommand.Parameters.Count = 0 Then
			cmxCompanyTypesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", DbType.AnsiString, 50))
			cmxCompanyTypesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnShow", DbType.Boolean))
		End If

		' 
		lV8strComp = StringUtil.PadRight(StringUtil.RTrim(AV8strComp), 50, "%")
		cmxCompanyTypesSelect2.SetParameter(0, lV8strComp)
		cmxCompanyTypesSelect2.SetParameter(1, AV9blnShow)
		cmxCompanyTypesSelect2.ErrorMask = cmxCompanyTypesSelect2.ErrorMask Or ErrorMask.NotFound
		xCompanyTypesSelect2 = cmxCompanyTypesSelect2.FetchData()

		Dim nRows2 As Integer = 0
		' maxRows caps the rows read; the unpaged value -1 never matches, so all rows are read.
		While cmxCompanyTypesSelect2.HasMoreRows AndAlso nRows2 <> maxRows
			' Each read fills its IsNull flag, which then decides whether the row column gets
			' DBNull.
			m_CompanyTypeID = dsDefault.Db.GetInt64(xCompanyTypesSelect2, 0, m__CompanyTypeIDIsNull)
			m_CompanyTypeName = dsDefault.Db.GetString(xCompanyTypesSelect2, 1, m__CompanyTypeNameIsNull)
			m_CompanyTypeShow = dsDefault.Db.GetBoolean(xCompanyTypesSelect2, 2, m__CompanyTypeShowIsNull)
			rowxCompanyTypes = vwCompanyTypesSet.xCompanyTypes.NewxCompanyTypesRow
			rowxCompanyTypes("CompanyTypeID") = IIf(m__CompanyTypeIDIsNull, Convert.DBNull, m_CompanyTypeID)
			rowxCompanyTypes("CompanyTypeName") = IIf(m__CompanyTypeNameIsNull, Convert.DBNull, m_CompanyTypeName)
			' Adds the row and marks it unchanged, so loaded rows are not reported as new inserts.
			AddRowXcompanytypes()
			nRows2 += 1
			cmxCompanyTypesSelect2.HasMoreRows = xCompanyTypesSelect2.Read()
		End While
		' 
		xCompanyTypesSelect2.Close()
		' Disposes the DataStore on normal completion; Fill and FillPage dispose it again in their
		' Finally blocks.
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

    Private Sub AddRowXcompanytypes()
		vwCompanyTypesSet.xCompanyTypes.AddxCompanyTypesRow(rowxCompanyTypes)
		rowxCompanyTypes.AcceptChanges()
	End Sub

	Public Property Filter() As String Implements IvwCompanyTypesDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' The raw condition is converted once here; executePrivate and GetInternalRecordCount
			' then insert filterString into their WHERE clauses.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

    Private Sub Init_order_Xcompanytypes()
		Order = New ArrayList
	End Sub

	''' <summary>
	''' Maps an Attribute to its SQL column expression through its integer position.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(CType(attribute, Integer))
	End Function

    ''' <summary>
    ''' Resets every per-call field so values from a previous Fill do not leak into the next query.
    ''' It also creates the resource managers on every call.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
        'Parameters initialization
        AV8strComp = ""
        AV9blnShow = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strComp = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        '
        m__CompanyTypeIDIsNull = False
        m_CompanyTypeID = 0
        m__CompanyTypeNameIsNull = False
        m_CompanyTypeName = ""
        m__CompanyTypeShowIsNull = False
        m_CompanyTypeShow = False
        ' A transaction set explicitly is kept while it is active. Otherwise the transaction stored
        ' in the thread's named slot is used, or Nothing if the slot is empty.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Dim slot As LocalDataStoreSlot = Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)
            Transaction = CType(Thread.GetData(slot), IDbTransaction)
        End If

    End Sub

End Class
