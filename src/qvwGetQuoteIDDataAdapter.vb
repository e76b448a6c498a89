' Reads rows of the qQuote table into the typed qvwGetQuoteIDDataSet, as a read-only IDataAdapter.
' A row is read when its QuoteNo matches a prefix pattern and its QuoteIsActive equals a given
' flag. The two fill calls that take explicit arguments reset per-call state in Initialize, store
' the arguments in fields and rebuild the ORDER BY text from Order. They then open a connection
' from the data store and hand off to executePrivate, which builds the SQL, runs it and adds the
' rows. The data store is disposed in Finally. Paging asks GetInternalRecordCount for the match
' count first, reusing the same fields and connection.
Option Strict Off
Option Explicit On 

Imports Deklarit.Data
Imports Deklarit.Utils
Imports System
Imports System.Data
Imports System.Threading

Imports System.Data.Common

Public Class qvwGetQuoteIDDataAdapter
  Implements IDataAdapter
  Implements IqvwGetQuoteIDDataAdapter

	''' <summary>
	''' Typed data set being filled; each fill call sets it, and executePrivate and AddRowQquote use
	''' it to create and add rows.
	''' </summary>
	Private qvwGetQuoteIDSet As qvwGetQuoteIDDataSet
	''' <summary>
	''' Transaction passed to the data store when a connection is opened; Initialize replaces it
	''' from the thread slot when it is Nothing or has ended.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private filterCondition As String
	''' <summary>
	''' SQL form of Filter, built by the Filter setter and placed ahead of the fixed WHERE
	''' conditions; it is Nothing when no Filter was set, which concatenates as empty.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String

  Public Sub New()
		MyBase.New()
		' The data store is created once here, and Cleanup disposes it after every fill or count
		' call.
		dsDefault = New DataStore(New SqlServer2005Handler, _
				"System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Qquote
		' Order is empty at this point, so both strings are empty; each fill call rebuilds them.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
  End Sub
	
	Public Property Transaction As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	Private orderArray As ArrayList
	
	Public Property Order As ArrayList
		Get
			Return orderArray
		End Get
		Set
			orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' Builds an ORDER BY clause from a list of OrderAttribute items, and AscendingOrder False
	''' flips each item's direction. Example: QuoteID ascending then QuoteIsActive descending, with
	''' AscendingOrder True, gives " ORDER BY  TM1.[QuoteID],  TM1.[QuoteIsActive] DESC". An empty
	''' list gives an empty string, and a Nothing list throws on Count.
	''' </summary>
	Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
		Dim currentOrder As OrderAttribute
		Dim orderString As String = ""
		Dim preString As String = ""

		If ListOrder.Count > 0 Then preString = " ORDER BY "

		For Each currentOrder In ListOrder
			If currentOrder.OrderAttributeAscending = AscendingOrder Then
				orderString += preString & " " & currentOrder.OrderAttributeString
			Else
				orderString += preString & " " & currentOrder.OrderAttributeString & " DESC"
			End If
			' Items after the first are joined with a comma instead of the ORDER BY keyword.
			preString = ", "
		Next

		Return orderString
	End Function

	''' <summary>
	''' The setter discards its value and the getter always reports Passthrough; MissingSchemaAction
	''' does the same with Ignore.
	''' </summary>
	Public Property MissingMappingAction As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(Value As MissingMappingAction)
		End Set
	End Property

  Public Property MissingSchemaAction As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
	  Get
		  Return System.Data.MissingSchemaAction.Ignore
	  End Get
	  Set(Value As MissingSchemaAction)
	  End Set
  End Property

  ''' <summary>
  ''' A new empty collection is built on each read, so mappings added to it are not kept.
  ''' </summary>
  Public ReadOnly Property TableMappings As ITableMappingCollection Implements IDataAdapter.TableMappings
	  Get
		  Dim collection As New DataTableMappingCollection
		  Return collection
	  End Get
  End Property

  ''' <summary>
  ''' Returns the tables already in the data set without changing their schema, and schemaType is
  ''' not used. For a data set with no tables the array bound is -1, which gives an empty array.
  ''' </summary>
  Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
	  Dim dataTables(dataSet.Tables.Count - 1) As DataTable
	  dataSet.Tables.CopyTo(dataTables,0)
	  Return dataTables
  End Function

  ''' <summary>
  ''' Rows can only be read; any update attempt throws InvalidOperationException.
  ''' </summary>
  Public Overridable Function Update(dataSet As DataSet) As Integer Implements IDataAdapter.Update
    Throw New InvalidOperationException
  End Function	

	Private fillDataParameters() As DbParameter
	
  ''' <summary>
  ''' Creates the two parameters once and then returns the same array, so values a caller assigns to
  ''' them are what the parameterless Fill and FillPage overloads read back. The names carry no @
  ''' prefix and only hold the inputs; the SQL commands get their own parameters.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim parameter1 As DbParameter = factory.CreateParameter
      parameter1.ParameterName = "strQuoteNo"
      parameter1.DbType = DbType.AnsiString

      Dim parameter2 As DbParameter = factory.CreateParameter
      parameter2.ParameterName = "blnIsActive"
      parameter2.DbType = DbType.Boolean

	  fillDataParameters = New DbParameter() {parameter1, parameter2}
    End If
    Return fillDataParameters
  End Function

	''' <summary>
	''' Stores the last arguments in the cached parameters so a later parameterless Fill repeats the
	''' same query.
	''' </summary>
	Private Sub SetFillParameters(strQuoteNo As String, blnIsActive As Boolean)
		If fillDataParameters Is Nothing Then
			GetFillParameters
		End If
		fillDataParameters(0).Value = strQuoteNo
		fillDataParameters(1).Value = blnIsActive
	End Sub

	Private rowqQuote As qvwGetQuoteIDDataSet.qQuoteRow
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	
  ''' <summary>
  ''' Returns the number of rows added. Order is re-read here, so changes to Order after
  ''' construction take effect. The data store is disposed in Finally even when the query fails.
  ''' </summary>
  Public Overridable Function Fill(dataSet As qvwGetQuoteIDDataSet, 
  		strQuoteNo As String, blnIsActive As Boolean) As Integer Implements IqvwGetQuoteIDDataAdapter.Fill
		Initialize
		qvwGetQuoteIDSet = dataSet
		SetFillParameters(strQuoteNo, blnIsActive)
		' Must follow Initialize, which resets these fields to empty and False; executePrivate and
		' the page count read the arguments from here.
		AV8strQuot = strQuoteNo
		AV9blnIsAc = blnIsActive
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' Counting the rows already in the table lets the result report only the rows this call
		' added: 4 rows before and 9 after returns 5.
		Dim rowsBefore As Integer = dataSet.qQuote.Rows.Count

    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      ' Start row 0 with maxRows -1 selects the unpaged query, and the row loop never reaches a
      ' count of -1, so every matching row is read.
      executePrivate(0, -1)
    Finally
      Cleanup
    End Try
    
    Return dataSet.qQuote.Rows.Count - rowsBefore
  End Function 'Fill

  ''' <summary>
  ''' Fills one page: it skips the first startRow matching rows and adds at most maxRows rows. It
  ''' returns 0 rather than the number of rows added.
  ''' </summary>
  Public Overridable Function FillPage(dataSet As qvwGetQuoteIDDataSet, 
  		strQuoteNo As String, blnIsActive As Boolean, startRow As Integer, maxRows As Integer) As Integer Implements IqvwGetQuoteIDDataAdapter.FillPage
  	Initialize
		qvwGetQuoteIDSet = dataSet
  	SetFillParameters(strQuoteNo, blnIsActive)
		AV8strQuot = strQuoteNo
		AV9blnIsAc = blnIsActive
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

    Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			executePrivate(startRow, maxRows)
    Finally
      Cleanup
    End Try
    
    Return 0
  End Function

  ''' <summary>
  ''' The count uses the QuoteNo pattern, the active flag and Filter, as Fill does.
  ''' </summary>
  Public Overridable Function GetRecordCount(
  		strQuoteNo As String, blnIsActive As Boolean) As Integer Implements IqvwGetQuoteIDDataAdapter.GetRecordCount
    Try
			' Initialize also picks up the thread's transaction before GetInternalRecordCount
			' opens the connection.
			Initialize()
			SetFillParameters(strQuoteNo, blnIsActive)
			Return GetInternalRecordCount(strQuoteNo, blnIsActive)

		Finally
			Cleanup
		End Try
  End Function
  
  ''' <summary>
  ''' Runs SELECT COUNT(*) with the same WHERE text as executePrivate, so the count matches the rows
  ''' a fill would return. It opens a connection from the data store but leaves disposal to its
  ''' callers. The result is also kept in m_RecordCount.
  ''' </summary>
  Private Function GetInternalRecordCount(
  		strQuoteNo As String, blnIsActive As Boolean) As Integer
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			Dim countCondition As String = " WHERE " & filterString & "  (TM1.[QuoteNo] like @strQuoteNo) AND (TM1.[QuoteIsActive] = @blnIsActive)"

			scmdbuf = "SELECT COUNT(*) FROM [qQuote] TM1" + countCondition + "  "

			cmqQuoteSelect1 = connDefault.GetCommand(scmdbuf, False)

			' Parameters are added only when the command has none, so a command handed back with
			' its parameters already in place is not given a second set.
			If cmqQuoteSelect1.IDbCommand.Parameters.Count = 0 Then
				cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strQuoteNo", DbType.AnsiString, 50))
				cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
			End If

			' Trailing blanks are trimmed and the value is padded with % to 50 characters, which
			' makes it a prefix pattern. "Q12 " becomes Q12 followed by 47 % signs, so LIKE
			' matches every QuoteNo starting with Q12.
			lV8strQuot = StringUtil.PadRight(StringUtil.RTrim(strQuoteNo), 50, "%")

			cmqQuoteSelect1.SetParameter(0, lV8strQuot)
			cmqQuoteSelect1.SetParameter(1, blnIsActive)
			cmqQuoteSelect1.ErrorMask = CType((cmqQuoteSelect1.ErrorMask Or ErrorMask.SQL_NotFound_MASK), ErrorMask)

			qQuoteSelect1 = cmqQuoteSelect1.FetchData()
			' A NULL count is read as 0.
			If qQuoteSelect1.IsDBNull(0) Then
				m_RecordCount = 0
			Else
				m_RecordCount = qQuoteSelect1.GetInt32(0)
			End If
			qQuoteSelect1.Close()
			
			Return m_RecordCount
  End Function

  ''' <summary>
  ''' A typed data set is filled directly. Any other data set gets the rows through a temporary
  ''' typed set merged into it, and the count returned is of the rows added to that temporary set.
  ''' The query arguments come from the cached fill parameters.
  ''' </summary>
  Public Overridable Function Fill(dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IqvwGetQuoteIDDataAdapter.Fill
	  qvwGetQuoteIDSet = TryCast(dataSet, qvwGetQuoteIDDataSet)
	  If qvwGetQuoteIDSet IsNot Nothing Then
		  Return Fill(qvwGetQuoteIDSet)
	  End If
	  qvwGetQuoteIDSet = New qvwGetQuoteIDDataSet
	  Dim rowsAdded As Integer = Fill(qvwGetQuoteIDSet)
	  dataSet.Merge( qvwGetQuoteIDSet )
	  Return rowsAdded
  End Function 'Fill

  Public Overridable Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer Implements IqvwGetQuoteIDDataAdapter.FillPage
	  qvwGetQuoteIDSet = TryCast(dataSet, qvwGetQuoteIDDataSet)
	  If qvwGetQuoteIDSet IsNot Nothing Then
		  Return FillPage(qvwGetQuoteIDSet, startRow, maxRows)
	  End If
	  qvwGetQuoteIDSet = New qvwGetQuoteIDDataSet
	  FillPage(qvwGetQuoteIDSet, startRow, maxRows)
	  dataSet.Merge( qvwGetQuoteIDSet )
	  Return 0
  End Function 'FillPage

  ''' <summary>
  ''' Reuses the arguments held in the cached fill parameters, set by an earlier call with explicit
  ''' arguments or by a caller through GetFillParameters. When the parameters were never created it
  ''' throws ArgumentException. The active flag is recovered by parsing its text.
  ''' </summary>
  Public Overridable Function Fill(dataSet As qvwGetQuoteIDDataSet) As Integer Implements IqvwGetQuoteIDDataAdapter.Fill
    If fillDataParameters IsNot Nothing Then
      Return Fill(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()))
    Else
      Throw New ArgumentException
    End If

    Return 0
  End Function

  Public Overridable Function FillPage(dataSet As qvwGetQuoteIDDataSet, startRow As Integer, 	maxRows As Integer) As Integer Implements IqvwGetQuoteIDDataAdapter.FillPage
    If fillDataParameters IsNot Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), Boolean.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
    Else
      Throw New ArgumentException
    End If

    Return 0
  End Function

	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmqQuoteSelect1 As Deklarit.Data.ReadWriteCommand
	Private qQuoteSelect1 As IDataReader
	Private cmqQuoteSelect2 As Deklarit.Data.ReadWriteCommand
	Private qQuoteSelect2 As IDataReader

	''' <summary>
	''' Builds one of three SELECTs from startRow and maxRows, binds the pattern and flag, and adds
	''' each row read to the typed set.
	''' </summary>
	Public Sub executePrivate(startRow As Integer, maxRows As Integer)
		m_WhereString = " WHERE " & filterString & "  (TM1.[QuoteNo] like @strQuoteNo) AND (TM1.[QuoteIsActive] = @blnIsActive)"

		Dim recordCount As Integer
		If maxRows >= 0 Then
			' Pages need a fixed order, so without an Order they are taken in QuoteID order.
			Dim pageOrderString As String = orderString
			If pageOrderString = "" Then
				pageOrderString = " ORDER BY TM1.[QuoteID]"
			End If
			' The first page skips nothing, so a plain TOP query is enough.
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[QuoteID], TM1.[QuoteIsActive], " + _
					"TM1.[QuoteNo] FROM [qQuote] TM1" + m_WhereString + "" + pageOrderString + ""
			Else
				' Chooses how the NOT IN condition joins the where text: AND when it holds
				' conditions, WHERE when it is empty.
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				' The count uses the arguments stored by the fill call and reopens the connection
				' field from the same data store.
				recordCount = GetInternalRecordCount( AV8strQuot,  AV9blnIsAc)
				' Works out how many rows the page can hold. Example: 25 matching rows, startRow
				' 20, maxRows 10 gives 5. With 15 rows it gives 0, and the method returns with the
				' data set unchanged.
				m_TopRowCount = IIf(recordCount >= startRow + maxRows, maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
				If m_TopRowCount = 0 Then
					Return
				End If
				' Takes the first maxRows QuoteIDs that are not among the first startRow QuoteIDs
				' in the same order. QuoteID must be unique for exactly startRow rows to be
				' skipped.
				scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteIsActive], TM1.[QuoteNo] FROM [qQuote] TM1 WHERE TM1.[QuoteID] IN ( SELECT TOP " & _
					maxRows.ToString() & " TM1.[QuoteID]  FROM [qQuote] TM1" + m_WhereString + "" + sWhereSep & "TM1.[QuoteID] NOT IN ( SELECT TOP " & _
					startRow.ToString() & " TM1.[QuoteID]  FROM [qQuote] TM1" + m_WhereString + "" + pageOrderString & ")" + pageOrderString & ")" + pageOrderString & ""
			End If
		Else
			' Unpaged reads use the Order clause as it is, which may be empty and leave the row
			' order to the server.
			scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteIsActive], TM1.[QuoteNo] FROM [qQuote] TM1" + m_WhereString + "" + orderString + " "
		End If

		cmqQuoteSelect2 = connDefault.GetCommand(scmdbuf, False)

		If cmqQuoteSelect2.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strQuoteNo", DbType.AnsiString, 50))
			cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
		End If

		lV8strQuot = StringUtil.PadRight(StringUtil.RTrim(AV8strQuot), 50, "%")

		cmqQuoteSelect2.SetParameter(0, lV8strQuot)
		cmqQuoteSelect2.SetParameter(1, AV9blnIsAc)
		cmqQuoteSelect2.ErrorMask = CType((cmqQuoteSelect2.ErrorMask Or ErrorMask.SQL_NotFound_MASK), ErrorMask)

		qQuoteSelect2 = cmqQuoteSelect2.FetchData()
		Dim intRowCount As Integer = 0
		' The first row is read before Read is called, so FetchData must leave the reader on the
		' first row with HasMoreRows set. The loop also stops after maxRows rows, for example
		' after 10 for a page of 10.
		While cmqQuoteSelect2.HasMoreRows AndAlso intRowCount <> maxRows
			' Each Get call reports NULL through its flag field, which the row assignments below
			' turn into DBNull.
			m_QuoteID = dsDefault.Db.GetInt64(qQuoteSelect2, 0, m__QuoteIDIsNull)
			m_QuoteIsActive = dsDefault.Db.GetBoolean(qQuoteSelect2, 1, m__QuoteIsActiveIsNull)
			m_QuoteNo = dsDefault.Db.GetString(qQuoteSelect2, 2, m__QuoteNoIsNull)

			rowqQuote = qvwGetQuoteIDSet.qQuote.NewqQuoteRow()

			rowqQuote("QuoteID") = IIf(m__QuoteIDIsNull, Convert.DBNull, m_QuoteID)
			rowqQuote("QuoteIsActive") = IIf(m__QuoteIsActiveIsNull, Convert.DBNull, m_QuoteIsActive)

			AddRowQquote

			intRowCount += 1
			cmqQuoteSelect2.HasMoreRows = qQuoteSelect2.Read
		End While
		qQuoteSelect2.Close
		' Releases the data store once reading ends. The early Return for an empty page skips this
		' and leaves the release to the caller's Finally.
		Cleanup

	End Sub

	Protected Sub Cleanup
		dsDefault.Dispose
	End Sub

	Private m__QuoteIDIsNull As Boolean
	Private m_QuoteID As Long
	Private m__QuoteIsActiveIsNull As Boolean
	Private m_QuoteIsActive As Boolean
	Private m__QuoteNoIsNull As Boolean
	Private m_QuoteNo As String
	

	''' <summary>
	''' AcceptChanges marks each added row Unchanged, so the filled set holds no pending inserts.
	''' </summary>
	Private Sub AddRowQquote
		qvwGetQuoteIDSet.qQuote.AddqQuoteRow(rowqQuote)
		rowqQuote.AcceptChanges()
	End Sub

	''' <summary>
	''' The condition is converted to SQL once, here, so it must be set before the fill or count it
	''' should restrict.
	''' </summary>
	Public Property Filter As String Implements IqvwGetQuoteIDDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set (Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	
	''' <summary>
	''' Each value is an index into attributeNames. A new member needs its column text at the same
	''' position there, or building an OrderAttribute fails with an index error.
	''' </summary>
	Public Enum Attribute
		QuoteID = 0
		QuoteIsActive = 1
	End Enum

  ''' <summary>
  ''' One sort key for Order: the column, its direction and its SQL text, resolved once when
  ''' constructed.
  ''' </summary>
  Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      Me.OrderAttributeString = attributeNames(CType(orderAttributeName, Integer))
    End Sub
    	
    Public Sub New(orderAttributeName As Attribute)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = True
      Me.OrderAttributeString = attributeNames(CType(orderAttributeName, Integer))
    End Sub

  End Class

	''' <summary>
	''' Column text used in ORDER BY clauses, indexed by Attribute.
	''' </summary>
	Private Shared attributeNames As String() =	{"TM1.[QuoteID]", "TM1.[QuoteIsActive]"}

	''' <summary>
	''' Order starts empty, so queries have no ORDER BY until a caller adds OrderAttribute items.
	''' </summary>
	Private Sub Init_order_Qquote
		Order = new ArrayList
	End Sub

    Public Shared Function GetAttributeName(attribute As Attribute) as String
      Return attributeNames(CType(attribute, Integer))
    End Function

	''' <summary>
	''' Clears all per-call state. The transaction is taken from the thread's named slot when none
	''' is set or the one held has ended.
	''' </summary>
	Private Sub Initialize
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		AV8strQuot = ""
		AV9blnIsAc = False
		scmdbuf = ""
		m_WhereString = ""
		lV8strQuot = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__QuoteIDIsNull = False
		m_QuoteID = 0
		m__QuoteIsActiveIsNull = False
		m_QuoteIsActive = False
		m__QuoteNoIsNull = False
		m_QuoteNo = ""
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub
	
	''' <summary>
	''' Joiner placed before the NOT IN condition in a page query.
	''' </summary>
	Private sWhereSep As String

	Private AV9blnIsAc As Boolean
	''' <summary>
	''' Fill arguments kept for executePrivate and the page count; Initialize resets them.
	''' </summary>
	Private AV8strQuot As String

	Private m_WhereString As String
	''' <summary>
	''' SQL text of the command currently being built.
	''' </summary>
	Private scmdbuf As String
	
  Private lV8strQuot As String


End Class 'qvwGetQuoteIDDataAdapter
