Imports System.Data.Common
Imports System.Reflection

Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' Loads active stages from [qStage] whose StageDescription contains a search text into a
''' vwStageDataSet, ordered by the Order list (description ascending by default). It only reads:
''' Update always throws.
''' </summary>
Public Class vwStageDataAdapter
	Implements IDataAdapter, IvwStageDataAdapter

	' Attribute name usabled for order.
	Public Enum Attribute
		StageID
		StageDescription
	End Enum


	''' <summary>
	''' Indexed by the Attribute value, so entries must stay in the same order as the enum
	''' members; an enum member with no entry here makes OrderAttribute throw
	''' IndexOutOfRangeException.
	''' </summary>
	Private Shared attributeNames As String() = { _
		"TM1.[StageID]", _
		"TM1.[StageDescription]" _
		}

	Private vwStageSet As vwStageDataSet

	' Specify the current active transaction.
	Private daCurrentTransaction As IDbTransaction
	' Store the Filter conditions
	Private filterCondition As String

	' Store the Filter conditions after AddFilterString(...)
	Private filterString As String

	' Store the Filter conditions after AddFilterString(...)
	Private filterStringCond As String

	' Store the Order string
	Private orderString As String

	' Store the Order string
	Private reverseOrderString As String

	' Store the order list
	Private orderArray As ArrayList

	' Create a new VwStage data adapter.
	Public Sub New()
		' The data store is bound to the same named thread slot that Initialize reads the
		' ambient transaction from.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", _
			Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		' Set default ordering.
		Init_order_Qstage()
		' With the default order this gives " ORDER BY  TM1.[StageDescription]", and the
		' reverse string gives the same with " DESC" appended.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	' Define the current transaction
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property


#Region "Order"

	' Define the current order
	Public Property Order() As ArrayList
		Get
			' The list is returned by reference; items added or removed take effect on the
			' next Fill or FillPage, which rebuild the order strings.
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	' Order class contains properties of one order item
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			' The SQL text is looked up once here, so it follows the attribute given at
			' construction.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	' Return the SQL String of the Order property
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		' Passing False flips every item's direction, which gives the reverse order. An empty
		' list returns "" (no ORDER BY clause). Items must be OrderAttribute objects, or the
		' loop throws InvalidCastException. Example: [StageDescription asc, StageID desc] with
		' True gives " ORDER BY  TM1.[StageDescription],  TM1.[StageID] DESC".
		Dim current As OrderAttribute
		Dim result As String = ""
		Dim strCondition As String = ""

		If ListOrder.Count > 0 Then strCondition = " ORDER BY "

		For Each current In ListOrder
			If (current.OrderAttributeAscending = AscendingOrder) Then
				result = result & strCondition & " " & current.OrderAttributeString
			Else
				' A Descending sort
				result = result & strCondition & " " & current.OrderAttributeString & " DESC"
			End If
			' Every item after the first is joined with a comma instead of ORDER BY.
			strCondition = ", "
		Next

		Return result
	End Function
#End Region

	' Implementation of missing properties.
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' Fixed at Passthrough; the setter ignores its value.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)

		End Set
	End Property
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			' Fixed at Ignore; the setter ignores its value.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)

		End Set
	End Property
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' Each call returns a new, empty collection, so no table mappings are applied.
			Dim coll As New DataTableMappingCollection()
			Return coll
		End Get
	End Property
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		' This adapter only reads; saving changes through it always throws
		' InvalidOperationException.
		Throw New InvalidOperationException()
	End Function

	' Get of define or get the parameters used to retrieve the data from database.
	Private fillDataParameters As DbParameter()
	''' <summary>
	''' Created once and cached. Only the name and type are set here; the value is assigned
	''' elsewhere.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim fact As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim strStageDescription As DbParameter = fact.CreateParameter()
			strStageDescription.ParameterName = "strStageDescription"
			strStageDescription.DbType = DbType.AnsiString
			fillDataParameters = New DbParameter() {strStageDescription}
		End If

		Return fillDataParameters
	End Function

	' Define the Filter conditions
	Private Sub SetFillParameters(ByVal strStageDescription As String)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If

		' Define the parameter value.
		fillDataParameters(0).Value = strStageDescription
	End Sub

	' Dataset typed strongly. Fill the relevant dataset from the database. This function return the number of add records.
	Public Overridable Function Fill( _
	ByVal dataSet As vwStageDataSet, _
	ByVal strStageDescription As String _
	) As Integer Implements IvwStageDataAdapter.Fill
		' Initialize the variables.
		Initialize()

		' Define the current dataset.
		vwStageSet = dataSet


		' Define the current parameters.
		SetFillParameters(strStageDescription)

		' executePrivate binds this field. It must be set after Initialize, which resets it to
		' "".
		AV8strStag = strStageDescription

		' Set default ordering.
		orderString = GetOrderString(Order, True)
		' Rebuilt here so changes made to Order since construction apply to this fill.
		reverseOrderString = GetOrderString(Order, False)

		' Execute the main code
		Dim rowsBefore As Integer = dataSet.qStage.Rows.Count
		Try
			' The connection is taken after Initialize, because Initialize may pick up the
			' transaction from the thread slot that is passed in here.
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' maxRows -1 means no paging: every matching row is loaded.
			executePrivate(0, -1)
		Finally
			' Clean up variables.
			Cleanup()
		End Try

		Return dataSet.qStage.Rows.Count - rowsBefore
	End Function

	' Dataset typed strongly. Fill the relevant dataset from the database. This function return the record count.
	Public Overridable Function FillPage( _
	ByVal dataSet As vwStageDataSet, _
	ByVal strStageDescription As String, _
	ByVal startRow As Integer, _
	ByVal maxRows As Integer _
	) As Integer Implements IvwStageDataAdapter.FillPage
		' Initialize the variables.
		Initialize()

		' Define the current dataset.
		vwStageSet = dataSet


		' Define the current parameters.
		SetFillParameters(strStageDescription)

		AV8strStag = strStageDescription

		' Set default ordering.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		' Execute the main code
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' startRow is zero based and maxRows is the page size; a negative maxRows loads
			' all rows.
			executePrivate(startRow, maxRows)
		Finally
			' Clean up variables.
			Cleanup()
		End Try

		Return 0
	End Function

	' Return the record count of the current Select.
	Public Overridable Function GetRecordCount(ByVal strStageDescription As String) As Integer Implements IvwStageDataAdapter.GetRecordCount
		Try
			Initialize()
			' Define the current parameters.
			SetFillParameters(strStageDescription)

			' Get the record count.
			Return GetInternalRecordCount(strStageDescription)

		Finally
			Cleanup()
		End Try

	End Function

	' Return the record count of the current Select.
	Private Function GetInternalRecordCount(ByVal strStageDescription As String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Counts only active stages whose description contains the search text and that pass Filter.
		Dim whereString As String = " WHERE " & filterString & "  (TM1.[StageDescription] like '%' + @strStageDescription + '%') AND (TM1.[StageIsActive] = 1)"
		scmdbuf = "SELECT COUNT(*) FROM [qStage] TM1" + whereString + "  "

		' Use base class helper to create the Command object to create SqlCommand.
		cmqStageSelect1 = connDefault.GetCommand(scmdbuf, False)

		' Use base class helper to create the Parameter object.
		If cmqStageSelect1.IDbCommand.Parameters.Count = 0 Then _
			cmqStageSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strStageDescription", System.Data.DbType.AnsiString, 50)) ' The parameter name is strStageDescription
		' Example: "Lead " is trimmed to "Lead" and padded with 46 "%" to reach the
		' 50-character parameter size. Trailing "%" are wildcards, so the match is still
		' "contains Lead". An empty text becomes 50 "%" and matches every active stage.
		lV8strStag = StringUtil.PadRight(StringUtil.RTrim(strStageDescription), 50, "%")

		cmqStageSelect1.SetParameter(0, lV8strStag)
		cmqStageSelect1.ErrorMask = cmqStageSelect1.ErrorMask Or ErrorMask.ErrSeverity

		qStageSelect1 = cmqStageSelect1.FetchData()
		If qStageSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = qStageSelect1.GetInt32(0)
		End If
		' The reader is closed before returning so the connection is free for the next
		' command.
		qStageSelect1.Close()

		Return m_RecordCount
	End Function


	' Dataset generic. Fill the relevant dataset from the database. This function return the number of add records.
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwStageDataAdapter.Fill

		'
		' Add new records in the dataset.
		'
		Me.vwStageSet = TryCast(dataSet, vwStageDataSet)
		If Not (Me.vwStageSet Is Nothing) Then
			' A typed dataset is passed on to the typed overload, which reuses the stored
			' search text.
			Return Fill(Me.vwStageSet)
		End If

		' Give an explicit default value for parameters.
		Me.vwStageSet = New vwStageDataSet()
		Dim rowsLoaded As Integer = Me.Fill(vwStageSet)
		dataSet.Merge(Me.vwStageSet)

		Return rowsLoaded
	End Function

	' Dataset generic. Fill the relevant dataset from the database. This function return the record count.
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStageDataAdapter.FillPage
		'
		' Add new records in the dataset.
		'
		Me.vwStageSet = TryCast(dataSet, vwStageDataSet)
		If Not (Me.vwStageSet Is Nothing) Then
			Return FillPage(Me.vwStageSet, startRow, maxRows)
		End If

		' Give an explicit default value for parameters.
		Me.vwStageSet = New vwStageDataSet()
		Me.FillPage(vwStageSet, startRow, maxRows)
		dataSet.Merge(Me.vwStageSet)

		Return 0
	End Function

	' Dataset generic. Fill the relevant dataset from the database. This function return the number of add records.
	Public Overridable Function Fill( _
	ByVal dataSet As vwStageDataSet _
	) As Integer Implements IvwStageDataAdapter.Fill
		' Define the current parameters.
		If Not (Me.fillDataParameters Is Nothing) Then
			' If parameters have been already defined, reuse them.
			Return Fill(dataSet, fillDataParameters(0).Value.ToString())
		Else
			' Thrown when no earlier call has created the fill parameters.
			Throw New ArgumentException()
		End If

		Return 0
	End Function

	' Dataset typed strongly. Fill the relevant dataset from the database. This function return the record count.
	Public Overridable Function FillPage( _
	ByVal dataSet As vwStageDataSet, _
	ByVal startRow As Integer, _
	ByVal maxRows As Integer _
	) As Integer Implements IvwStageDataAdapter.FillPage
		' Define the current parameters.
		If Not (Me.fillDataParameters Is Nothing) Then
			' If parameters have been already defined, reuse them.
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If

		Return 0
	End Function

	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		' The filter text is inserted as is, directly ahead of the search condition. An unset
		' Filter adds nothing, because concatenating Nothing in VB yields "".
		m_WhereString = " WHERE " & filterString & "  (TM1.[StageDescription] like '%' + @strStageDescription + '%') AND (TM1.[StageIsActive] = 1)"

		'Signals the database server to return only a some rows as result because the application should be only receives a page.
		If maxRows >= 0 Then
			' The first page uses TOP; later pages number the rows with ROW_NUMBER. Example:
			' startRow 20 and maxRows 10 select DK_PAGENUM 21 to 30.
			If startRow = 0 Then
				' The paging is on the first page.
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[StageID], TM1.[StageDescription], " & _
						  "TM1.[StageIsActive] " & _
						  " FROM [qStage] TM1" + m_WhereString + "" + orderString + ""
			Else
				' Prepare the string to understand if WHERE must be added or "AND" separator must be used.
				Dim realWhereString As String = m_WhereString.TrimEnd(" "c)
				If String.Compare(realWhereString, "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If

				' Used the OVER function to retrieve only a page of record
				scmdbuf = " SELECT * FROM ( SELECT  TM1.[StageID], TM1.[StageDescription], " & _
						  "TM1.[StageIsActive], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   " & _
						  "FROM [qStage] TM1 " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM " & _
						  "BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			' Create the right SQL string
			scmdbuf = "SELECT TM1.[StageID], TM1.[StageDescription]," & _
					  " TM1.[StageIsActive] FROM [qStage] TM1" + _
					  m_WhereString + "" + orderString + " "

		End If

		' Use base class helper to create the Command object to create SqlCommand.
		cmqStageSelect2 = connDefault.GetCommand(scmdbuf, False)

		' Use base class helper to create the Parameter object.
		If cmqStageSelect2.IDbCommand.Parameters.Count = 0 Then _
			cmqStageSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strStageDescription", System.Data.DbType.AnsiString, 50)) ' The parameter name is strStageDescription
		' Same "%" padding as the count query, so both match the same rows.
		lV8strStag = StringUtil.PadRight(StringUtil.RTrim(AV8strStag), 50, "%")

		cmqStageSelect2.SetParameter(0, lV8strStag)
		cmqStageSelect2.ErrorMask = cmqStageSelect2.ErrorMask Or ErrorMask.ErrSeverity

		qStageSelect2 = cmqStageSelect2.FetchData()
		Dim iCount As Integer = 0
		' Row by row fetching of the virtual table
		While cmqStageSelect2.HasMoreRows AndAlso (iCount <> maxRows)
			' Get each column from database.
			m_StageID = dsDefault.Db.GetInt64(qStageSelect2, 0, m__StageIDIsNull)
			m_StageDescription = dsDefault.Db.GetString(qStageSelect2, 1, m__StageDescriptionIsNull)
			m_StageIsActive = dsDefault.Db.GetBoolean(qStageSelect2, 2, m__StageIsActiveIsNull)

			' Fill the dataset.
			rowqStage = vwStageSet.qStage.NewqStageRow()

			' A null flag from the reader is stored as DBNull instead of the default value.
			rowqStage("StageID") = IIf(m__StageIDIsNull, Convert.DBNull, m_StageID)
			rowqStage("StageDescription") = IIf(m__StageDescriptionIsNull, Convert.DBNull, m_StageDescription)
			AddRowQstage()

			iCount = iCount + 1

			cmqStageSelect2.HasMoreRows = qStageSelect2.Read()
		End While


		qStageSelect2.Close()
		Cleanup()
	End Sub

	' Clean up the variables
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub


	' The class variables
	Private rowqStage As vwStageDataSet.qStageRow
	Private m_RecordCount As Integer
	Private m_StageID As Long
	' The SQL command as string
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String


	' Add the row to the DataSet
	Private Sub AddRowQstage()
		vwStageSet.qStage.AddqStageRow(rowqStage)
		' Marks the loaded row Unchanged, so fetched rows do not show up as pending inserts.
		rowqStage.AcceptChanges()
	End Sub


	Private m__StageIDIsNull As Boolean
	Private m_StageDescription As String
	Private m__StageDescriptionIsNull As Boolean
	Private m_StageIsActive As Boolean
	Private m__StageIsActiveIsNull As Boolean
	Private AV8strStag As String

	' Parameter lV8strStag
	Private lV8strStag As String


	Private dsDefault As DataStore


	' Property helper to set and get the Filter Conditions
	Public Property Filter() As String Implements IvwStageDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' Recomputed on every set; executePrivate reads it on the next fill.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	' Init Default Order Item.
	Private Sub Init_order_Qstage()
		Order = New ArrayList()
		' Default ordering: description ascending.
		Order.Add(New OrderAttribute(Attribute.StageDescription, True))
	End Sub

	' Get the associated AttributeName.
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		' Example: Attribute.StageID gives "TM1.[StageID]", the aliased column used in ORDER
		' BY.
		Return attributeNames(attribute)
	End Function

	' Initialize the variables
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

		AV8strStag = ""
		scmdbuf = ""
		m_WhereString = ""

		lV8strStag = ""

		m_RecordCount = 0

		sWhereSep = ""
		m__StageIDIsNull = False
		m_StageID = 0
		m__StageDescriptionIsNull = False
		m_StageDescription = ""
		m__StageIsActiveIsNull = False
		m_StageIsActive = False

		' An explicitly set Transaction wins while it is active. When none is set, or the one held
		' has ended, the thread's named slot is read.
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub


	' Resource members
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	' The Default connection.
	Private connDefault As ReadWriteConnection

	' Command.
	Private cmqStageSelect1 As ReadWriteCommand
	Private qStageSelect1 As IDataReader

	Private cmqStageSelect2 As ReadWriteCommand
	Private qStageSelect2 As IDataReader

End Class
