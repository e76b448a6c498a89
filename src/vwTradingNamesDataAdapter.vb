#Region "Imports statements"

Option Strict Off

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Resources

Imports Deklarit.Data

Imports WeldaTra.vwTradingNamesDataSet

#End Region


#Region "vwTradingNamesDataAdapter Class"
''' <summary> 
''' vwTradingNamesDataAdapter class. 
''' Implements the IDataAdapter interface. 
''' </summary> 
''' <remarks></remarks>
Public Class vwTradingNamesDataAdapter
	Implements IDataAdapter
	Implements IvwTradingNamesDataAdapter

	Private vwTradingNamesSet As vwTradingNamesDataSet
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As Collections.ArrayList
	Private fillDataParameters() As DbParameter
	Private rowqTradingNames As vwTradingNamesDataSet.qTradingNamesRow
	Private m_RecordCount As Int32
	Private AV8intComp As Long
	Private m_TradingNameID As Long
	Private m_CompanyID As Long
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__TradingNameIDIsNull As Boolean
	Private m__TradingNameCodeIsNull As Boolean
	Private m__TradingNameDescriptionIsNull As Boolean
	Private m__CompanyIDIsNull As Boolean
	Private m_TradingNameCode As String
	Private m_TradingNameDescription As String
	Private dsDefault As DataStore
	Private m_ResourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmqTradingNamesSelect1 As ReadWriteCommand
	Private qTradingNamesSelect1 As System.Data.IDataReader
	Private cmqTradingNamesSelect2 As ReadWriteCommand
	Private qTradingNamesSelect2 As System.Data.IDataReader

	''' <summary>
	''' Indexed by the Attribute enum value, so entries must stay in the order 0 to 2 of that
	''' enum.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[TradingNameID]", "TM1.[TradingNameCode]", "TM1.[TradingNameDescription]"}

	'Constructeur
	Public Sub New()
		dsDefault = New DataStore(New SqlServer2005Handler, _
		"System.Data.SqlClient", _
		Configuration.ConnectionString, _
		DeklaritTransaction.TransactionSlotName)

		'	On the client, construct the default elements in the collection.
		Init_order_Qtradingnames()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary> 
	''' Transaction property.
	''' </summary> 
	''' <remarks></remarks>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	''' <summary> 
	''' OrderAttribute class. 
	''' </summary> 
	''' <param name="OrderAttributeName">Attribute used in the order.</param>
	''' <remarks>This class represents an order element.</remarks>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, _
					   ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' The column text is fixed when the element is built, so it follows the
			' attributeNames entry at that moment.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	''' <summary> 
	''' GetOrderString static method. 
	''' </summary> 
	''' <param name="ListOrder">Order collection.</param>
	''' <param name="AscendingOrder">Indicates the ascending or descending order.</param>
	''' <returns>the order string</returns>
	''' <remarks>returns the order string of the given collection.</remarks>
	Public Shared Function GetOrderString(ByVal ListOrder As Collections.ArrayList, _
										  ByVal AscendingOrder As Boolean) As String
		Dim SubOrder As OrderAttribute
		Dim localOrderString As String = ""
		Dim localSeparator As String = ""

		If ListOrder.Count > 0 Then
			localSeparator = " ORDER BY "
		End If

		Dim dk_iter3 As IEnumerator

		Try
			dk_iter3 = ListOrder.GetEnumerator
			Do While dk_iter3.MoveNext
				' Option Strict Off lets this conversion happen at run time, so any element
				' that is not an OrderAttribute throws InvalidCastException here.
				SubOrder = dk_iter3.Current

				' A direction flag equal to the one requested gives the plain column; any
				' other gives DESC. Passing False therefore reverses every element. The
				' default order yields " ORDER BY  TM1.[TradingNameDescription]" and,
				' reversed, the same text followed by " DESC". An empty list yields "".
				If SubOrder.OrderAttributeAscending = AscendingOrder Then
					localOrderString = localOrderString & _
									   localSeparator & " " & _
									   SubOrder.OrderAttributeString
				Else
					localOrderString = localOrderString & _
									   localSeparator & " " & _
									   SubOrder.OrderAttributeString & _
									   " DESC"
				End If

				localSeparator = ", "
			Loop
		Finally
			If TypeOf dk_iter3 Is IDisposable Then
				CType(dk_iter3, IDisposable).Dispose()
			End If
		End Try

		Return localOrderString
	End Function

	''' <summary> 
	''' MissingMappingAction Property. 
	''' </summary> 
	''' <remarks>Not implemented.</remarks>
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' The setter ignores the value, so this always reads Passthrough.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	''' <summary> 
	''' MissingSchemaAction Property. 
	''' </summary> 
	''' <remarks>Not implemented.</remarks>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			' The setter ignores the value, so this always reads Ignore.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	''' <summary> 
	''' TableMappings Property. 
	''' </summary> 
	''' <remarks>Not implemented.</remarks>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection on each call; mappings added to it are not kept.
			Dim collectionPassed As New DataTableMappingCollection
			Return collectionPassed
		End Get
	End Property

	''' <summary> 
	''' FillSchema method. 
	''' </summary> 
	''' <param name="dataSet">DataSet to fill.</param>
	''' <param name="schemaType">SchemaType information.</param>
	''' <returns>the DataTable array filled.</returns>
	''' <remarks>Not implemented.</remarks>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim fillSchemaDataTable() As System.Data.DataTable

		ReDim fillSchemaDataTable(dataSet.Tables.Count - 1)
		dataSet.Tables.CopyTo(fillSchemaDataTable, 0)

		Return fillSchemaDataTable
	End Function

	''' <summary> 
	''' Update method. 
	''' </summary> 
	''' <param name="dataSet">DataSet to update.</param>
	''' <returns>0 if the update is done. </returns>
	''' <remarks>Not implemented.</remarks>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' Always throws; this adapter writes nothing back.
		Throw New System.InvalidOperationException
	End Function

	''' <summary> 
	''' GetFillParameters method. 
	''' </summary> 
	''' <returns>fillDataParameters Array of fillDataParameters</returns>
	''' <remarks>Not implemented.</remarks>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		Dim prf As DbProviderFactory
		Dim intCompanyIDParam As DbParameter

		If fillDataParameters Is Nothing Then
			' Built once and kept; later calls return the same array.
			prf = DbProviderFactories.GetFactory("System.Data.SqlClient")
			intCompanyIDParam = prf.CreateParameter()
			intCompanyIDParam.ParameterName = "intCompanyID"
			intCompanyIDParam.DbType = DbType.Int64
			fillDataParameters = New DbParameter() {intCompanyIDParam}
		End If
		Return fillDataParameters
	End Function

	''' <summary> 
	''' SetFillParameters method. 
	''' </summary> 
	''' <param name="intCompanyID">Identifiant du company</param>
	''' <remarks></remarks>
	Private Sub SetFillParameters(ByVal intCompanyID As Long)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = intCompanyID
	End Sub

	''' <summary> 
	''' Fill method. 
	''' </summary> 
	''' <param name="dataSet">DataSet to fill.</param>
	''' <param name="intCompanyID">Identifiant du company</param>
	''' <returns>the number of rows loaded.</returns>
	''' <remarks></remarks>
	Public Overridable Function Fill(ByVal dataSet As vwTradingNamesDataSet, _
									 ByVal intCompanyID As Long) As Integer _
									 Implements IvwTradingNamesDataAdapter.Fill

		' Initialize must run first. It picks up a transaction from the thread slot before the
		' connection is taken, and it resets AV8intComp, which is only set afterwards.
		Initialize()
		vwTradingNamesSet = dataSet
		SetFillParameters(intCompanyID)

		' executePrivate binds this value, not fillDataParameters, so it must be set after
		' Initialize has cleared it.
		AV8intComp = intCompanyID
		' Rebuilt on every fill so that changes made to Order after construction take effect.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Dim rowsBefore As Integer = dataSet.qTradingNames.Rows.Count

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' Start at the first row and load with no row limit.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		' The number of rows loaded by this call.
		Return dataSet.qTradingNames.Rows.Count - rowsBefore
	End Function

	''' <summary> 
	''' FillPage method. 
	''' </summary> 
	''' <param name="dataSet">DataSet to fill.</param>
	''' <param name="intCompanyID">Identifiant du company</param>
	''' <param name="startRow">Number of the row to start with.</param>
	''' <param name="maxRows">Maximum number of rows to fetch.</param>
	''' <returns>0 if the fill is done.</returns>
	''' <remarks></remarks>
	Public Overridable Function FillPage(ByVal dataSet As vwTradingNamesDataSet, _
										 ByVal intCompanyID As Long, _
										 ByVal startRow As Integer, _
										 ByVal maxRows As Integer) As Integer _
										 Implements IvwTradingNamesDataAdapter.FillPage

		Initialize()
		vwTradingNamesSet = dataSet
		SetFillParameters(intCompanyID)

		AV8intComp = intCompanyID
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary> 
	''' GetRecordCount method. 
	''' </summary> 
	''' <param name="intCompanyID">CompanyID.</param>
	''' <returns>record count.</returns>
	''' <remarks></remarks>
	Public Overridable Function GetRecordCount(ByVal intCompanyID As Long) As Integer Implements IvwTradingNamesDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(intCompanyID)
			Return GetInternalRecordCount(intCompanyID)
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary> 
	''' GetInternalRecordCount method. 
	''' </summary> 
	''' <param name="intCompanyID">CompanyID.</param>
	''' <returns>record count.</returns>
	''' <remarks></remarks>
	Private Function GetInternalRecordCount(ByVal intCompanyID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Dim whereString As String
		' Filter goes before the company condition, as in executePrivate, so the count matches
		' what a filtered Fill loads.
		whereString = " " + "WHERE " & filterString & "  TM1.[CompanyID] = @intCompanyID"

		scmdbuf = "SELECT COUNT(*) " & "FROM [qTradingNames] TM1" & whereString & "  "
		cmqTradingNamesSelect1 = connDefault.GetCommand(scmdbuf, False)
		' The parameter is added only when the command has none, so a command that already has
		' it does not get a second one.
		If cmqTradingNamesSelect1.IDbCommand.Parameters.Count = 0 Then
			cmqTradingNamesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int64))
		End If
		cmqTradingNamesSelect1.SetParameter(0, intCompanyID)
		cmqTradingNamesSelect1.ErrorMask = cmqTradingNamesSelect1.ErrorMask Or ErrorMask.IgnoreRowAlreadyExists
		qTradingNamesSelect1 = cmqTradingNamesSelect1.FetchData()
		' A NULL result is counted as 0 rows.
		If qTradingNamesSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			' COUNT(*) returns an int, so GetInt32 fits here.
			m_RecordCount = qTradingNamesSelect1.GetInt32(0)
		End If
		qTradingNamesSelect1.Close()

		Return m_RecordCount
	End Function

	''' <summary> 
	''' Fill method. 
	''' </summary> 
	''' <param name="dataSet">DataSet to fill.</param>
	''' <returns>the number of rows loaded.</returns>
	''' <remarks>using a IDataAdapter interface.</remarks>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill,
																								IvwTradingNamesDataAdapter.Fill
		' A typed set is filled in place. Any other DataSet is filled through a new typed set,
		' which is then merged into it.
		vwTradingNamesSet = TryCast(dataSet, vwTradingNamesDataSet)
		If Not vwTradingNamesSet Is Nothing Then
			Return Fill(vwTradingNamesSet)
		Else
			vwTradingNamesSet = New vwTradingNamesDataSet
			Dim rowsLoaded As Integer = Fill(vwTradingNamesSet)
			dataSet.Merge(vwTradingNamesSet)
			Return rowsLoaded
		End If
	End Function

	''' <summary> 
	''' FillPage method. 
	''' </summary> 
	''' <param name="dataSet">DataSet to fill.</param>
	''' <param name="startRow">Number of the row to start with.</param>
	''' <param name="maxRows">Maximum number of rows to fetch.</param>
	''' <returns>0 if the fill is done.</returns>
	''' <remarks>using a IDataAdapter interface.</remarks>
	Public Overridable Function FillPage(ByVal dataSet As DataSet, _
										 ByVal startRow As Integer, _
										 ByVal maxRows As Integer) As Integer Implements IvwTradingNamesDataAdapter.FillPage
		vwTradingNamesSet = TryCast(dataSet, vwTradingNamesDataSet)
		If Not vwTradingNamesSet Is Nothing Then
			Return FillPage(vwTradingNamesSet, startRow, maxRows)
		Else
			vwTradingNamesSet = New vwTradingNamesDataSet
			FillPage(vwTradingNamesSet, startRow, maxRows)
			dataSet.Merge(vwTradingNamesSet)
			Return 0
		End If
	End Function

	''' <summary> 
	''' Fill method. 
	''' </summary> 
	''' <param name="dataSet">DataSet to fill.</param>
	''' <returns>the number of rows loaded.</returns>
	''' <remarks></remarks>
	Public Overridable Function Fill(ByVal dataSet As vwTradingNamesDataSet) As Integer Implements IvwTradingNamesDataAdapter.Fill
		' A company ID must already be stored by an earlier call that passed intCompanyID;
		' otherwise ArgumentException.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function

	''' <summary> 
	''' FillPage method. 
	''' </summary> 
	''' <param name="dataSet">DataSet to fill.</param>
	''' <param name="startRow">Row to start from.</param>
	''' <param name="maxRows">Maximum rows to fetch.</param>
	''' <returns>0 if the fill is done.</returns>
	''' <remarks></remarks>
	Public Overridable Function FillPage(ByVal dataSet As vwTradingNamesDataSet, _
										 ByVal startRow As Integer, _
										 ByVal maxRows As Integer) As Integer _
										 Implements IvwTradingNamesDataAdapter.FillPage
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function

	''' <summary> 
	''' Private executePrivate method. 
	''' </summary> 
	''' <param name="startRow">Row to start from.</param>
	''' <param name="maxRows">Maximum rows to fetch.</param>
	''' <remarks>DataAdapter query.</remarks>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

		' Filter text is put straight in front of the company condition and nothing is added
		' between them, so it must join onto that condition exactly as it stands. When Filter
		' was never set, the & operator turns Nothing into an empty string and only the
		' company condition remains.
		m_WhereString = " " + "WHERE " & filterString & "  TM1.[CompanyID] = @intCompanyID"

		Dim intCounter As Int32
		' A negative maxRows means no limit; Fill passes -1. With startRow 0 the page size
		' goes into TOP, so TOP 0 returns no rows.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[TradingNameID], TM1.[TradingNameCode], TM1.[TradingNameDescription], TM1.[CompanyID] " & " FROM [qTradingNames] TM1" & m_WhereString & "" & orderString & ""
			Else
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				' startRow counts from zero and ROW_NUMBER counts from one. For example,
				' startRow 20 and maxRows 10 select DK_PAGENUM 21 to 30. OVER needs an ORDER
				' BY, so Order must hold at least one element for this branch.
				scmdbuf = " SELECT * FROM " & _
						  "( SELECT " & _
						  " TM1.[TradingNameID], TM1.[TradingNameCode], TM1.[TradingNameDescription], TM1.[CompanyID], ROW_NUMBER() OVER " & _
						  " ( " & orderString & _
						  " ) AS DK_PAGENUM " & _
						  "  FROM [qTradingNames] TM1 " & m_WhereString & _
						  " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
			End If
		Else
			scmdbuf = "SELECT TM1.[TradingNameID], TM1.[TradingNameCode], TM1.[TradingNameDescription], TM1.[CompanyID] FROM [qTradingNames] TM1" & m_WhereString & "" & orderString & " "
		End If

		cmqTradingNamesSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmqTradingNamesSelect2.IDbCommand.Parameters.Count = 0 Then
			cmqTradingNamesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int64))
		End If
		cmqTradingNamesSelect2.SetParameter(0, AV8intComp)
		cmqTradingNamesSelect2.ErrorMask = cmqTradingNamesSelect2.ErrorMask Or ErrorMask.IgnoreRowAlreadyExists
		qTradingNamesSelect2 = cmqTradingNamesSelect2.FetchData()
		intCounter = 0
		' maxRows -1 never equals the counter, so every row is read. Otherwise the loop stops
		' after maxRows rows even if the query returned more. The first row is read before any
		' Read call, so FetchData leaves the reader on that row and sets HasMoreRows.
		Do While cmqTradingNamesSelect2.HasMoreRows AndAlso intCounter <> maxRows
			m_TradingNameID = dsDefault.Db.GetInt64(qTradingNamesSelect2, 0, m__TradingNameIDIsNull)
			m_TradingNameCode = dsDefault.Db.GetString(qTradingNamesSelect2, 1, m__TradingNameCodeIsNull)
			m_TradingNameDescription = dsDefault.Db.GetString(qTradingNamesSelect2, 2, m__TradingNameDescriptionIsNull)
			m_CompanyID = dsDefault.Db.GetInt64(qTradingNamesSelect2, 3, m__CompanyIDIsNull)
			rowqTradingNames = vwTradingNamesSet.qTradingNames.NewqTradingNamesRow
			' IIf evaluates both branches; the null flag decides whether the column gets
			' DBNull or the value that was read.
			rowqTradingNames("TradingNameID") = IIf(m__TradingNameIDIsNull, Convert.DBNull, m_TradingNameID)
			rowqTradingNames("TradingNameCode") = IIf(m__TradingNameCodeIsNull, Convert.DBNull, m_TradingNameCode)
			rowqTradingNames("TradingNameDescription") = IIf(m__TradingNameDescriptionIsNull, Convert.DBNull, m_TradingNameDescription)

			AddRowQtradingnames()
			intCounter = intCounter + 1
			cmqTradingNamesSelect2.HasMoreRows = qTradingNamesSelect2.Read()
		Loop
		qTradingNamesSelect2.Close()
		Cleanup()
	End Sub


	''' <summary> 
	''' Cleanup method. 
	''' </summary> 
	''' <remarks></remarks>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary> 
	''' Private AddRowQtradingnames method. 
	''' Adds a row to the vwTradingNames dataset.
	''' </summary> 
	''' <remarks></remarks>
	Private Sub AddRowQtradingnames()
		vwTradingNamesSet.qTradingNames.AddqTradingNamesRow(rowqTradingNames)
		' Rows are marked Unchanged, so loaded data does not show up as pending inserts.
		rowqTradingNames.AcceptChanges()
	End Sub

	''' <summary> 
	''' Filter property. 
	''' </summary> 
	''' <remarks></remarks>
	Public Property Filter() As String Implements IvwTradingNamesDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	''' <summary> 
	''' Init_order_Qtradingnames method. 
	''' Adds an order element to the order array.
	''' </summary> 
	''' <remarks></remarks>
	Private Sub Init_order_Qtradingnames()
		Order = New Collections.ArrayList()
		' The default order is description ascending. The constructor builds its order strings
		' from this default, and each fill rebuilds them.
		Order.Add(New OrderAttribute(Attribute.TradingNameDescription, True))
	End Sub

	''' <summary> 
	''' Enumarate the Attributes objects. 
	''' </summary> 
	''' <remarks></remarks>
	Public Enum Attribute
		TradingNameID = 0
		TradingNameCode = 1
		TradingNameDescription = 2
	End Enum

	''' <summary> 
	''' Order property. 
	''' </summary> 
	''' <remarks></remarks>
	Public Property Order() As Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary> 
	''' GetAttributeName method. 
	''' </summary> 
	''' <param name="attribute">Attribute used.</param>
	''' <returns>value if attributes array.</returns>
	''' <remarks></remarks>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary> 
	''' Initialize method. 
	''' </summary> 
	''' <remarks></remarks>
	Private Sub Initialize()

		' Resource managers are fetched on every fill, before any query runs.
		m_ResourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

		' Per-fill state is reset so values from a previous call on the same instance do not
		' carry over.
		AV8intComp = 0
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""

		m__TradingNameIDIsNull = False
		m_TradingNameID = 0

		m__TradingNameCodeIsNull = False
		m_TradingNameCode = ""

		m__TradingNameDescriptionIsNull = False
		m_TradingNameDescription = ""

		m__CompanyIDIsNull = False
		m_CompanyID = 0

		' A transaction set explicitly is kept while it lasts. When none is set, or it has
		' ended, the one stored in the named thread slot is used.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
		End If
	End Sub
End Class
#End Region

#Region "vwTradingNamesDataReader Class"
''' <summary> 
''' vwTradingNamesDataReader class. 
''' Implements the IDisposable interface. 
''' </summary> 
''' <remarks></remarks>
Public Class vwTradingNamesDataReader
	Implements IDisposable

	Private daCurrentTransaction As System.Data.IDbTransaction
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As Collections.ArrayList
	Private scmdbuf As String
	Private m_WhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmqTradingNamesSelect3 As ReadWriteCommand
	Private qTradingNamesSelect3 As System.Data.IDataReader

	''' <summary>
	''' Entries must match the Attribute enum values 0 to 2 in order.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[TradingNameID]", "TM1.[TradingNameCode]", "TM1.[TradingNameDescription]"}

	'Constructor
	Public Sub New()
		' On the client, construct the default elements in the collection.
		Init_order_Qtradingnames()
		' Open rebuilds these strings through init_reader, so the values set here only matter
		' until the first Open.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary> 
	''' init_reader method. 
	''' Initializes the reader object.
	''' </summary> 
	''' <remarks></remarks>
	Private Sub init_reader()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' A new DataStore is created on every Open because Dispose disposes the previous one
		' through Cleanup.
		dsDefault = New DataStore(New SqlServer2005Handler, _
		"System.Data.SqlClient", _
		Configuration.ConnectionString, _
		DeklaritTransaction.TransactionSlotName)
		' init_reader marks the reader closed and Open then sets it open. The order of these
		' two steps matters.
		m_Disposed = False
		m_Closed = True
	End Sub

	''' <summary> 
	''' Transaction property. 
	''' </summary> 
	''' <remarks></remarks>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	''' <summary> 
	''' Open method. 
	''' </summary> 
	''' <param name="intCompanyID">CompanyID</param>
	''' <returns>Dataset reader.</returns>
	''' <remarks></remarks>
	Public Function Open(ByVal intCompanyID As Long) As System.Data.IDataReader
		Dispose()
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = " " + "WHERE " & filterString & "  TM1.[CompanyID] = @intCompanyID"

		scmdbuf = "SELECT TM1.[TradingNameID], TM1.[TradingNameCode], TM1.[TradingNameDescription], TM1.[CompanyID] FROM [qTradingNames] TM1" & m_WhereString & " " & orderString & "  "
		cmqTradingNamesSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmqTradingNamesSelect3.IDbCommand.Parameters.Count = 0 Then
			cmqTradingNamesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int64))
		End If
		cmqTradingNamesSelect3.SetParameter(0, intCompanyID)
		cmqTradingNamesSelect3.ErrorMask = cmqTradingNamesSelect3.ErrorMask Or ErrorMask.IgnoreRowAlreadyExists
		' Outside a transaction the configured reader behavior applies. Inside one, Default
		' keeps the connection open when the reader closes, so the transaction can still use
		' it.
		qTradingNamesSelect3 = cmqTradingNamesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		' The caller owns this reader until Dispose or Close is called on this object.
		Return qTradingNamesSelect3
	End Function

	''' <summary> 
	''' Dispose method. 
	''' </summary> 
	''' <remarks></remarks>
	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag makes Dispose and Close safe to call more than once. It is set before
		' closing, so a failure part way through does not cause a retry.
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Finally blocks make sure the connection is closed and the DataStore
			' disposed even if closing the reader throws.
			Try
				If qTradingNamesSelect3 IsNot Nothing Then qTradingNamesSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary> 
	''' Close method. 
	''' </summary> 
	''' <remarks></remarks>
	Public Sub Close()

		Dispose()
	End Sub

	''' <summary> 
	''' Order property. 
	''' </summary> 
	''' <remarks></remarks>
	Public Property Order() As Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary> 
	''' GetOrderString method. 
	''' </summary> 
	''' <param name="ListOrder">Order element.</param>
	''' <param name="AscendingOrder">ascending value.</param>
	''' <returns>order string</returns>
	''' <remarks></remarks>
	Public Shared Function GetOrderString(ByVal ListOrder As Collections.ArrayList, _
										  ByVal AscendingOrder As Boolean) As String
		Dim SubOrder As OrderAttribute
		Dim localOrderString As String = ""
		Dim localSeparator As String = ""

		' The ORDER BY prefix is only used before the first element; each later element is
		' joined with a comma.
		If ListOrder.Count > 0 Then
			localSeparator = " ORDER BY "
		End If

		Dim dk_iter4 As IEnumerator

		Try
			dk_iter4 = ListOrder.GetEnumerator
			Do While dk_iter4.MoveNext
				SubOrder = dk_iter4.Current

				If SubOrder.OrderAttributeAscending = AscendingOrder Then
					localOrderString = localOrderString & _
									   localSeparator & " " & _
									   SubOrder.OrderAttributeString
				Else
					localOrderString = localOrderString & _
									   localSeparator & " " & _
									   SubOrder.OrderAttributeString & _
									   " DESC"
				End If

				localSeparator = ", "
			Loop
		Finally
			If TypeOf dk_iter4 Is IDisposable Then
				CType(dk_iter4, IDisposable).Dispose()
			End If
		End Try

		Return localOrderString
	End Function

	''' <summary> 
	''' Filter property. 
	''' </summary> 
	''' <remarks></remarks>
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	''' <summary> 
	''' Init_order_Qtradingnames method. 
	''' adds an order element to the order array.
	''' </summary> 
	''' <remarks></remarks>
	Private Sub Init_order_Qtradingnames()
		Order = New Collections.ArrayList()
		' The default order is description ascending. Callers can replace Order before Open.
		Order.Add(New OrderAttribute(Attribute.TradingNameDescription, True))
	End Sub

	''' <summary> 
	''' GetAttributeName method. 
	''' </summary> 
	''' <param name="attribute">Attribute used.</param>
	''' <returns>attributeName for the given attribute value.</returns>
	''' <remarks></remarks>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary> 
	''' Cleanup method. 
	''' </summary> 
	''' <remarks></remarks>
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	''' <summary> 
	''' Initialize method. 
	''' </summary> 
	''' <remarks></remarks>
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""

		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
		End If
	End Sub

	''' <summary> 
	''' Enumaration of TradingNames attributes. 
	''' </summary> 
	''' <remarks></remarks>
	Public Enum Attribute
		TradingNameID = 0
		TradingNameCode = 1
		TradingNameDescription = 2
	End Enum

	''' <summary> 
	''' OrderAttribute class. 
	''' </summary> 
	''' <param name="OrderAttributeName">Attribute to order.</param>
	''' <remarks></remarks>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, _
					   ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' Indexed by the Attribute enum value, so attributeNames must keep the enum's
			' order.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

End Class
#End Region
