Option Strict On
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Reflection
Imports System.Configuration
Imports WeldaTra.DeklaritTransaction

''' <summary>
''' Reads users from the joined xUsers and xPrivileges tables that match a name, password and active
''' flag, and loads them into the xUsers table of an sLogonDataSet. Writing back is not supported,
''' and Update always throws.
''' </summary>
Public Class sLogonDataAdapter
	Implements IDataAdapter
	Implements IsLogonDataAdapter

	'   Datasets
	Private sLogonSet As sLogonDataSet

	''' <summary>
	''' The DataStore is asked for a connection on this transaction. When it is empty or has no
	''' connection, Initialize replaces it with the value held in the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction


	'   Order Properties
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	''' <summary>
	''' GetOrderString builds these ORDER BY clauses from Order. Every Fill and FillPage builds them
	''' again, so changes made to Order after construction take effect.
	''' </summary>
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' GetFillParameters creates this array once and SetFillParameters fills it. The Fill and
	''' FillPage overloads that take only a dataset read their criteria back from it.
	''' </summary>
	Private fillDataParameters() As DbParameter

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = value
		End Set
	End Property

	'   Row
	Private rowxUsers As sLogonDataSet.xUsersRow

	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer

	Private m_PrivilegeLevel As Int32
	Private m_UserID As Int64
	Private m_PrivilegeID As Int64
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String

	'   Variables locales mediante regla ( E ) - C
	Private AV10blnIsA As Boolean
	Private m__UserIDIsNull As Boolean
	Private m__PrivilegeLevelIsNull As Boolean
	Private m__PrivilegeDescriptionIsNull As Boolean
	Private m__UserIsActiveIsNull As Boolean
	Private m_UserIsActive As Boolean
	Private m__PrivilegeIDIsNull As Boolean
	Private m__UserPasswordIsNull As Boolean
	Private m__UserNameIsNull As Boolean

	'   Variables locales mediante regla ( ) - C
	Private AV8strName As String
	Private AV9strPass As String

	'   Variables de programa
	Private m_PrivilegeDescription As String
	Private m_UserPassword As String
	Private m_UserName As String

	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As ReadWriteConnection
	Private cmxUsersSelect1 As ReadWriteCommand
	Private xUsersSelect1 As IDataReader
	Private cmxUsersSelect2 As ReadWriteCommand
	Private xUsersSelect2 As IDataReader
	Enum Attribute
		UserID
		PrivilegeLevel
		PrivilegeDescription
		UserIsActive
	End Enum

	''' <summary>
	''' The positions must follow the Attribute enum, because CInt of a member indexes this array. A
	''' new enum member needs its column name at the same position.
	''' </summary>
	Private Shared attributeNames() As String = _
		New String() {"TM1.[UserID]", "T2.[PrivilegeLevel]", "T2.[PrivilegeDescription]", "TM1.[UserIsActive]"}

	''' <summary>
	''' An entry for the Order list: the column, its direction and the SQL column name, which is
	''' looked up once from attributeNames.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = sLogonDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
		End Sub
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = sLogonDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
		End Sub
	End Class
	Public Sub New()
		MyBase.New()
		' The DataStore is built once here for SQL Server through SqlClient. It takes the
		' connection string from Configuration and the thread slot name used for ambient
		' transactions.
		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Xusers()
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	''' <summary>
	''' Joins the entries into one clause and flips every direction when AscendingOrder is False.
	''' For example, [UserID ascending, PrivilegeLevel descending] gives " ORDER BY  TM1.[UserID],
	''' T2.[PrivilegeLevel] DESC" for True and " ORDER BY  TM1.[UserID] DESC,  T2.[PrivilegeLevel]"
	''' for False. An empty list gives "".
	''' </summary>
	Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim OrderString As String = ""
		Dim SeparatorString As String = ""
		Dim SingleOrder As OrderAttribute
		If ListOrder.Count > 0 Then
			SeparatorString = " ORDER BY "
		End If

		For Each SingleOrder In ListOrder
			If SingleOrder.OrderAttributeAscending = AscendingOrder Then
				OrderString = OrderString & SeparatorString & " " & SingleOrder.OrderAttributeString
			Else
				OrderString = OrderString & SeparatorString & " " & SingleOrder.OrderAttributeString & " DESC"
			End If
			SeparatorString = ", "
		Next
		Return OrderString
	End Function

	''' <summary>
	''' The value is fixed, and the setter discards whatever it is given; MissingSchemaAction below
	''' behaves the same way.
	''' </summary>
	Public Overloads Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Overloads Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	Public Overloads ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each call, so any mappings added to it are not
			' kept.
			Return New DataTableMappingCollection()
		End Get
	End Property

	''' <summary>
	''' Returns the dataset's existing tables without querying the database; schemaType is not used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim a(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(a, 0)
		Return a
	End Function

	Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		Throw New System.InvalidOperationException()
	End Function

	''' <summary>
	''' The three criteria parameters are built on the first call, and the same array is returned on
	''' later calls. A caller can assign values here and later call Fill(dataSet) or
	''' FillPage(dataSet, ...) without passing criteria.
	''' </summary>
	Public Overridable Overloads Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim parameterstrName As DbParameter = factory.CreateParameter
			parameterstrName.ParameterName = "strName"
			parameterstrName.DbType = DbType.AnsiString

			Dim parameterstrPassword As DbParameter = factory.CreateParameter
			parameterstrPassword.ParameterName = "strPassword"
			parameterstrPassword.DbType = DbType.AnsiString

			Dim parameterblnIsActive As DbParameter = factory.CreateParameter
			parameterblnIsActive.ParameterName = "blnIsActive"
			parameterblnIsActive.DbType = DbType.Boolean

			fillDataParameters = New DbParameter() {parameterstrName, parameterstrPassword, parameterblnIsActive}
		End If
		Return fillDataParameters
	End Function

	Private Sub SetFillParameters(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		' Positions 0 to 2 hold the name, password and active flag, the order in which the
		' dataset-only overloads read them back.
		fillDataParameters(0).Value = strName
		fillDataParameters(1).Value = strPassword
		fillDataParameters(2).Value = blnIsActive
	End Sub

	''' <summary>
	''' Stores the criteria both in the shared parameters and in the AV fields that executePrivate
	''' binds, then reads every matching row (maxRows is -1). It returns how many rows the table
	''' gained: 3 rows before and 5 after gives 2.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer Implements IsLogonDataAdapter.Fill
		Initialize()
		sLogonSet = dataSet

		SetFillParameters(strName, strPassword, blnIsActive)

		AV8strName = strName
		AV9strPass = strPassword
		AV10blnIsA = blnIsActive

		OrderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
		Dim rowsBefore As Integer = dataSet.xUsers.Rows.Count

		Try
			' Because Cleanup runs in Finally, the DataStore is disposed even when the query
			' throws.
			connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
			executePrivate(0, - 1)
		Finally
			Cleanup()
		End Try
		Return dataSet.xUsers.Rows.Count - rowsBefore
	End Function

	''' <summary>
	''' Works like Fill but reads one page. It returns 0 whatever is loaded, so callers count rows
	''' from the table or from GetRecordCount.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsLogonDataAdapter.FillPage
		Initialize()
		sLogonSet = dataSet

		SetFillParameters(strName, strPassword, blnIsActive)

		AV8strName = strName
		AV9strPass = strPassword
		AV10blnIsA = blnIsActive

		OrderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)

		Try
			connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	Public Overridable Overloads Function GetRecordCount(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer Implements IsLogonDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(strName, strPassword, blnIsActive)
			' Setting the shared parameters here also makes these criteria the defaults for a
			' later Fill(dataSet).
			Return GetInternalRecordCount(strName, strPassword, blnIsActive)
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts rows using the same join and WHERE text as executePrivate, so the paging arithmetic
	''' agrees with the rows a fill would see. executePrivate also calls it while its own connection
	''' is open.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer
		connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
		' The count applies Filter the same way the fills do.
		Dim m_WhereStringRC As String = " WHERE " & filterString & "  (TM1.[UserName] = @strName)" & " AND (TM1.[UserPassword] = @strPassword)" & " AND (TM1.[UserIsActive] = @blnIsActive)"

		scmdbuf = "SELECT COUNT(*) " & "FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereStringRC & "  "
		cmxUsersSelect1 = connDefault.GetCommand(scmdbuf, False)
		With cmxUsersSelect1
			' Parameters are added only when the command has none. Their values are then set by
			' position, in the order they were added.
			If .IDbCommand.Parameters.Count = 0 Then
				.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
				.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strPassword", DbType.AnsiString, 50))
				.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
			End If
			.SetParameter(0, strName)
			.SetParameter(1, strPassword)
			.SetParameter(2, blnIsActive)
			.ErrorMask = .ErrorMask Or ErrorMask.Lock
			xUsersSelect1 = .FetchData
		End With
		' A null COUNT result is read as 0.
		If xUsersSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = xUsersSelect1.GetInt32(0)
		End If
		xUsersSelect1.Close()
		Return m_RecordCount
	End Function

	''' <summary>
	''' An untyped dataset is filled through a fresh sLogonDataSet and then merged in. The caller
	''' gets the rows, but sLogonSet afterwards points at the temporary set.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IsLogonDataAdapter.Fill
		sLogonSet = TryCast(dataSet, sLogonDataSet)
		If (Not sLogonSet Is Nothing) Then
			Return Fill(sLogonSet)
		Else
			sLogonSet = New sLogonDataSet
			Dim rowsAdded As Integer = Fill(sLogonSet)
			dataSet.Merge(sLogonSet)
			Return rowsAdded
		End If
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsLogonDataAdapter.FillPage
		sLogonSet = TryCast(dataSet, sLogonDataSet)
		If (Not sLogonSet Is Nothing) Then
			Return FillPage(sLogonSet, startRow, maxRows)
		Else
			sLogonSet = New sLogonDataSet
			FillPage(sLogonSet, startRow, maxRows)
			dataSet.Merge(sLogonSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Reuses the criteria left in fillDataParameters and throws ArgumentException if
	''' GetFillParameters or a criteria fill has not run first. Each value is turned into text, and
	''' the third must parse as "True" or "False".
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As sLogonDataSet) As Integer Implements IsLogonDataAdapter.Fill
		If (Not fillDataParameters Is Nothing) Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, Boolean.Parse(fillDataParameters(2).Value.ToString))
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function

	''' <summary>
	''' The paged version of the overload above; it always returns 0.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As sLogonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsLogonDataAdapter.FillPage
		If (Not fillDataParameters Is Nothing) Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, Boolean.Parse(fillDataParameters(2).Value.ToString), startRow, maxRows)
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function
	''' <summary>
	''' A negative maxRows means no limit: i counts up from 0, so the loop test i &lt;&gt; maxRows
	''' never becomes false and every row is read.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE " & filterString & "  (TM1.[UserName] = @strName)" & " AND (TM1.[UserPassword] = @strPassword)" & " AND (TM1.[UserIsActive] = @blnIsActive)"
			If maxRows >= 0 Then
				' Pages need a fixed order, so without an Order they are taken in UserID order.
				Dim pageOrderString As String = orderString
				If pageOrderString = "" Then
					pageOrderString = " ORDER BY TM1.[UserID]"
				End If
				' The first page only needs TOP maxRows in page order.
				If startRow = 0 Then
					scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[UserID], T2.[PrivilegeLevel], T2.[PrivilegeDescription], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[UserPassword], TM1.[UserName] " & "FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereString & "" & pageOrderString & ""
				Else
					' m_WhereString was just built starting with " WHERE ", so this test always
					' picks " AND " to join the NOT IN condition.
					If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
						sWhereSep = " WHERE "
					Else
						sWhereSep = " AND "
					End If
					Dim rcount As Integer = Me.GetInternalRecordCount(AV8strName, AV9strPass, AV10blnIsA)

					' With 25 matching rows, startRow 20 and maxRows 10, 25 < 30 but 25 >= 20, so
					' 5 rows remain. With startRow 30 the result is 0 and the sub returns before
					' querying, leaving the table unchanged; the caller's Finally still runs
					' Cleanup.
					m_TopRowCount = CInt(IIf(rcount >= startRow + maxRows, maxRows, IIf(rcount >= startRow, rcount - startRow, 0)))
					If m_TopRowCount = 0 Then Exit Sub
					' The innermost TOP startRow takes the UserIDs of the earlier pages, and the
					' middle TOP maxRows takes the next UserIDs after those. The outer query then
					' fetches those rows in page order, so startRow 20 and maxRows 10 return rows
					' 21 to 30.
					scmdbuf = "SELECT TM1.[UserID], T2.[PrivilegeLevel], T2.[PrivilegeDescription], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[UserPassword], TM1.[UserName] " & "FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & " WHERE TM1.[UserID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[UserID] " & " FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereString & "" & sWhereSep & "TM1.[UserID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[UserID] " & " FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereString & "" & pageOrderString & ")" & pageOrderString & ")" & pageOrderString & ""
				End If
			Else
				' The unpaged read uses orderString as it is, so with no Order the row order is
				' left to the database.
				scmdbuf = "SELECT TM1.[UserID], T2.[PrivilegeLevel], T2.[PrivilegeDescription], TM1.[UserIsActive], TM1.[PrivilegeID], TM1.[UserPassword], TM1.[UserName] " & "FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" & m_WhereString & "" & orderString & " "
			End If
		cmxUsersSelect2 = connDefault.GetCommand(scmdbuf, False)
		With cmxUsersSelect2
			If .IDbCommand.Parameters.Count = 0 Then
				.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
				.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strPassword", DbType.AnsiString, 50))
				.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
			End If
			' The values bound here are the AV copies stored by Fill and FillPage, not
			' fillDataParameters.
			.SetParameter(0, AV8strName)
			.SetParameter(1, AV9strPass)
			.SetParameter(2, AV10blnIsA)
			.ErrorMask = .ErrorMask Or ErrorMask.Lock
			xUsersSelect2 = .FetchData
		End With

		Dim i As Integer = 0
		' HasMoreRows is the command's flag: FetchData sets it, and Read refreshes it after each
		' row.
		Do While cmxUsersSelect2.HasMoreRows AndAlso i <> maxRows

			' Columns are read by SELECT position: 0 UserID, 1 PrivilegeLevel, 2
			' PrivilegeDescription, 3 UserIsActive, 4 PrivilegeID, 5 UserPassword, 6 UserName.
			' Each IsNull flag records whether that column was null.
			m_UserID = dsDefault.Db.GetInt64(xUsersSelect2, 0, m__UserIDIsNull)
			m_PrivilegeLevel = Me.dsDefault.Db.GetInt32(xUsersSelect2, 1, m__PrivilegeLevelIsNull)
			m_PrivilegeDescription = Me.dsDefault.Db.GetString(xUsersSelect2, 2, m__PrivilegeDescriptionIsNull)
			m_UserIsActive = Me.dsDefault.Db.GetBoolean(xUsersSelect2, 3, m__UserIsActiveIsNull)
			m_PrivilegeID = Me.dsDefault.Db.GetInt64(xUsersSelect2, 4, m__PrivilegeIDIsNull)
			m_UserPassword = Me.dsDefault.Db.GetString(xUsersSelect2, 5, m__UserPasswordIsNull)
			m_UserName = Me.dsDefault.Db.GetString(xUsersSelect2, 6, m__UserNameIsNull)
			m_PrivilegeLevel = Me.dsDefault.Db.GetInt32(xUsersSelect2, 1, m__PrivilegeLevelIsNull)
			m_PrivilegeDescription = Me.dsDefault.Db.GetString(xUsersSelect2, 2, m__PrivilegeDescriptionIsNull)
			' Only the four Attribute columns are copied into the row, with nulls stored as
			' DBNull.Value.
			rowxUsers = Me.sLogonSet.xUsers.NewxUsersRow
			rowxUsers.Item("UserID") = IIf(m__UserIDIsNull, CObj(DBNull.Value), m_UserID)
			rowxUsers.Item("PrivilegeLevel") = IIf(m__PrivilegeLevelIsNull, CObj(DBNull.Value), m_PrivilegeLevel)
			rowxUsers.Item("PrivilegeDescription") = IIf(m__PrivilegeDescriptionIsNull, CObj(DBNull.Value), m_PrivilegeDescription)
			rowxUsers.Item("UserIsActive") = IIf(m__UserIsActiveIsNull, CObj(DBNull.Value), m_UserIsActive)

			AddRowXusers()
			i += 1
			cmxUsersSelect2.HasMoreRows = xUsersSelect2.Read
		Loop
		xUsersSelect2.Close()
		' The DataStore is disposed here and again in the caller's Finally.
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	Private Sub AddRowXusers()
		Me.sLogonSet.xUsers.AddxUsersRow(Me.rowxUsers)
		' AcceptChanges leaves the new row Unchanged, so loaded rows do not appear as pending
		' inserts.
		Me.rowxUsers.AcceptChanges()
	End Sub

	''' <summary>
	''' Keeps the raw condition. The value returned by AddFilterString, held in filterString, is
	''' what goes into the WHERE clause, right after " WHERE " and before the fixed conditions.
	''' </summary>
	Public Property Filter() As String Implements IsLogonDataAdapter.Filter
		Get
			Return Me.filterCondition
		End Get
		Set(ByVal Value As String)
			Me.filterCondition = Value
			filterString = QueryHelper.AddFilterString(Me.filterCondition)
		End Set
	End Property

	''' <summary>
	''' The list holds OrderAttribute entries and is read only when a fill or count builds its ORDER
	''' BY.
	''' </summary>
	Public Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property
	Private Sub Init_order_Xusers()
		Me.Order = New ArrayList
	End Sub
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return sLogonDataAdapter.attributeNames(CInt(attribute))
	End Function
	''' <summary>
	''' Runs at the start of each public fill and count. It resets the per-query state but keeps
	''' Filter, Order and fillDataParameters.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

		AV8strName = ""
		AV9strPass = ""
		AV10blnIsA = False
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__UserIDIsNull = False
		m_UserID = 0
		m__PrivilegeLevelIsNull = False
		m_PrivilegeLevel = 0
		m__PrivilegeDescriptionIsNull = False
		m_PrivilegeDescription = ""
		m__UserIsActiveIsNull = False
		m_UserIsActive = False
		m__PrivilegeIDIsNull = False
		m_PrivilegeID = 0
		m__UserPasswordIsNull = False
		m_UserPassword = ""
		m__UserNameIsNull = False
		m_UserName = ""
		' A transaction that no longer has a connection is replaced by the thread slot's value,
		' which may itself be Nothing.
		If (Transaction Is Nothing) OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub
End Class
