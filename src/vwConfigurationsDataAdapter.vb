' Reads rows of the xConfigurations table into the xConfigurations table of a
' vwConfigurationsDataSet. It keeps only rows whose key, value and PC columns contain the three
' given search strings, narrowed further by an optional Filter clause and sorted by the Order
' list. Every Fill and FillPage overload ends in the four- or six-argument version. That version
' resets state through Initialize, stores the arguments, opens a connection under the current or
' thread-bound transaction, and calls executePrivate to build the SQL and copy the rows.
' GetRecordCount runs the same WHERE clause as a COUNT, and Update refuses to write anything back.
Imports System.Configuration
Imports Deklarit
Imports Deklarit.Data
Imports System.Data.Common
Imports Deklarit.Security

Public Class vwConfigurationsDataAdapter
	Implements System.Data.IDataAdapter, IvwConfigurationsDataAdapter

	''' <summary>
	''' Each value is an index into attributeNames, which supplies the column expression used in
	''' ORDER BY, so the numbering must stay in step with that array.
	''' </summary>
	Public Enum Attribute
		ConfigurationKey = 0
		ConfigurationValue = 1
		ConfigurationPC = 2
	End Enum


	''' <summary>
	''' Target of the current fill, set by each Fill or FillPage before executePrivate adds rows to
	''' its xConfigurations table.
	''' </summary>
	Private vwConfigurationsSet As vwConfigurationsDataSet

	''' <summary>
	''' Passed to GetReadWriteConnection; Initialize replaces it with the thread's stored
	''' transaction when it is empty or its connection is gone.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction

	Private filterCondition As String
	''' <summary>
	''' Text produced from Filter and placed straight after " WHERE " ahead of the three search
	''' conditions; when Filter was never set it is Nothing, which VB string concatenation treats as
	''' empty.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String

	Private orderArray As System.Collections.ArrayList
	''' <summary>
	''' Created lazily; keeps the last search strings so that the Fill and FillPage overloads
	''' without search arguments can reuse them.
	''' </summary>
	Private fillDataParameters() As DbParameter
	Private rowxConfigurations as vwConfigurationsDataSet.xConfigurationsRow

	Private m_RecordCount As Integer

	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Dim m__ConfigurationKeyIsNull As Boolean
	Dim m__ConfigurationValueIsNull As Boolean
	Dim m__ConfigurationPCIsNull As Boolean
	''' <summary>
	''' Search strings of the current fill, stored by Fill and FillPage and read back by
	''' executePrivate.
	''' </summary>
	Private AV8strKey as String
	Private AV9strValu as String
	Private AV10strPC as String
	''' <summary>
	''' Wildcard-padded forms of the search strings that are actually bound to the command
	''' parameters.
	''' </summary>
	Private lV8strKey as String
	Private lV9strValu as String
	Private lV10strPC as String
	Private m_ConfigurationKey as String
	Private m_ConfigurationValue as String
	Private m_ConfigurationPC as String
	Private dsDefault As DataStore
	Private resourceManager as System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmxConfigurationsSelect1 As Deklarit.Data.ReadWriteCommand
	Private xConfigurationsSelect1 As System.Data.IDataReader
	Private cmxConfigurationsSelect2 As Deklarit.Data.ReadWriteCommand
	Private xConfigurationsSelect2 As System.Data.IDataReader


	''' <summary>
	''' Builds the data store for the SqlClient provider and the configured connection string, then
	''' sets the default sort of ConfigurationPC ascending and its order strings.
	''' </summary>
	Public Sub New()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, _
			"System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		Init_order_Xconfigurations()

		' Fill and FillPage recompute both strings, so changes made to Order after construction
		' still take effect.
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

	Public Property Order() As System.Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Builds an ORDER BY clause from the OrderAttribute list; an empty list gives "". With
	''' ConfigurationPC ascending, True gives " ORDER BY  TM1.[ConfigurationPC]" and False gives the
	''' same with " DESC".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) as String
		Dim RetSql As String
		Dim Separator as String
		Dim orderAttribute As OrderAttribute

		RetSql = ""
		Separator = ""

		If ListOrder.Count > 0 Then
			Separator = " ORDER BY "
		End If
		For Each orderAttribute in ListOrder
			' Passing False flips every direction: ascending entries get DESC and descending
			' entries lose it, which yields the reverse order.
			If orderAttribute.OrderAttributeAscending = AscendingOrder Then
				RetSql = RetSql  & Separator  & " " & orderAttribute.OrderAttributeString
			Else
				RetSql = RetSql  & Separator  & " " & orderAttribute.OrderAttributeString & " DESC"
			End If
			Separator = ", "
		Next

		Return RetSql
	End Function

	''' <summary>
	''' One sort key. Its column expression is looked up once, at construction, so the Attribute
	''' value must be a valid index into attributeNames.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New( _
			ByVal attributeName As Attribute, _
			ByVal ascending As Boolean)
			OrderAttributeName = attributeName
			OrderAttributeAscending = ascending
			OrderAttributeString = vwConfigurationsDataAdapter.attributeNames(OrderAttributeName)
		End Sub
		Public Sub New(ByVal attributeName As Attribute)
			OrderAttributeName = attributeName
			OrderAttributeAscending = true
			OrderAttributeString = vwConfigurationsDataAdapter.attributeNames(OrderAttributeName)
		End Sub
	End Class 'OrderAttribute


	''' <summary>
	''' Fixed value; the setter ignores whatever is assigned.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property


	''' <summary>
	''' Returns a new empty collection on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim tableMappingCollection As System.Data.Common.DataTableMappingCollection

			tableMappingCollection = New System.Data.Common.DataTableMappingCollection
			Return tableMappingCollection
		End Get
	End Property

	''' <summary>
	''' Returns the data set's existing tables as an array without reading any schema from the
	''' database; schemaType is not used.
	''' </summary>
	Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dataTables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function

	''' <summary>
	''' The adapter only reads; any attempt to write changes back raises InvalidOperationException.
	''' </summary>
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Creates the three AnsiString parameters through the SqlClient provider factory on first
	''' call. Their values stay unset until SetFillParameters assigns them.
	''' </summary>
	Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim param0 As DbParameter
			param0 = factory.CreateParameter()
			param0.ParameterName = "strKey"
			param0.DbType = DbType.AnsiString
			Dim param1 As DbParameter
			param1 = factory.CreateParameter()
			param1.ParameterName = "strValue"
			param1.DbType = DbType.AnsiString
			Dim param2 As DbParameter
			param2 = factory.CreateParameter()
			param2.ParameterName = "strPC"
			param2.DbType = DbType.AnsiString
			fillDataParameters = New DbParameter() {param0, param1, param2}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' Stores the arguments in the order key, value, PC; the parameterless Fill and FillPage
	''' overloads read them back by these positions.
	''' </summary>
	Private Sub SetFillParameters(ByVal strKey as String, ByVal strValue as String, ByVal strPC as String)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End if
		fillDataParameters(0).Value = strKey
		fillDataParameters(1).Value = strValue
		fillDataParameters(2).Value = strPC
	End Sub

	Function Fill(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey as String, ByVal strValue as String, ByVal strPC as String) As Integer Implements IvwConfigurationsDataAdapter.Fill
		Initialize()
		vwConfigurationsSet = dataSet

		SetFillParameters(strKey, strValue, strPC)

		AV8strKey = strKey
		AV9strValu = strValue
		AV10strPC = strPC
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		' Counting before and after excludes rows the data set already held: with 5 existing rows
		' and 3 read, Fill returns 3.
		Dim rowsBefore As Integer = dataSet.xConfigurations.Rows.Count
		' Cleanup disposes the data store even when the connection or the query fails.
		try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' A start of 0 with a maximum of -1 selects the unpaged query in executePrivate, and
			' its loop then reads every row.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		' Returns the number of rows read.
		Return dataSet.xConfigurations.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Same steps as Fill but for one page of rows; it returns 0 whatever number of rows was added.
	''' </summary>
	Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey as String, ByVal strValue as String, ByVal strPC as String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
		Initialize()
		vwConfigurationsSet = dataSet

		SetFillParameters(strKey, strValue, strPC)

		AV8strKey = strKey
		AV9strValu = strValue
		AV10strPC = strPC
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Cleanup in Finally disposes the data store even when the count query fails.
	''' </summary>
	Function GetRecordCount(ByVal strKey as String, ByVal strValue as String, ByVal strPC as String) As Integer Implements IvwConfigurationsDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(strKey, strValue, strPC)
			Return GetInternalRecordCount(strKey, strValue, strPC)
		Finally
			Cleanup()
		end try
	End Function

	''' <summary>
	''' Applies the same WHERE clause as executePrivate but selects only COUNT(*), so the count
	''' matches what an unpaged Fill with the same arguments would read.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strKey as String, ByVal strValue as String, ByVal strPC as String) As Integer
		Dim m_WhereString As String
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		m_WhereString = " WHERE " + filterString + " (" + "TM1.[ConfigurationKey]" + " like '%' + @strKey + '%') AND (" + "TM1.[ConfigurationValue]" + " like '%' + @strValue + '%') AND (" + "TM1.[ConfigurationPC]" + " like '%' + @strPC + '%')"
		scmdbuf = "SELECT COUNT(*)" + " FROM [" + "xConfigurations" + "]" + " TM1" + m_WhereString + "  "
		cmxConfigurationsSelect1 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none yet, so they are never added twice.
		If cmxConfigurationsSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxConfigurationsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
			cmxConfigurationsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strValue", DbType.AnsiString, 50))
			cmxConfigurationsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPC", DbType.AnsiString, 50))
		End If
		' Each search string is right-trimmed and passed to PadRight with 50 and "%", which
		' matches the 50-character parameter size; the SQL also wraps the value in '%', so it
		' matches anywhere in the column.
		lV8strKey = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strKey), 50, "%")
		lV9strValu = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strValue), 50, "%")
		lV10strPC = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strPC), 50, "%")
		cmxConfigurationsSelect1.setParameter(0, lV8strKey)
		cmxConfigurationsSelect1.setParameter(1, lV9strValu)
		cmxConfigurationsSelect1.setParameter(2, lV10strPC)
		cmxConfigurationsSelect1.ErrorMask = cmxConfigurationsSelect1.ErrorMask or ErrorMask.NoRowsAffected
		xConfigurationsSelect1 = cmxConfigurationsSelect1.FetchData()
		' A NULL count is reported as 0.
		If xConfigurationsSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = xConfigurationsSelect1.GetInt32(0)
		End If
		xConfigurationsSelect1.Close()
		Return m_RecordCount
	End Function

	''' <summary>
	''' A typed set is filled directly. Any other DataSet gets a temporary typed set filled and then
	''' merged in, so the caller's set receives the same rows.
	''' </summary>
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwConfigurationsDataAdapter.Fill
		vwConfigurationsSet = TryCast(dataSet, vwConfigurationsDataSet)
		If vwConfigurationsSet IsNot Nothing Then
			Return Fill(vwConfigurationsSet)
		Else
			vwConfigurationsSet = New vwConfigurationsDataSet()
			Dim rowsLoaded As Integer = Fill(vwConfigurationsSet)
			dataSet.Merge(vwConfigurationsSet)
			Return rowsLoaded
		End If
	End Function

	Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
		vwConfigurationsSet = TryCast(dataSet, vwConfigurationsDataSet)
		If vwConfigurationsSet IsNot Nothing Then
			Return FillPage(vwConfigurationsSet, startRow, maxRows)
		Else
			vwConfigurationsSet = New vwConfigurationsDataSet()
			FillPage(vwConfigurationsSet, startRow, maxRows)
			dataSet.Merge(vwConfigurationsSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Reuses the search strings stored by an earlier call; if none were ever stored there is
	''' nothing to search with, and ArgumentException is thrown.
	''' </summary>
	Function Fill(ByVal dataSet As vwConfigurationsDataSet) As Integer Implements IvwConfigurationsDataAdapter.Fill
		If fillDataParameters IsNot Nothing Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString())
		Else
			Throw New System.ArgumentException()
		End If
		Return 0
	End Function

	Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwConfigurationsDataAdapter.FillPage
		If fillDataParameters IsNot Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), startRow, maxRows)
		Else
			Throw New System.ArgumentException()
		End If
		Return 0
	End Function


	''' <summary>
	''' Builds one of three SELECTs from startRow and maxRows, then copies each result row into the
	''' target data set. It relies on connDefault, the AV search fields and the order strings being
	''' set by the caller.
	''' </summary>
	Sub executePrivate(startRow As Integer, maxRows As Integer)
		m_WhereString = " WHERE " + filterString + "  (" + "TM1.[ConfigurationKey]" + " like '%' + @strKey + '%') AND (" + "TM1.[ConfigurationValue]" + " like '%' + @strValue + '%') AND (" + "TM1.[ConfigurationPC]" + " like '%' + @strPC + '%')"
		If maxRows >= 0 Then
			' The first page needs no row numbering: TOP limits the result and orderString sorts
			' it.
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC] " + " FROM [" + "xConfigurations" + "]" + " TM1" + m_whereString + ""
				scmdbuf = scmdbuf + orderString + ""
			Else
				If m_WhereString.TrimEnd(" ") = "".TrimEnd(" ") Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				' Later pages number the rows in Order and keep one range. For example, startRow
				' 20 and maxRows 10 give DK_PAGENUM BETWEEN 21 AND 30. Order must stay non-empty
				' here, because orderString supplies the ORDER BY that the row numbering needs.
				scmdbuf = " SELECT * FROM ( SELECT  TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC], ROW_NUMBER() OVER  ( "
				scmdbuf = scmdbuf + orderString
				scmdbuf = scmdbuf + " ) AS DK_PAGENUM  " + " FROM [" + "xConfigurations" + "]" + " TM1 "  + m_WhereString
				scmdbuf = scmdbuf + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow+maxRows).ToString()
			End If
		Else
			' A negative maxRows means no paging: every matching row, sorted.
			scmdbuf = "SELECT TM1.[ConfigurationKey], TM1.[ConfigurationValue], TM1.[ConfigurationPC]" + " FROM [" + "xConfigurations" + "]" + " TM1" + m_whereString + ""
			scmdbuf = scmdbuf + orderString + " "
		End if
		cmxConfigurationsSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmxConfigurationsSelect2.IDbCommand.Parameters.Count = 0 Then
			cmxConfigurationsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
			cmxConfigurationsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strValue", DbType.AnsiString, 50))
			cmxConfigurationsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPC", DbType.AnsiString, 50))
		End If
		' The patterns come from the AV fields stored by Fill or FillPage, not from the parameter
		' array.
		lV8strKey = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strKey), 50, "%")
		lV9strValu = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strValu), 50, "%")
		lV10strPC = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV10strPC), 50, "%")
		cmxConfigurationsSelect2.setParameter(0, lV8strKey)
		cmxConfigurationsSelect2.setParameter(1, lV9strValu)
		cmxConfigurationsSelect2.setParameter(2, lV10strPC)
		cmxConfigurationsSelect2.ErrorMask = cmxConfigurationsSelect2.ErrorMask or ErrorMask.NoRowsAffected
		xConfigurationsSelect2 = cmxConfigurationsSelect2.FetchData()
		Dim RowCount as Integer
		RowCount = 0

		' Stops after maxRows rows. A maxRows of -1 never equals the count, so every row is read,
		' while 0 stops at once.
		while cmxConfigurationsSelect2.HasMoreRows AndAlso RowCount <> maxRows
			' getstring sets the matching IsNull flag, and the IIf calls below then store DBNull
			' instead of the string.
			m_ConfigurationKey = dsDefault.Db.getstring(xConfigurationsSelect2, 0, m__ConfigurationKeyIsNull)
			m_ConfigurationValue = dsDefault.Db.getstring(xConfigurationsSelect2, 1, m__ConfigurationValueIsNull)
			m_ConfigurationPC = dsDefault.Db.getstring(xConfigurationsSelect2, 2, m__ConfigurationPCIsNull)
			rowxConfigurations = vwConfigurationsSet.xConfigurations.NewxConfigurationsRow()
			rowxConfigurations.Item("ConfigurationKey") = IIf(m__ConfigurationKeyIsNull, Convert.DBNull, m_ConfigurationKey)
			rowxConfigurations.Item("ConfigurationValue") = IIf(m__ConfigurationValueIsNull, Convert.DBNull, m_ConfigurationValue)
			rowxConfigurations.Item("ConfigurationPC") = IIf(m__ConfigurationPCIsNull, Convert.DBNull, m_ConfigurationPC)


			AddRowXconfigurations()

			RowCount = RowCount + 1
			' Advancing the reader here sets the flag that the loop tests before the next row.
			cmxConfigurationsSelect2.HasMoreRows = xConfigurationsSelect2.Read()
		End While
		xConfigurationsSelect2.Close()

		Cleanup

	End Sub
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' AcceptChanges marks the added row Unchanged, so the filled data set carries no pending
	''' inserts.
	''' </summary>
	Private Sub AddRowXconfigurations()

		vwConfigurationsSet.xConfigurations.AddxConfigurationsRow(rowxConfigurations)

		rowxConfigurations.AcceptChanges()

	End Sub


	''' <summary>
	''' Setting it also rebuilds filterString, which every later query puts directly into its WHERE
	''' clause.
	''' </summary>
	Public Property Filter As String Implements IvwConfigurationsDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property


	''' <summary>
	''' Default sort used until Order is replaced: ConfigurationPC ascending.
	''' </summary>
	Private Sub Init_order_Xconfigurations()
		Order = New System.Collections.ArrayList()
		Order.Add(New OrderAttribute(Attribute.ConfigurationPC, True))
	End Sub

	''' <summary>
	''' Order must match the Attribute enum: Key, Value, PC.
	''' </summary>
	Private Shared attributeNames As String() = new String() { "TM1.[ConfigurationKey]", "TM1.[ConfigurationValue]", "TM1.[ConfigurationPC]" }
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary>
	''' Resets all per-call fields so that one fill's values cannot leak into the next, and loads
	''' the resource managers.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

		AV8strKey = ""
		AV9strValu = ""
		AV10strPC = ""
		scmdbuf = ""
		m_WhereString = ""
		lV8strKey = ""
		lV9strValu = ""
		lV10strPC = ""
		m_RecordCount = 0
		sWhereSep = ""
		m__ConfigurationKeyIsNull = false
		m_ConfigurationKey = ""
		m__ConfigurationValueIsNull = false
		m_ConfigurationValue = ""
		m__ConfigurationPCIsNull = false
		m_ConfigurationPC = ""

		' With no explicit transaction, or once the one held has ended, the one stored in this
		' thread's named data slot is used.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If
	End Sub
End Class    
