' Reads rows of the xLicenses table whose LicenseKey and LicenseValue contain given text into the
' xLicenses table of a vwLicensesDataSet, either every match or one page. Each Fill or FillPage
' resets state in Initialize, stores the two search values, rebuilds the ORDER BY text from Order,
' takes a connection for the current transaction and passes control to executePrivate, which
' builds the SELECT, runs it and adds the rows. Filter adds an extra condition to every query and
' Order sets the sort. The untyped IDataAdapter members either route to these fills or return
' fixed answers, and Update throws.
Imports System
Imports System.Resources
Imports System.Data
Imports System.Data.Common
Imports System.Threading
Imports DeKlarit
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Per-call state lives in the fields below, so all calls on one instance share it.
''' </summary>
Public Class vwLicensesDataAdapter 
	Implements System.Data.IDataAdapter, IvwLicensesDataAdapter

    ''' <summary>
    ''' Target typed set for the current fill; executePrivate and AddRowxLicenses add rows to it.
    ''' </summary>
    Private vwLicensesSet As vwLicensesDataSet

    Private daCurrentTransaction As IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Parameter objects named strKey and strValue; they hold the last search values, which lets
    ''' the parameterless Fill and FillPage repeat the previous search.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowxLicenses As vwLicensesDataSet.xLicensesRow

    Private m_RecordCount As Int32
    Private m_TopRowCount As Int32
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__LicenseKeyIsNull As Boolean
    Private m__LicenseValueIsNull As Boolean
    ''' <summary>
    ''' Raw search values of the current call; executePrivate and the page count read them from here
    ''' rather than from their own arguments.
    ''' </summary>
    Private AV8strKey As String
    Private AV9strValu As String
    Private lV8strKey As String
    Private lV9strValu As String
    Private m_LicenseKey As String
    Private m_LicenseValue As String
    ''' <summary>
    ''' Created once in the constructor; it supplies connections and parameters, and Cleanup
    ''' disposes it after each fill.
    ''' </summary>
    Private dsDefault As DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection
    Private cmxLicensesSelect1 As ReadWriteCommand
    Private xLicensesSelect1 As IDataReader
    Private cmxLicensesSelect2 As ReadWriteCommand
    Private xLicensesSelect2 As IDataReader

    ''' <summary>
    ''' Indexed by the integer value of Attribute, so the entries must stay in the enum's order.
    ''' </summary>
    Private Shared attributeNames As String() = New String()  { "TM1.[LicenseKey]", "TM1.[LicenseValue]" }

    Enum Attribute As Integer
        LicenseKey
        LicenseValue
    End Enum

    ''' <summary>
    ''' One sort key for Order; the column text is looked up in attributeNames when it is built. The
    ''' one-argument form sorts ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As boolean)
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
    ''' Order starts empty, so orderString and reverseOrderString begin as empty strings.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_xlicenses()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' A transaction set here is kept only while it still has a connection; otherwise Initialize
    ''' replaces it.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set
            daCurrentTransaction = value
        End Set
    End Property

    ''' <summary>
    ''' Holds OrderAttribute items; Fill and FillPage rebuild the ORDER BY text from it on each
    ''' call, so a change takes effect on the next fill.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' An item keeps its direction when its flag equals AscendingOrder and gets DESC otherwise, so
    ''' False yields the reversed sort. Example: LicenseKey ascending then LicenseValue descending
    ''' gives " ORDER BY  TM1.[LicenseKey],  TM1.[LicenseValue] DESC" for True. An empty list gives
    ''' an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim separatorString As String = ""
        Dim o As OrderAttribute
        If (ListOrder.Count > 0) Then
            separatorString = " ORDER BY "
        End If
        For Each o In ListOrder
            If (o.OrderAttributeAscending = AscendingOrder) Then
                strOrder += separatorString + " " + o.OrderAttributeString
            Else
                strOrder += separatorString + " " + o.OrderAttributeString + " DESC"
            End If
            ' After the first item the prefix becomes a comma, so ORDER BY appears only once.
            separatorString = ", "
        Next
        Return strOrder
    End Function

    ''' <summary>
    ''' Always Passthrough; the setter ignores its value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always Ignore; the setter ignores its value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Each read returns a new, empty collection, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappingCollection As DataTableMappingCollection = New DataTableMappingCollection()
            Return mappingCollection
        End Get
    End Property    
    
    ''' <summary>
    ''' Returns the set's existing tables as they are; schemaType is not used and no schema is
    ''' changed.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables As DataTable()
        tables = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Rows cannot be written back through this adapter; every Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Int32 Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Creates the two parameter objects on the first call and returns the same array afterwards;
    ''' SetFillParameters writes their values.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbProviderFactory As DbProviderFactory
            dbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            
            Dim param0 As DbParameter = dbProviderFactory.CreateParameter()
            param0.ParameterName = "strKey"
            param0.DbType = DbType.AnsiString
            
            Dim param1 As DbParameter = dbProviderFactory.CreateParameter()
            param1.ParameterName = "strValue"
            param1.DbType = DbType.AnsiString
            
            fillDataParameters = New DbParameter() { param0, param1 }
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Creates the array if needed and writes the values on every call. Fill(vwLicensesDataSet)
    ''' reads those stored values.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strKey As String, ByVal strValue As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strKey
        fillDataParameters(1).Value = strValue
    End Sub

    ''' <summary>
    ''' Returns how many rows this call added, taken as the table's row count after minus before, so
    ''' rows already in the set are not counted.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwLicensesDataSet, ByVal strKey As String, ByVal strValue As String) As Int32 Implements IvwLicensesDataAdapter.Fill
        ' Configura el tipo de conexión y de transacción a utilizar para obtener los datos
        Initialize()

        vwLicensesSet = dataSet

        ' Establece los valores actuales de los parámetros
        SetFillParameters(strKey, strValue)
        AV8strKey = strKey
        AV9strValu = strValue

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Dim rowsBefore As Int32 = dataSet.xLicenses.Rows.Count
        ' Se asegura de que se limpia el objeto
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' A maxRows of -1 never equals the loop counter in executePrivate, so every match is
            ' read.
            executePrivate(0, - 1)
        Finally
            ' Limpieza final de todos los objetos
            Cleanup()
        End Try
        Return dataSet.xLicenses.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Same steps as Fill but reads one page; it returns 0 rather than a row count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwLicensesDataSet, ByVal strKey As String, ByVal strValue As String, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IvwLicensesDataAdapter.FillPage
        ' Configura el tipo de conexión y de transacción a utilizar para obtener los datos
        Initialize()

        vwLicensesSet = dataSet

        ' Establece los valores actuales de los parámetros
        SetFillParameters(strKey, strValue)
        AV8strKey = strKey
        AV9strValu = strValue

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Ejecuta el comando, considerando la información sobre paginación.
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startrow, maxRows)
        Finally
            ' Limpieza final de todos los objetos
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Counts matches without filling a set. It does not call Initialize, so it uses whatever
    ''' Transaction is already set.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strKey As String, ByVal strValue As String) As Int32 Implements IvwLicensesDataAdapter.GetRecordCount
        Try
            SetFillParameters(strKey, strValue)
            Return GetInternalRecordCount(strKey, strValue)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Runs SELECT COUNT(*) with the same match as executePrivate and keeps the result in
    ''' m_RecordCount; a null count becomes 0.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strKey As String, ByVal strValue As String) As Int32
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' This count applies the key and value match and Filter, the same way as executePrivate.
        Dim strFromWhere As String = " WHERE " + filterString + "  ([LicenseKey] like '%' + @strKey + '%') AND ([LicenseValue] like '%' + @strValue + '%')"
        scmdbuf =  "SELECT COUNT(*) FROM [xLicenses] TM1" + strFromWhere  + "  "
        cmxLicensesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them gets no duplicates.
        If cmxLicensesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxLicensesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
            cmxLicensesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strValue", DbType.AnsiString, 50))
        End If
        ' RTrim drops trailing spaces, then % fills up to 50 characters, the parameter size.
        ' Trailing % are wildcards, so a key "ab" still matches any value that contains "ab".
        lV8strKey = StringUtil.PadRight(StringUtil.RTrim(strKey), 50, "%")
        lV9strValu = StringUtil.PadRight(StringUtil.RTrim(strValue), 50, "%")
        cmxLicensesSelect1.SetParameter(0, lV8strKey)
        cmxLicensesSelect1.SetParameter(1, lV9strValu)
        
        cmxLicensesSelect1.ErrorMask = cmxLicensesSelect1.ErrorMask or ErrorMask.DataNotFound
        xLicensesSelect1 = cmxLicensesSelect1.FetchData()

        If xLicensesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xLicensesSelect1.GetInt32(0)
        End If

        xLicensesSelect1.Close()

        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A vwLicensesDataSet is filled directly; any other DataSet gets the rows of a fresh typed set
    ''' through Merge. Both paths reuse the last stored search values.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Int32
        vwLicensesSet = TryCast(dataSet, vwLicensesDataSet)
        If Not vwLicensesSet Is Nothing Then
            Return Fill(vwLicensesSet)
        Else
            vwLicensesSet = New vwLicensesDataSet()
            Dim rowsAdded As Int32 = Fill(vwLicensesSet)
            dataSet.Merge(vwLicensesSet)
            Return rowsAdded
        End If
        Return 0
    End Function

    ''' <summary>
    ''' IDataAdapter.Fill routes to the public Fill(DataSet).
    ''' </summary>
    Private Function Fill1(ByVal dataSet As DataSet) As Int32 Implements IDataAdapter.Fill
        Return Me.Fill(dataSet)
    End Function

    ''' <summary>
    ''' IvwLicensesDataAdapter.Fill(DataSet) routes to the same public Fill.
    ''' </summary>
    Private Function Fill2(ByVal dataSet As DataSet) As Int32 Implements IvwLicensesDataAdapter.Fill
        Return Me.Fill(dataSet)
    End Function

    ''' <summary>
    ''' Same routing as Fill(DataSet) for one page; it returns 0 on both paths.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IvwLicensesDataAdapter.FillPage
        vwLicensesSet = TryCast(dataSet, vwLicensesDataSet)
        If Not vwLicensesSet Is Nothing Then
            Return FillPage(vwLicensesSet, startRow, maxRows)
        Else
            vwLicensesSet = New vwLicensesDataSet()
            FillPage(vwLicensesSet, startRow, maxRows)
            dataSet.Merge(vwLicensesSet)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Repeats the search with the values last stored in fillDataParameters, and throws
    ''' ArgumentException while no parameter array exists.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwLicensesDataSet) As Int32 Implements IvwLicensesDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, _
            fillDataParameters(0).Value.ToString() _
            , fillDataParameters(1).Value.ToString() _
             )
        Else
             Throw New ArgumentException()
        End If
        Return 0
    End Function 'Fill

    ''' <summary>
    ''' Page form of the repeat search; it returns 0, not a row count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwLicensesDataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IvwLicensesDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, _
            fillDataParameters(0).Value.ToString() _
            , fillDataParameters(1).Value.ToString() _
             , startRow, maxRows)
        Else
             Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' There are three query shapes. A maxRows below zero reads every match, startRow 0 uses TOP
    ''' maxRows, and anything else builds a nested page query. Example with startRow 20 and maxRows
    ''' 10: take the first 10 keys, in Order, among those not in the first 20, then read the rows
    ''' with those keys. Pages are cut by LicenseKey values. With an empty Order the page query
    ''' sorts by LicenseKey.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Int32, ByVal maxRows As Int32)
         ' Always starts with WHERE; an unset Filter adds nothing, because Visual Basic treats a
         ' Nothing string as empty when concatenating.
         m_WhereString =  " WHERE " + filterString  +   "  (TM1.[LicenseKey] like '%' + @strKey + '%') AND (TM1.[LicenseValue] like '%' + @strValue + '%')"
        ' Obtiene el número de filas que se van a devolver
        Dim count As Int32
        Dim i As Int32
        ' Asignar la orden SQL
        ' The Paging statement allows to take only 2*N rows from the table instead of doing 1 + 2 + ... + N
        ' It only works if the WHERE clause is related to the PRIMARY KEY
        If (maxRows >= 0) Then
            If startRow = 0  Then
            scmdbuf =  "SELECT TOP " + maxRows.ToString()  +  "  TM1.[LicenseKey], TM1.[LicenseValue] FROM [xLicenses] TM1" & m_WhereString + "" + orderString  + ""
            Else
                ' m_WhereString was just built starting with WHERE, so in the shown paths this
                ' picks AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The count uses the same match, so the page is measured against exactly the rows
                ' the query can return.
                count = GetInternalRecordCount(AV8strKey, AV9strValu)
                ' Rows left for this page: with startRow 20, maxRows 10 and 25 matches, 25 is
                ' below 30 but not below 20, giving 5; with 15 matches it gives 0 and the method
                ' returns without querying. Only the zero case is used, and the SQL still asks for
                ' TOP maxRows.
                m_TopRowCount = IIf(count >= startRow + maxRows, maxRows, IIf(count >= startRow, count - startRow, 0))
                If (m_TopRowCount = 0) Then
                    Return
                End If
                Dim pageOrder As String = orderString
                If pageOrder = "" Then pageOrder = " ORDER BY TM1.[LicenseKey]"
                ' All three SELECTs use the same pageOrder, so the skipped keys and the taken keys
                ' come from one ordering.
                scmdbuf =  "SELECT TM1.[LicenseKey], TM1.[LicenseValue] FROM [xLicenses] TM1 WHERE TM1.[LicenseKey] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[LicenseKey]  FROM [xLicenses] TM1"  + m_WhereString + "" + sWhereSep + "TM1.[LicenseKey] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[LicenseKey]  FROM [xLicenses] TM1" + m_WhereString + "" + pageOrder + ")" + pageOrder + ")" + pageOrder + ""
            End If
        Else
            scmdbuf =  "SELECT TM1.[LicenseKey], TM1.[LicenseValue] FROM [xLicenses] TM1" + m_WhereString + "" + orderString  + " "
        End If
        cmxLicensesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxLicensesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxLicensesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
            cmxLicensesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strValue", DbType.AnsiString, 50))
        End If
        ' Padded the same way as in GetInternalRecordCount, from the values the caller stored.
        lV8strKey = StringUtil.PadRight(StringUtil.RTrim(AV8strKey), 50, "%")
        lV9strValu = StringUtil.PadRight(StringUtil.RTrim(AV9strValu), 50, "%")
        cmxLicensesSelect2.SetParameter(0, lV8strKey)
        cmxLicensesSelect2.SetParameter(1, lV9strValu)
        
        cmxLicensesSelect2.ErrorMask = cmxLicensesSelect2.ErrorMask or ErrorMask.DataNotFound
        xLicensesSelect2 = cmxLicensesSelect2.FetchData()
        i = 0
        ' Recorre los datos y los añade al archivo de datos proporcionado
        While cmxLicensesSelect2.HasMoreRows AndAlso i <> maxRows
            ' Obtiene los valores de las variables para el registro actual
            m_LicenseKey = dsDefault.Db.GetString(xLicensesSelect2, 0, m__LicenseKeyIsNull)
            m_LicenseValue = dsDefault.Db.GetString(xLicensesSelect2, 1, m__LicenseValueIsNull)

            ' Añade una fila al grupo con los valores de las variables actuales
            rowxLicenses = vwLicensesSet.xLicenses.NewxLicensesRow()
            ' The null flags set by the reads decide whether a column gets DBNull or the string.
            rowxLicenses("LicenseKey") = IIf(m__LicenseKeyIsNull, Convert.DBNull, m_LicenseKey)
            rowxLicenses("LicenseValue") = IIf(m__LicenseValueIsNull, Convert.DBNull, m_LicenseValue)
            AddRowxLicenses()
            i += 1
            ' HasMoreRows follows each Read, so the loop ends when the reader is exhausted or
            ' maxRows rows were added.
            cmxLicensesSelect2.HasMoreRows = xLicensesSelect2.Read()
        End While
        xLicensesSelect2.Close()

        ' Disposes the data store here as well; Fill and FillPage also call Cleanup in their
        ' Finally.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Libera todos los objetos creados
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so loaded rows are not seen as pending inserts.
    ''' </summary>
    Private Sub AddRowxLicenses()
        vwLicensesSet.xLicenses.AddxLicensesRow(rowxLicenses)
        rowxLicenses.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Setting the condition also rebuilds filterString through QueryHelper; every query places
    ''' filterString right after WHERE.
    ''' </summary>
    Public Property Filter() As String Implements IvwLicensesDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xlicenses()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Gives the column text used in ORDER BY for an Attribute value.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return vwLicensesDataAdapter.attributeNames(attribute)
    End Function 'GetAttributeName

    ''' <summary>
    ''' Resets every per-call field so values from the previous fill do not carry into this one.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8strKey = ""
        AV9strValu = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strKey = ""
        lV9strValu = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__LicenseKeyIsNull = false
        m_LicenseKey = ""
        m__LicenseValueIsNull = false
        m_LicenseValue = ""
        ' An explicitly set Transaction wins while it is live. Otherwise the thread slot's
        ' transaction is taken.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType( Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
