' Fills a typed countries data set from the xCountries table. It keeps rows whose CountryCode and
' CountryName contain the given code and name text, plus any extra condition set through Filter.
' Each public fill resets per-call state in Initialize, stores the search values in the shared
' parameter array and rebuilds the ORDER BY from Order. It then gets a connection joined to the
' current or thread-slot transaction and hands off to executePrivate, which builds the SQL, copies
' rows into the set and disposes the data store. Paged fills first count matches to decide whether
' the page exists, and Update always throws.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Reflection
Imports System.Threading

Public Class vwCountriesDataAdapter
Implements IvwCountriesDataAdapter, IDataAdapter

Private vwCountriesSet As vwCountriesDataSet
Private daCurrentTransaction As IDbTransaction
Private filterCondition As String
Private filterString As String
Private filterStringCond As String
Private orderString As String
Private reverseOrderString As String
Private orderArray As ArrayList
''' <summary>
''' Shared by GetFillParameters, SetFillParameters and the parameterless Fill and FillPage
''' overloads, which read back the last search values from it.
''' </summary>
Private fillDataParameters() As DbParameter
Private rowxCountries as vwCountriesDataSet.xCountriesRow



Private m_RecordCount As Integer
Private m_TopRowCount As Integer
Private m_CountryID As Long
Private scmdbuf As String
Private m_WhereString As String
Private sWhereSep As String
Private m__CountryIDIsNull As Boolean
Private m__CountryCodeIsNull As Boolean
Private m__CountryNameIsNull As Boolean
Private AV8strCode as String
Private AV9strName as String
Private lV8strCode As String
Private lV9strName As String
Private m_CountryCode As String
   Private m_CountryName As String

''' <summary>
''' Created once per adapter; Cleanup disposes it at the end of each fill or count.
''' </summary>
Private dsDefault As DataStore  = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
Private resourceManager As ResourceManager
Private resourceManagerTables As ResourceManager
Private connDefault As ReadWriteConnection

Private cmxCountriesSelect1 As ReadWriteCommand
Private xCountriesSelect1 As IDataReader
Private cmxCountriesSelect2 As ReadWriteCommand
Private xCountriesSelect2 As IDataReader



Public Sub New ()
	MyBase.New
	Init_order_Xcountries
	' Order starts empty, so both order strings start empty and the SQL has no ORDER BY until
	' entries are added to Order.
	orderString = GetOrderString(Order, true)
	reverseOrderString = GetOrderString(Order, false)
End Sub

   Public Property Transaction() As IDbTransaction
     Get
       Transaction = daCurrentTransaction
     End Get
     Set(ByVal Value As IDbTransaction)
       daCurrentTransaction = Value
     End Set
   End Property

   Public Property Order() As ArrayList
     Get
       Order = orderArray
     End Get
     Set(ByVal Value As ArrayList)
       orderArray = Value
     End Set
   End Property

   ''' <summary>
   ''' Joins the Order entries into an ORDER BY clause, adding DESC when an entry's ascending flag
   ''' differs from AscendingOrder, so passing false gives the reverse order. For example,
   ''' CountryName ascending and CountryID descending give " ORDER BY  TM1.[CountryName],
   ''' TM1.[CountryID] DESC" for true and " ORDER BY  TM1.[CountryName] DESC,  TM1.[CountryID]" for
   ''' false. An empty list gives an empty string.
   ''' </summary>
   Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
     Dim orderAttr As OrderAttribute
     Dim orderStr As String = ""
     Dim orderSep As String = ""

     If ListOrder.Count > 0 Then orderSep = " ORDER BY "
     For Each orderAttr In ListOrder
       If orderAttr.OrderAttributeAscending = AscendingOrder Then
         orderStr &= orderSep & " " & orderAttr.OrderAttributeString
       Else
         orderStr &= orderSep & " " & orderAttr.OrderAttributeString & " DESC"
       End If
       orderSep = ", "
     Next

     Return orderStr
   End Function

Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
	Get
		MissingMappingAction = System.Data.MissingMappingAction.Passthrough
	End Get
	Set
	End Set
End Property


Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
	Get
		MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
	End Get
	Set 
	End Set
End Property

	

''' <summary>
''' Each get returns a new, empty collection, so mappings added to it are not kept.
''' </summary>
Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
     Get
	Dim mappingCollection As DataTableMappingCollection = New DataTableMappingCollection
	TableMappings = mappingCollection
     End Get
   End Property

''' <summary>
''' Returns the tables already in the data set without reading the database; schemaType is not used.
''' </summary>
Public Overridable Function [FillSchema](ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
	Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1){}
	dataSet.Tables.CopyTo(tables, 0)
       Return tables
End Function

   Public Overridable Function [Update](ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
       Throw New InvalidOperationException()
   End Function

   ''' <summary>
   ''' Builds the two ANSI string parameters, strCode then strName, on the first call and returns
   ''' the same array afterward.
   ''' </summary>
   Public Overridable  Function [GetFillParameters]() As IDataParameter() Implements IDataAdapter.GetFillParameters
     If fillDataParameters Is Nothing Then
       Dim factory As DbProviderFactory
       factory = DbProviderFactories.GetFactory("System.Data.SqlClient")

       Dim strCodeParam As DbParameter = factory.CreateParameter()
       strCodeParam.ParameterName = "strCode"
       strCodeParam.DbType = DbType.AnsiString

       Dim strNameParam As DbParameter = factory.CreateParameter()
       strNameParam.ParameterName = "strName"
       strNameParam.DbType = DbType.AnsiString

       fillDataParameters = New DbParameter() _
          {strCodeParam, _
           strNameParam _
          }
     End If

     Return fillDataParameters
   End Function

''' <summary>
''' The parameter array is created on the first call. Every call stores the given values in
''' it.
''' </summary>
Private Sub SetFillParameters (ByVal strCode as String, ByVal strName as String)
     If fillDataParameters Is Nothing Then
       Dim parameters As IDataParameter() = GetFillParameters()
     End If
	fillDataParameters(0).Value = strCode
	fillDataParameters(1).Value = strName
End Sub

  ''' <summary>
  ''' Returns the rows added, taken as the row count after the fill minus the count before: with 3
  ''' rows already in xCountries and 10 after, it returns 7. Order strings are rebuilt because Order
  ''' may have been replaced since construction. A maxRows of -1 makes executePrivate read every
  ''' matching row.
  ''' </summary>
  Public Overridable  Function [Fill](ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String) As Integer Implements IvwCountriesDataAdapter.Fill
	Initialize()
	vwCountriesSet = dataSet
	SetFillParameters(strCode, strName)
	AV8strCode = strCode
	AV9strName = strName
	orderString = GetOrderString(Order, true)
	reverseOrderString = GetOrderString(Order, false)
	
	Dim rowsBefore As Integer = dataSet.xCountries.Rows.Count
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			executePrivate(0,-1)
		Finally
			Cleanup()
		End Try
	
	Fill = dataSet.xCountries.Rows.Count - rowsBefore
   End Function

   ''' <summary>
   ''' Same steps as Fill, but reads at most maxRows rows starting at startRow; the return value is
   ''' always 0, not the number of rows read.
   ''' </summary>
   Public Overridable  Function [FillPage](ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage
	Initialize()
	vwCountriesSet = dataSet
	SetFillParameters(strCode, strName)
	AV8strCode = strCode
	AV9strName = strName
	orderString = GetOrderString(Order, true)
	reverseOrderString = GetOrderString(Order, false)
	
	Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		executePrivate(startRow, maxRows)
	Finally
		Cleanup()
	End Try
	
	FillPage = 0
   End Function

Public Overridable Function GetRecordCount (ByVal strCode As String, ByVal strName As String) As Integer Implements IvwCountriesDataAdapter.GetRecordCount
	Try
		Initialize()
		SetFillParameters(strCode, strName)
		GetRecordCount = GetInternalRecordCount(strCode, strName)
	Finally
		Cleanup()
	End Try
End Function

   Private Function GetInternalRecordCount (ByVal strCode As String, ByVal strName as String) As Integer
       
       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
	Dim sWhereString as String = " WHERE " & filterString & "  ([CountryCode] like '%' + @strCode + '%') AND ([CountryName] like '%' + @strName + '%')"
	scmdbuf = "SELECT COUNT(*) FROM [xCountries] TM1" + sWhereString + "  " 
   	cmxCountriesSelect1 = connDefault.GetCommand(scmdbuf, False)
	' The pair is added only when the command has no parameters, so it is not added twice.
	If cmxCountriesSelect1.IDbCommand.Parameters.Count = 0 Then
	    cmxCountriesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
   		cmxCountriesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
	End If
	

	' Each search value is right-trimmed and padded with "%" to the 50-character parameter size,
	' then bound at index 0 for strCode and 1 for strName, the order in which the parameters were
	' added.
	lV8strCode = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strCode), 50, "%")
	lV9strName = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strName), 50, "%")
	cmxCountriesSelect1.SetParameter(0,lV8strCode)
	cmxCountriesSelect1.SetParameter(1,lV9strName)
	
	cmxCountriesSelect1.ErrorMask = cmxCountriesSelect1.ErrorMask Or ErrorMask.LogError
	xCountriesSelect1 = cmxCountriesSelect1.FetchData()
	If xCountriesSelect1.IsDBNull(0) Then
		m_RecordCount = 0
	Else 
		m_RecordCount = xCountriesSelect1.GetInt32(0)
	End If
	xCountriesSelect1.Close()
	Return m_RecordCount
   End Function

   ''' <summary>
   ''' A typed data set is filled directly. Any other DataSet is filled through a new typed set,
   ''' which is then merged into it, and the count of rows added to the typed set is returned. The
   ''' search values are those last stored in the parameter array.
   ''' </summary>
   Public Overridable   Function [Fill](ByVal dataSet As DataSet) As Integer Implements IvwCountriesDataAdapter.Fill, IDataAdapter.Fill
	vwCountriesSet = TryCast(dataSet, vwCountriesDataSet)
	If vwCountriesSet IsNot Nothing Then
		Return [Fill](vwCountriesSet)
	End If
	vwCountriesSet = new vwCountriesDataSet()
		Dim rowsAdded As Integer = [Fill](vwCountriesSet)
        dataSet.Merge(vwCountriesSet)
	Return rowsAdded
   End Function

Public Overridable Function [FillPage](ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage
	vwCountriesSet = TryCast(dataSet, vwCountriesDataSet)
	If vwCountriesSet IsNot Nothing Then
		Return [FillPage](vwCountriesSet, startRow, maxRows)
	End If
	vwCountriesSet = new vwCountriesDataSet()
		[FillPage](vwCountriesSet, startRow, maxRows)
       dataSet.Merge(vwCountriesSet)
	Return 0
   End Function

''' <summary>
''' Reuses the search values last stored by SetFillParameters and throws ArgumentException if the
''' parameter array was never created.
''' </summary>
Public Overridable Function [Fill] (ByVal dataSet As vwCountriesDataSet) As Integer Implements IvwCountriesDataAdapter.Fill
	If Not (fillDataParameters Is Nothing) Then
		Return [Fill](dataSet, fillDataParameters(0).Value.ToString(),fillDataParameters(1).Value.ToString())
	Else
		Throw New ArgumentException()
	End If
	Return 0
End Function

Public Overridable Function [FillPage] (ByVal dataSet As vwCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCountriesDataAdapter.FillPage 
	If Not (fillDataParameters Is Nothing) Then
		[FillPage](dataSet, fillDataParameters(0).Value.ToString(),fillDataParameters(1).Value.ToString(), startRow, maxRows)
	Else
		Throw New ArgumentException()
	End If
	Return 0
End Function

''' <summary>
''' Builds and runs one of three SELECTs: all matching rows when maxRows is negative, TOP maxRows
''' when startRow is 0, or a nested TOP query that skips startRow rows. Rows are copied one at a
''' time into xCountries, and the data store is disposed at the end.
''' </summary>
Public Sub executePrivate(ByVal  startRow As Integer, ByVal maxRows As Integer)
	m_WhereString = " WHERE " & filterString & "  (TM1.[CountryCode] like '%' + @strCode + '%') AND (TM1.[CountryName] like '%' + @strName + '%')" 
	
	Dim result As Integer
	' A negative maxRows means no limit: the read loop also stops at i = maxRows, which a counter
	' rising from 0 never reaches when maxRows is -1.
	If maxRows >= 0 Then
		
		If startRow = 0 Then
               scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName] FROM [xCountries] TM1" + m_WhereString + "" + orderString + ""
		Else
			If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
				sWhereSep =  " WHERE "
			Else
				sWhereSep = " AND "
			End If
			
			' Counts the matches first so that a page past the end returns before the nested query
			' runs.
			result = GetInternalRecordCount(AV8strCode, AV9strName)
			' Rows available on the page: with 25 matches, startRow 20 and maxRows 10, 25 is below
			' 30 but at least 20, giving 5. With startRow 30 it gives 0, and the method returns
			' with nothing added; the caller's Finally still disposes the data store.
			m_TopRowCount = CInt(IIf(result >= startRow + maxRows, maxRows, IIf(result >= startRow, result - startRow, 0)))
			 
			if m_TopRowCount = 0 Then
				Return
			End If
			
               ' The innermost TOP startRow picks the IDs to skip. The middle query takes the
               ' next maxRows IDs, and the outer query returns those rows in order. All three
               ' levels use the same order; with Order empty they sort by CountryID, so TOP
               ' picks the same rows at every level.
               Dim pageOrder As String = orderString
               If pageOrder = "" Then pageOrder = " ORDER BY TM1.[CountryID]"
               ' For startRow 20 and maxRows 10, this returns the rows whose CountryID is among
               ' the TOP 10 matching IDs that are NOT IN the TOP 20 matching IDs, sorted by
               ' pageOrder.
               scmdbuf = "SELECT TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName] FROM [xCountries] TM1 WHERE TM1.[CountryID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[CountryID]  FROM [xCountries] TM1" + m_WhereString + "" + sWhereSep + "TM1.[CountryID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[CountryID]  FROM [xCountries] TM1" + m_WhereString + "" + pageOrder + ")" + pageOrder + ")" + pageOrder + ""
		End If
	Else
           scmdbuf = "SELECT TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName] FROM [xCountries] TM1" + m_WhereString + "" + orderString + " " 
	End If
       cmxCountriesSelect2 = connDefault.GetCommand(scmdbuf, False)

       If cmxCountriesSelect2.IDbCommand.Parameters.Count = 0 Then
           cmxCountriesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
           cmxCountriesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
       End If


	lV8strCode = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strCode), 50, "%")
	lV9strName = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strName), 50, "%")
	cmxCountriesSelect2.SetParameter(0,lV8strCode)
	cmxCountriesSelect2.SetParameter(1,lV9strName)
	
	cmxCountriesSelect2.ErrorMask = cmxCountriesSelect2.ErrorMask Or ErrorMask.LogError
	xCountriesSelect2 = cmxCountriesSelect2.FetchData()
	Dim i As Integer = 0

	' Stops when the reader has no more rows or once maxRows rows have been copied.
	While cmxCountriesSelect2.HasMoreRows AndAlso i <> maxRows
		' Each Get sets its IsNull flag, which decides below whether the column gets DBNull or the
		' value read.
		m_CountryID = dsDefault.Db.GetInt64( xCountriesSelect2, 0, m__CountryIDIsNull)
		m_CountryCode = dsDefault.Db.GetString( xCountriesSelect2, 1, m__CountryCodeIsNull)
		m_CountryName = dsDefault.Db.GetString( xCountriesSelect2, 2, m__CountryNameIsNull)
		
		rowxCountries = vwCountriesSet.xCountries.NewxCountriesRow()
		rowxCountries("CountryID") = IIf(m__CountryIDIsNull,Convert.DBNull, m_CountryID)
		rowxCountries("CountryCode") = IIf(m__CountryCodeIsNull,Convert.DBNull, m_CountryCode)
		rowxCountries("CountryName") = IIf(m__CountryNameIsNull,Convert.DBNull, m_CountryName)
		AddRowXcountries()
		i = i + 1
		cmxCountriesSelect2.HasMoreRows = xCountriesSelect2.Read()
	End While
	xCountriesSelect2.Close()
	' Disposes the data store here as well; the Finally in Fill and FillPage calls Cleanup again.
	Cleanup()
	
   End Sub


Protected Sub Cleanup()
	dsDefault.Dispose()
   End Sub

''' <summary>
''' AcceptChanges marks each added row as unchanged, so the filled set holds no pending inserts.
''' </summary>
Private Sub AddRowXcountries()
	vwCountriesSet.xCountries.AddxCountriesRow(rowxCountries)
	rowxCountries.AcceptChanges()
End Sub

''' <summary>
''' Setting the filter also rebuilds filterString through QueryHelper.AddFilterString. That text
''' goes right after WHERE in every query, ahead of the code and name conditions.
''' </summary>
Public Property Filter() As String Implements IvwCountriesDataAdapter.Filter
	Get
		Return filterCondition
	End Get
	Set(ByVal Value As String)
		filterCondition = Value
		filterString = QueryHelper.AddFilterString(filterCondition)
	End Set
End Property

Private Sub Init_order_Xcountries
	Order = New ArrayList
End Sub


   ''' <summary>
   ''' The enum value indexes attributeNames, so CountryCode returns "TM1.[CountryCode]".
   ''' </summary>
   Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
	Return attributeNames(attribute)
End Function

   Public Enum Attribute
	CountryID
	CountryCode
	CountryName
   End Enum

   ''' <summary>
   ''' Must list the columns in the same order as the Attribute enum, since enum values are used as
   ''' indexes here.
   ''' </summary>
   Private Shared attributeNames() As String = {"TM1.[CountryID]", "TM1.[CountryCode]", "TM1.[CountryName]"}

   ''' <summary>
   ''' One ORDER BY entry for Order. The one-argument constructor makes it ascending, and
   ''' OrderAttributeString is the column text that GetOrderString writes.
   ''' </summary>
   Public Class OrderAttribute
       Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
       Public OrderAttributeString As String

       Public Sub New (ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
           Me.OrderAttributeName = orderAttributeName
           Me.OrderAttributeAscending = orderAttributeAscending
           Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
       End Sub
       Public Sub New(ByVal orderAttributeName As Attribute) 
           Me.OrderAttributeName = orderAttributeName
           Me.OrderAttributeAscending = true
           Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
      End Sub

End Class

''' <summary>
''' Resets every per-call field so that values from an earlier call cannot reach the next query, and
''' resolves the transaction before a connection is requested.
''' </summary>
Private Sub Initialize 
	resourceManager = Deklarit.Utils.ResourceManager.Instance
	resourceManagerTables = new ResourceManager("Tables", Assembly.GetExecutingAssembly())
	AV8strCode = ""
	AV9strName = ""
	scmdbuf = ""
	m_WhereString = ""
	lV8strCode = ""
	lV9strName = ""
	m_RecordCount = 0
	sWhereSep = ""
	m_TopRowCount = 0
	m__CountryIDIsNull = false
	m_CountryID = 0
	m__CountryCodeIsNull = false
	m_CountryCode = ""
	m__CountryNameIsNull = false
	m_CountryName = "" 

	If Transaction is Nothing OrElse Transaction.Connection Is Nothing Then
           ' With no live transaction set, the transaction stored in the thread's named slot is
           ' used, so fills join an ambient transaction.
           Transaction = Thread.GetData( Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
       End If
End Sub
End Class
