Option Strict Off
Imports Deklarit.Data
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Resources
Imports Deklarit.Utils
Imports System.Xml.Serialization
Imports System.Text
Imports System.Data.Common

' 1.0.4224.22929 

''' <summary>
''' Read-only adapter that fills vwPostcodesDataSet with postcodes whose number contains a fragment,
''' sorted by Order, either all at once or one page at a time.
''' </summary>
Public Class vwPostcodesDataAdapter
	Implements System.Data.IDataAdapter
	Implements IvwPostcodesDataAdapter

	''' <summary>
	''' The DataSet used to fill data.
	''' </summary>
	Private vwPostcodesSet As vwPostcodesDataSet

	''' <summary>
	''' Transaction used all DB accesses.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction

	''' <summary>
	''' Filter condition applied to Fill
	''' </summary>
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As System.Collections.ArrayList

 ' Parameters used to limit the result of Fill() method
	Private fillDataParameters() As DbParameter

  #Region "Table vwPostcodesDataAdapter."
	Private rowxPostcodes As vwPostcodesDataSet.xPostcodesRow
	Private m_RecordCount As Integer
  
  Private scmdbuf As String
	Private m_WhereString As String

  Private sWhereSep As String

  Private m__PostcodeIDIsNull As Boolean
  Private m__PostcodeNumberIsNull As Boolean

		Private AV8strPost As String
		Private lV8strPost As String


  Private m_PostcodeNumber As String

  Private m_PostcodeID As Long

  ' ***********************************************************************************
  ' *** table xPostcodes
  ' ***********************************************************************************

  ' Global Variables used for Table xPostcodes

  Private dsDefault As DataStore
  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager

  Private connDefault As ReadWriteConnection

  Private cmxPostcodesSelect1 As ReadWriteCommand
  Private xPostcodesSelect1 As IDataReader
  Private cmxPostcodesSelect2 As ReadWriteCommand
  Private xPostcodesSelect2 As IDataReader


  #End Region
  
	#Region "Generic Routines"

	''' <summary>
	''' Indexed by Attribute, so the order must match that enum.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[PostcodeID]", _
	"TM1.[PostcodeNumber]"}


	''' <summary>
	''' Instantiate a new DataAdapter.
	''' </summary>
	Public Sub New()
		' Created once here and disposed by Cleanup after each fill or count.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		
		Init_order_Xpostcodes()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary>
	''' Transaction to be used for DB access.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	''' <summary>
	''' ArrayList of vwPostcodesDataAdapter.OrderAttribute specifying the current sort order
	''' </summary>
	''' <remarks>Default value contains the primary key in ascending order</remarks>
	Public Property Order() As System.Collections.ArrayList
		Get
			Order = orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

  ''' <summary>
  ''' Create a SQL string from the given OrderAttribute ArrayList
  ''' </summary>
  ''' <param name="ListOrder">OrderAttribute ArrayList to convert</param>
  ''' <param name="AscendingOrder">True to return an ascending order, false for descending</param>
  ''' <returns></returns>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) _
			As String
		' Columns whose direction matches AscendingOrder stay plain and the others get DESC. An
		' empty list yields "".
		Dim strOrder, sep As String
		Dim itm As OrderAttribute
		strOrder = ""
		sep = ""
		If ListOrder.Count > 0 Then
			sep = " ORDER BY "
		End If
		For Each itm In ListOrder
			If itm.OrderAttributeAscending = AscendingOrder Then
				strOrder = strOrder & sep & " " & itm.OrderAttributeString
			Else
				strOrder = strOrder & sep & " " & itm.OrderAttributeString & " DESC"
			End If
			sep = ", "
		Next
		Return strOrder
	End Function

    ''' <summary>
    ''' If the data adapter encounters an unmapped column, ignore it.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction _
     Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores its value; Passthrough is always reported.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' If the data adapter encounters and unknown schema, ignore it.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction _
     Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            ' We don't need to accept parameter values other than IGNORE.
            ' Well accept it, but ignore it and always use IGNORE.
        End Set
    End Property

    ''' <summary>
    ''' Table mappings are not used by this data adapter.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection _
     Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each call, so mappings added to it are not
            ' kept.
            Dim tableMaps As New DataTableMappingCollection()
            Return tableMaps
        End Get
    End Property

    ''' <summary>
    ''' Generates schema information for a DataSet.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) _
     As DataTable() Implements IDataAdapter.FillSchema
        ' We do not collect schema information. Just add the tables that were
        ' created based upon the command at filling time.
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Updates data in the data stores based upon 
    ''' the DataTable's rows that have changed.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer _
     Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so every Update call throws.
        Throw New System.InvalidOperationException
    End Function

    ''' <summary>
    ''' Returns the filter parameters used to Fill from the current DataSet.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() _
     Implements IDataAdapter.GetFillParameters
        ' Built once and then reused. The parameter is named without the @ used in the SQL text.
        If fillDataParameters Is Nothing Then
            ' Create the 1 parameters needed for the SELECT statement, if required
            Dim dpf As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameterName1 As DbParameter = dpf.CreateParameter()
            parameterName1.ParameterName = "strPostcodeNumber"
            parameterName1.DbType = DbType.AnsiString
            fillDataParameters = New DbParameter() {parameterName1}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Set the filter parameters to use for Fill()
    ''' </summary>
    ''' <param name="strPostcodeNumber">Filter parameter used in the WHERE clause of Fill</param>
    Private Sub SetFillParameters(ByVal strPostcodeNumber As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strPostcodeNumber
    End Sub

    ''' <summary>
    ''' Main method that executes the SELECT statement, retrieving 
    ''' all matching records withtout limits.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String) As Integer _
     Implements IvwPostcodesDataAdapter.Fill
    
      Initialize()


      vwPostcodesSet = dataSet

      SetFillParameters(strPostcodeNumber)

      AV8strPost = strPostcodeNumber

      ' Rebuilt on every fill, so changes to Order since construction take effect.
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)

      Dim rowsBefore As Integer = dataSet.xPostcodes.Rows.Count
	  Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		executePrivate(0, -1)
	  Finally
	    Cleanup() 
      End Try
      Return dataSet.xPostcodes.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Main method that executes the SELECT statement, retrieving 
    ''' only matching records between startRow and endRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IvwPostcodesDataAdapter.FillPage

	  Initialize()


      vwPostcodesSet = dataSet

      SetFillParameters(strPostcodeNumber)

      AV8strPost = strPostcodeNumber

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
    ''' Counts with the same postcode pattern as Fill, so it gives the total to page through with
    ''' FillPage. Filter is applied to the count as it is to Fill.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strPostcodeNumber As String) As Integer _
     Implements IvwPostcodesDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(strPostcodeNumber)
			Return GetInternalRecordCount(strPostcodeNumber)
		Finally
			Cleanup()
		End Try
    End Function

    Private Function GetInternalRecordCount(ByVal strPostcodeNumber As String) As Integer
		Dim sWhereStr As String

      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		sWhereStr = " WHERE " & filterString & "  [PostcodeNumber] like '" & "%" & "' + @strPostcodeNumber + '" & "%" & "'"
		'Select table [xPostcodes]
		scmdbuf = "SELECT COUNT(*) FROM [xPostcodes] TM1" & sWhereStr & "  "
		cmxPostcodesSelect1 = connDefault.GetCommand(scmdbuf, False)
		If (cmxPostcodesSelect1.IDbCommand.Parameters.Count = 0) Then
			cmxPostcodesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPostcodeNumber", DbType.AnsiString, 50))
		End If
		' Same padding as the fill query: for "30" the value is "30" followed by 48 '%'.
		lV8strPost = StringUtil.PadRight(StringUtil.RTrim(strPostcodeNumber), 50, "%")
		cmxPostcodesSelect1.SetParameter(0, lV8strPost)
		cmxPostcodesSelect1.ErrorMask = cmxPostcodesSelect1.ErrorMask Or ErrorMask.ZeroRows
		xPostcodesSelect1 = cmxPostcodesSelect1.FetchData()
		' A null count is taken as 0.
		If xPostcodesSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = xPostcodesSelect1.GetInt32(0)
		End If
		xPostcodesSelect1.Close()

      Return m_RecordCount
    End Function

   ''' <summary>
    ''' Main method that executes the SELECT statement, retrieving 
    ''' all matching records withtout limits.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer _
     Implements System.Data.IDataAdapter.Fill, IvwPostcodesDataAdapter.Fill
      vwPostcodesSet = TryCast(dataSet, vwPostcodesDataSet)
      If (Not (vwPostcodesSet) Is Nothing) Then
        ' vwPostcodesSet is typed, so this resolves to the typed Fill overload, which reads the
        ' fragment from the stored fill parameters.
        Return Fill(vwPostcodesSet)
      End If
      vwPostcodesSet = New vwPostcodesDataSet
      Dim rowsAdded As Integer = Fill(vwPostcodesSet)
      dataSet.Merge(vwPostcodesSet)
      Return rowsAdded
    End Function

    ''' <summary>
    ''' Main method that executes the SELECT statement, retrieving 
    ''' only matching records between startRow and endRow.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IvwPostcodesDataAdapter.FillPage
      vwPostcodesSet = TryCast(dataSet, vwPostcodesDataSet)
      If (Not (vwPostcodesSet) Is Nothing) Then
        Return FillPage(vwPostcodesSet, startRow, maxRows)
      End If
      vwPostcodesSet = New vwPostcodesDataSet
      FillPage(vwPostcodesSet, startRow, maxRows)
      dataSet.Merge(vwPostcodesSet)
      Return 0
    End Function


    ''' <summary>
    ''' Uses the fragment kept in the fill parameters. An ArgumentException is thrown while none
    ''' have been created.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwPostcodesDataSet) As Integer _
     Implements IvwPostcodesDataAdapter.Fill
      ' Get filter parameters from the DataAdapter.
      If (Not (fillDataParameters) Is Nothing) Then
        Return Fill(dataSet, fillDataParameters(0).Value.ToString)
      Else
        Throw New ArgumentException
      End If
      Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IvwPostcodesDataAdapter.FillPage
      ' Get filter parameters from the DataAdapter.
      If (Not (fillDataParameters) Is Nothing) Then
        FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
      Else
        Throw New ArgumentException
      End If
      Return 0
    End Function


  Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim x As Integer
		
		' filterString sits directly after WHERE with nothing added between it and the postcode
		' condition. When unset it contributes no text.
		m_WhereString = " WHERE " & filterString & _
  "  TM1.[PostcodeNumber] like '" & "%" & "' + @strPostcodeNumber + '" & "%" & "'"

		' A negative maxRows reads every match. The first page uses TOP, and later pages number
		' the rows.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + " " & _
  " TM1.[PostcodeID], TM1.[PostcodeNumber] " & _
				" FROM [xPostcodes] TM1" & _
		m_WhereString & "" & _
				orderString & _
				""
			Else
				If m_WhereString.TrimEnd(" ") = "".TrimEnd(" ") Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If

				' Rows are numbered in orderString order and the window is 1-based, so startRow 20
				' with maxRows 10 returns rows 21 to 30. ROW_NUMBER needs an ORDER BY, so Order
				' must not be empty on this path.
				scmdbuf = " SELECT * FROM ( SELECT " & _
  " TM1.[PostcodeID], TM1.[PostcodeNumber], ROW_NUMBER() OVER " & _
				" ( " & _
				orderString & _
				" ) AS DK_PAGENUM " & _
  "  FROM [xPostcodes] TM1 " & _
				m_WhereString & _
  " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT TM1.[PostcodeID], TM1.[PostcodeNumber] " & _
			"FROM [xPostcodes] TM1" & _
  		m_WhereString & "" & _
			orderString & _
			" "
		End If
	'Select table [xPostcodes]
    cmxPostcodesSelect2 = connDefault.GetCommand(scmdbuf, False)
    ' Added only when the command has none, so the parameter is not duplicated.
    If (cmxPostcodesSelect2.IDbCommand.Parameters.Count = 0) Then
			cmxPostcodesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPostcodeNumber", DbType.AnsiString, 50))
    End If
		' Padded with '%' to the 50-character size, so the extra characters are wildcards and the
		' pattern still matches any number containing the fragment.
		lV8strPost = StringUtil.PadRight(StringUtil.RTrim(AV8strPost), 50, "%")
		cmxPostcodesSelect2.SetParameter(0, lV8strPost)
    ' Or keeps any mask bits already set.
    cmxPostcodesSelect2.ErrorMask = cmxPostcodesSelect2.ErrorMask Or ErrorMask.ZeroRows
    xPostcodesSelect2 = cmxPostcodesSelect2.FetchData()
    x = 0
    ' x counts the rows added. With maxRows -1 it never matches, so all rows are read; with 0 the
    ' loop stops at once.
    While (cmxPostcodesSelect2.HasMoreRows AndAlso x <> maxRows)

      m_PostcodeID = dsDefault.Db.GetInt64(xPostcodesSelect2, 0, m__PostcodeIDIsNull)

      m_PostcodeNumber = dsDefault.Db.GetString(xPostcodesSelect2, 1, m__PostcodeNumberIsNull)

      rowxPostcodes = vwPostcodesSet.xPostcodes.NewxPostcodesRow()
      ' Null columns are written as DBNull rather than the 0 or "" left in the fields.
      rowxPostcodes.Item("PostcodeID") = IIf(m__PostcodeIDIsNull, System.Convert.DBNull, m_PostcodeID)
      rowxPostcodes.Item("PostcodeNumber") = IIf(m__PostcodeNumberIsNull, System.Convert.DBNull, m_PostcodeNumber)

      AddRowXpostcodes()

      x = x + 1
      ' The current row is copied before Read advances, and HasMoreRows is refreshed from Read for
      ' the next pass.
      cmxPostcodesSelect2.HasMoreRows = xPostcodesSelect2.Read()
    End While
    xPostcodesSelect2.Close()

    Cleanup()
     End Sub

    Protected Sub Cleanup()
      dsDefault.Dispose()
    End Sub

    Private Sub AddRowXpostcodes()
      vwPostcodesSet.xPostcodes.AddxPostcodesRow(rowxPostcodes)
      ' Each loaded row is left Unchanged, so the dataset holds no pending inserts.
      rowxPostcodes.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Add a filtering condition applied to the Fill Method
    ''' </summary>
    Public Property Filter() As String Implements IvwPostcodesDataAdapter.Filter
      Get
        Filter = filterCondition
      End Get
      Set(ByVal Value As String)
        filterCondition = Value
        filterString = QueryHelper.AddFilterString(filterCondition)
      End Set
    End Property

	#End Region

	#Region "Table PostcodesDataAdapter Order (ORDER DEFINITIONS)"

    ''' <summary>
    ''' The default order is PostcodeNumber ascending, giving " ORDER BY  TM1.[PostcodeNumber]".
    ''' </summary>
    Private Sub Init_order_Xpostcodes()
        Order = New System.Collections.ArrayList()
        Dim order0 As New OrderAttribute(Attribute.PostcodeNumber, True)
        Order.Add(order0)
    End Sub


    #End Region

	#Region "Table PostcodesDataSet Select (SELECT DEFINITIONS)"

    Public Enum Attribute
		PostcodeID
		PostcodeNumber
	End Enum

    ''' <summary>
    ''' Enumerated type to/from OrderAttributeString and column names
    ''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
       Return attributeNames(attribute)
    End Function

    Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

        ''' <param name="orderAttributeName">column title for the new OrderAttribute</param>
        ''' <param name="orderAttributeAscending">True to specify an ascending order, false for descending</param>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        ''' <param name="orderAttributeName">column title for the new OrderAttribute</param>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            'default ascending = True
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

#End Region

    #Region "Generic Routines"
		''' <summary>
		''' Resets the per-call fields so values from a previous fill do not carry into the next.
		''' </summary>
		Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
			AV8strPost = ""
		scmdbuf = ""
		m_WhereString = ""
			lV8strPost = ""
		m_RecordCount = 0
		sWhereSep = ""
		m__PostcodeIDIsNull = False
		m_PostcodeID = 0
	  m__PostcodeNumberIsNull = False
      m_PostcodeNumber = ""
		' Falls back to the transaction in the thread's named data slot when none was set or the
		' one held has ended.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If
   End Sub

    #End Region

End Class
