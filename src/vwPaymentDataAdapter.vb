' Reads active payments whose description contains a search text from the qPayment table of a SQL
' Server database into the qPayment table of a vwPaymentDataSet. Every fill path runs Initialize,
' stores the search text, rebuilds the ORDER BY text from Order, opens a connection through the
' DataStore, and hands control to executePrivate. executePrivate builds the SQL, reads the rows
' and appends them to the dataset. Filter text is inserted into the WHERE clause of both the row
' query and the count query. The System.Data.IDataAdapter members return fixed values or throw, so
' the adapter only reads.
Option Strict Off

Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data
Imports System.Data.Common

Public Class vwPaymentDataAdapter
    Implements System.Data.IDataAdapter, IvwPaymentDataAdapter

    ''' <summary>
    ''' Dataset being filled. Each Fill or FillPage overload sets it, and executePrivate and
    ''' AddRowQpayment read it when adding rows.
    ''' </summary>
    Private vwPaymentSet As vwPaymentDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection. Initialize replaces it with the thread-slot transaction
    ''' when it is Nothing or its Connection is Nothing.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    ''' <summary>
    ''' Result of QueryHelper.AddFilterString for the current Filter, inserted directly after "
    ''' WHERE " and ahead of the fixed conditions.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Holds a single parameter. Only element 0's Value is read back, by the Fill and FillPage
    ''' overloads that take no description.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    Private rowqPayment As vwPaymentDataSet.qPaymentRow

    Private m_RecordCount As Integer
    Private m_PaymentID As Long
    Private scmdbuf As String
    Private m_WhereString As String
  Private sWhereSep As String
''' <summary>
''' Null flags set by the Db getters for each column of the current row; they decide whether DBNull
''' is written into the new row.
''' </summary>
Dim m__PaymentIDIsNull As Boolean
Dim m__PaymentDescriptionIsNull As Boolean
Dim m__PaymentIsActiveIsNull As Boolean
Dim m_PaymentIsActive As Boolean
''' <summary>
''' Search text captured by Fill or FillPage for executePrivate, which turns it into the bound
''' pattern.
''' </summary>
Dim AV8strPaym As String
Dim lV8strPaym As String
Dim m_PaymentDescription As String


    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmqPaymentSelect1 As ReadWriteCommand
    Private qPaymentSelect1 As System.Data.IDataReader
    Private cmqPaymentSelect2 As ReadWriteCommand
    Private qPaymentSelect2 As System.Data.IDataReader

Public Sub New()
            ' The DataStore is created once here; Cleanup disposes it at the end of each fill and
            ' count.
            dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Order must exist before the order strings are built, because GetOrderString reads
        ' ListOrder.Count. With the default order the ascending string is " ORDER BY
        ' TM1.[PaymentDescription]".
        Init_order_Qpayment()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
        End Set
    End Property


    Public Property Order() As ArrayList 
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ' returns the attribute Order String, as used in the ORDER BY clause (ex:  ORDER BY year, title, id)
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString As String = ""
        Dim ord As OrderAttribute
        Dim sOrderSep As String = ""

        ' An empty list returns an empty string, so no ORDER BY is emitted.
        If ListOrder.Count > 0 Then sOrderSep = " ORDER BY "

        For Each ord In ListOrder
            If (ord.OrderAttributeAscending = AscendingOrder) Then
                ' Entries whose direction equals AscendingOrder get no suffix, so passing False
                ' flips every entry. For [description ascending, ID descending], True gives "
                ' ORDER BY  TM1.[PaymentDescription],  TM1.[PaymentID] DESC" and False gives "
                ' ORDER BY  TM1.[PaymentDescription] DESC,  TM1.[PaymentID]".
                orderString = orderString & sOrderSep & " " & ord.OrderAttributeString
            Else
                orderString = orderString & sOrderSep & " " & ord.OrderAttributeString & " DESC"
            End If
            sOrderSep = ", "
        Next
        Return orderString
    End Function
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Always Passthrough; the setter discards the assigned value.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Always Ignore; the setter discards the assigned value.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMapping As DataTableMappingCollection
            ' A new empty collection is built on every get, so mappings a caller adds are not
            ' kept.
            tableMapping = New DataTableMappingCollection

            Return tableMapping
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables already present in dataSet without contacting the database. An empty
        ' DataSet gives a zero-length array.
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Writing back is not supported; every call throws.
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Lazy initialize the parameters.
        If Me.fillDataParameters Is Nothing Then
            ' Created through the SqlClient provider factory. The commands get their own
            ' "@strPaymentDescription" parameter, so this one only stores the last search text.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
                Dim dbParameter As DbParameter
                dbParameter = factory.CreateParameter
                dbParameter.ParameterName = "strPaymentDescription"
                dbParameter.DbType = DbType.AnsiString
                Me.fillDataParameters = New DbParameter() {dbParameter}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Creates the parameter array if needed and stores the description in it on every call.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strPaymentDescription As String)
        If Me.fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = strPaymentDescription
    End Sub

    ''' <summary>
    ''' Reads every matching row, because maxRows -1 never equals the row counter. Returns the
    ''' number of rows added.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwPaymentDataSet, ByVal strPaymentDescription As String) As Integer Implements IvwPaymentDataAdapter.Fill
        ' Initialize has to run before AV8strPaym is assigned, because it resets that field to an
        ' empty string.
        Initialize()
        Me.vwPaymentSet = dataSet
        SetFillParameters(strPaymentDescription)
            AV8strPaym = strPaymentDescription
        ' The order strings are rebuilt here, so changes made to Order after construction affect
        ' this fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Rows already in the table are excluded from the result; for example, 5 rows before and
        ' 12 after returns 7.
        Dim rowsBefore As Integer = dataSet.qPayment.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged query in executePrivate.
            executePrivate(0, -1)
        Finally
            ' Runs even if the query throws, disposing the DataStore.
            Cleanup()
        End Try
        Return dataSet.qPayment.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwPaymentDataSet, ByVal strPaymentDescription As String, startRow As Integer, maxRows As Integer) As Integer Implements IvwPaymentDataAdapter.FillPage
        Initialize()
        Me.vwPaymentSet = dataSet
        SetFillParameters(strPaymentDescription)
            AV8strPaym = strPaymentDescription
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow is zero-based and maxRows caps the rows read; see the query shapes chosen
            ' in executePrivate.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The count uses the description and active conditions and Filter, the same way as a fill.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strPaymentDescription As String) As Integer Implements IvwPaymentDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strPaymentDescription)
            Return GetInternalRecordCount(strPaymentDescription)
        Finally
            Cleanup()
        End Try
    End Function 
Private Function GetInternalRecordCount(ByVal strPaymentDescription As String) As Integer


connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' Same filter and conditions as executePrivate, but without ORDER BY or paging, so the
            ' count is the total that pages are taken from. Unqualified column names resolve
            ' against the single table TM1.
            Dim sWhereString As String = " WHERE " & filterString & "  ([PaymentDescription] like '%' + @strPaymentDescription + '%') AND ([PaymentIsActive] = 1)"
scmdbuf = "SELECT COUNT(*) FROM [qPayment] TM1" + sWhereString + "  "

cmqPaymentSelect1 = connDefault.GetCommand(scmdbuf ,False)

' The parameter is added only when the command has none, so a command that already carries it just
' gets a new value.
If cmqPaymentSelect1.IDbCommand.Parameters.Count = 0 Then
    cmqPaymentSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPaymentDescription",System.Data.DbType.AnsiString,50))
End If
' The text is right-trimmed and padded with '%' to the 50-character parameter size, so the padding
' only adds wildcards. For example, "Cash" becomes "Cash" followed by 46 '%' characters.
lV8strPaym = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strPaymentDescription),50,"%")

cmqPaymentSelect1.SetParameter(0, lV8strPaym)
cmqPaymentSelect1.ErrorMask = cmqPaymentSelect1.ErrorMask Or ErrorMask.IgnoreDataException
qPaymentSelect1 = cmqPaymentSelect1.FetchData()

' A NULL count is reported as 0.
If qPaymentSelect1.IsDBNull(0) Then
      m_RecordCount = 0
Else
      m_RecordCount = qPaymentSelect1.GetInt32(0)
End If

qPaymentSelect1.Close()
Return m_RecordCount

End Function 

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwPaymentDataAdapter.Fill
        ' TryCast returns Nothing for an untyped DataSet instead of throwing.
        Me.vwPaymentSet = TryCast(dataSet, vwPaymentDataSet)
        If Not Me.vwPaymentSet Is Nothing Then
            Return Me.Fill(Me.vwPaymentSet)
        Else
            Me.vwPaymentSet = New vwPaymentDataSet()
            ' An untyped set is filled through a temporary typed set and then merged. The return
            ' value is the number of rows added to the temporary set.
            Dim rowsAdded As Integer = Me.Fill(Me.vwPaymentSet)
            dataSet.Merge(Me.vwPaymentSet)
            Return rowsAdded
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPaymentDataAdapter.FillPage
        Me.vwPaymentSet = TryCast(dataSet, vwPaymentDataSet)
        If Not Me.vwPaymentSet Is Nothing Then
            Return FillPage(Me.vwPaymentSet, startRow, maxRows)
        Else
            Me.vwPaymentSet = New vwPaymentDataSet()
            FillPage(Me.vwPaymentSet, startRow, maxRows)
            dataSet.Merge(Me.vwPaymentSet)
            Return 0
        End If
    End Function


	Public Overridable Function Fill(ByVal dataSet As vwPaymentDataSet) As Integer Implements IvwPaymentDataAdapter.Fill

		' Runs only if an earlier Fill, FillPage or GetRecordCount stored a search text; otherwise
		' ArgumentException is thrown.
		If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
			Return Me.Fill(dataSet, Me.fillDataParameters(0).Value.ToString())  
		Else
			Throw New ArgumentException    
		End If
		Return 0
	End Function


	Public Overridable Function FillPage(ByVal dataSet As vwPaymentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwPaymentDataAdapter.FillPage

		If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
        	FillPage(dataSet, Me.fillDataParameters(0).Value.ToString(), startRow, maxRows)
		Else
			Throw New ArgumentException    
		End If
		Return 0
	End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal  maxRows As Integer)

   ' The Filter text sits between WHERE and the two fixed conditions, so the description match and
   ' the active flag always apply.
   m_WhereString = " WHERE " & filterString & "  " + "(TM1.[PaymentDescription] like '%' + @strPaymentDescription + '%') AND (TM1.[PaymentIsActive] = 1)"
' Three query shapes are used. A negative maxRows reads everything. startRow 0 uses TOP, so
' maxRows 10 gives TOP 10. Any other start uses ROW_NUMBER numbering from 1, so startRow 20 with
' maxRows 10 keeps DK_PAGENUM 21 to 30.
If (maxRows >=0) Then
If startRow = 0 Then
scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[PaymentID], TM1.[PaymentDescription], TM1.[PaymentIsActive] " & _
" FROM [qPayment] TM1" & m_WhereString & "" & orderString & ""
Else
' Calculate the position from start on basis of order
If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
sWhereSep=" WHERE "
Else
sWhereSep=" AND "
End If

' The ORDER BY text goes inside OVER, so the page numbers follow Order. The outer query adds no
' ordering of its own.
scmdbuf = " SELECT * FROM ( SELECT " & " TM1.[PaymentID], TM1.[PaymentDescription], TM1.[PaymentIsActive]" & _
", ROW_NUMBER() OVER " & " ( " & orderString & " ) AS DK_PAGENUM " & "  FROM [qPayment] TM1 " & _
m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
End If
Else
scmdbuf = "SELECT TM1.[PaymentID], TM1.[PaymentDescription], TM1.[PaymentIsActive] FROM [qPayment] TM1" & m_WhereString & "" & orderString & " "
End If

cmqPaymentSelect2 = connDefault.GetCommand(scmdbuf ,False)


If cmqPaymentSelect2.IDbCommand.Parameters.Count = 0 Then
    cmqPaymentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strPaymentDescription",System.Data.DbType.AnsiString,50))
End If
' Uses the text captured by the caller, padded the same way as in GetInternalRecordCount.
lV8strPaym = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strPaym),50,"%")

cmqPaymentSelect2.SetParameter(0, lV8strPaym)
cmqPaymentSelect2.ErrorMask = cmqPaymentSelect2.ErrorMask Or ErrorMask.IgnoreDataException
qPaymentSelect2 = cmqPaymentSelect2.FetchData()
	Dim countRows As Integer = 0
	' countRows starts at 0 and only grows, so maxRows -1 never stops the loop early, while
	' maxRows 0 reads nothing.
	While(cmqPaymentSelect2.HasMoreRows AndAlso countRows<>maxRows)
   ' Columns are read by position and must match the select list order: ID, description, active
   ' flag.
   m_PaymentID = dsDefault.Db.GetInt64(qPaymentSelect2, 0, m__PaymentIDIsNull)

   m_PaymentDescription = dsDefault.Db.GetString(qPaymentSelect2, 1, m__PaymentDescriptionIsNull)

   m_PaymentIsActive = dsDefault.Db.GetBoolean(qPaymentSelect2, 2, m__PaymentIsActiveIsNull)
      
      rowqPayment = vwPaymentSet.qPayment.NewqPaymentRow()
 		' A flagged null column is stored as DBNull rather than the getter's default value.
 		If m__PaymentIDIsNull Then rowqPayment("PaymentID") = System.Convert.DBNull Else rowqPayment("PaymentID") = m_PaymentID
 		If m__PaymentDescriptionIsNull Then rowqPayment("PaymentDescription") = System.Convert.DBNull Else rowqPayment("PaymentDescription") = m_PaymentDescription
      AddRowQpayment()
	 	countRows+=1
      ' Moving HasMoreRows forward with Read ends the loop once the reader is exhausted.
      cmqPaymentSelect2.HasMoreRows=qPaymentSelect2.Read  
	End While

qPaymentSelect2.Close()


    Cleanup()

	End Sub


    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    Private Sub AddRowQpayment()

    	vwPaymentSet.qPayment.AddqPaymentRow(rowqPayment)
    	' Marks the loaded row Unchanged, so the dataset does not treat it as a pending insert.
    	rowqPayment.AcceptChanges()
			
	End Sub

    Public Property Filter() As String Implements IvwPaymentDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' filterString is recomputed on each set and used the next time a query is built.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qpayment()
    	Me.Order = New ArrayList  
    	' Default order is ascending by description.
    	Me.Order.Add(New OrderAttribute(Attribute.PaymentDescription, True))

   End Sub

   ''' <summary>
   ''' Each value indexes attributeNames, so both lists must keep the same order: PaymentID (0) maps
   ''' to "TM1.[PaymentID]".
   ''' </summary>
   Public Enum Attribute
       
       PaymentID
       PaymentDescription
   End Enum

    Private Shared attributeNames As String() = { _
       "TM1.[PaymentID]", _
       "TM1.[PaymentDescription]"}

    ' returns the attribute's name
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Pairs a column with a direction. OrderAttributeString is looked up once in the constructor
    ''' and is what GetOrderString emits.
    ''' </summary>
    Public Class OrderAttribute
       
       Public OrderAttributeName As Attribute
       
       Public OrderAttributeAscending As Boolean
       
       Public OrderAttributeString As String
       

       Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
           Me.OrderAttributeName = orderAttributeName
           Me.OrderAttributeAscending = orderAttributeAscending
           Me.OrderAttributeString = attributeNames(OrderAttributeName)
       End Sub


    Public Sub New(ByVal orderAttributeName As Attribute)
        Me.OrderAttributeName = orderAttributeName
        ' With only a column given, the order defaults to ascending.
        Me.OrderAttributeAscending = True
        Me.OrderAttributeString = attributeNames(OrderAttributeName)
    End Sub
   End Class

    ' Initialization code
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
' Clears the per-call scratch values, so nothing from a previous fill or count carries over.
AV8strPaym=""
scmdbuf =""
m_WhereString =""
lV8strPaym=""
    m_RecordCount =0
    sWhereSep =""
    m__PaymentIDIsNull =False
    m_PaymentID =0
    m__PaymentDescriptionIsNull =False
    m_PaymentDescription =""
    m__PaymentIsActiveIsNull =False
    m_PaymentIsActive =False

        ' An explicitly set Transaction wins while it is live. Otherwise the transaction is taken
        ' from the thread's named data slot.
        If me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
           Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If      
    End Sub
End Class
