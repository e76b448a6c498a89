' Loads rows of the xDepartment table whose DepartmentCode and DepartmentName match the given
' search strings into the xDepartment table of a vwDepartmentDataSet. It can load all matches at
' once (Fill), one page at a time (FillPage), or only count them (GetRecordCount). Each public
' call resets per-call fields through Initialize, stores the search values in the fill parameters
' and rebuilds the ORDER BY text from Order. It then opens a connection from dsDefault for the
' current Transaction, runs executePrivate, and finally disposes dsDefault through Cleanup. Filter
' and Order persist between calls and shape every query the class builds, while Update throws and
' the other IDataAdapter members return fixed values.
Option Strict Off
Option Explicit On

Imports System
Imports Deklarit.Data
Imports Deklarit.Data.QueryHelper
Imports Deklarit.Utils.StringUtil
Imports System.Data
Imports System.Collections
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.Resources
Imports System.Reflection

Public Class vwDepartmentDataAdapter
    Implements System.Data.IDataAdapter, IvwDepartmentDataAdapter

    ''' <summary>
    ''' Target dataset of the current fill; executePrivate adds each fetched row to its xDepartment
    ''' table.
    ''' </summary>
    Private vwDepartmentSet As vwDepartmentDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String ' order string used in slect sql statement
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Created lazily by GetFillParameters and holds the last code and name search values, so the
    ''' parameterless Fill and FillPage overloads can reuse them.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    Private rowxDepartment As vwDepartmentDataSet.xDepartmentRow
    ''' <summary>
    ''' m_RecordCount holds the last COUNT(*) result; m_TopRowCount is the number of rows available
    ''' on the requested page and is only used to stop early.
    ''' </summary>
    Private m_RecordCount, m_TopRowCount As Integer
    ' PRIMARY KEY
    Private m_DepartmentID As Long

    ''' <summary>
    ''' scmdbuf is the SQL text being built for the next command; sWhereSep joins the paging
    ''' condition onto m_WhereString.
    ''' </summary>
    Private scmdbuf, m_WhereString, sWhereSep As String
    ''' <summary>
    ''' Null flags set by the Db.Get reads in executePrivate; each decides whether its column is
    ''' stored as DBNull.
    ''' </summary>
    Private m__DepartmentIDIsNull As Boolean
    Private m__DepartmentCodeIsNull As Boolean
    Private m__DepartmentNameIsNull As Boolean
    ''' <summary>
    ''' Raw search values of the current fill; executePrivate passes them to GetInternalRecordCount
    ''' and binds them to the query parameters.
    ''' </summary>
    Private AV8strCode, AV9strName As String
    Private lV8strCode, lV9strName As String

    Private m_DepartmentCode, m_DepartmentName As String

    ' This property and associated private member variable(s) added
    ' to avoid slow response times when Deklarit regenerated code is used in conjunction with Microsoft Enterprise Library caching.
    Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection taken from dsDefault for the current transaction at the start of each fill or
    ''' count.
    ''' </summary>
    Private connDefault As ReadWriteConnection

    ' Init for vwDepartmentDataAdapter object
    Public Sub New()
        ' Order starts empty, so both order strings start empty and unpaged queries run without
        ' ORDER BY until Order gets items.
        Init_order_Xdepartment()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Transaction
    ''' </summary>
    ''' <value>IDbTransaction</value>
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
    ''' List of OrderAttribute items; the order strings are rebuilt from it at the start of each
    ''' Fill and FillPage, so a change takes effect on the next call.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' GetOrderString
    ''' </summary>
    ''' <param name="ListOrder">ArrayList</param>
    ''' <param name="AscendingOrder">Boolean</param>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Public Shared Function GetOrderString( _
                        ByVal ListOrder As ArrayList, _
                        ByVal AscendingOrder As Boolean) _
                        As String

        Dim oa As OrderAttribute
        Dim OrderString As String = ""
        Dim sepString As String = ""

        ' An empty list yields an empty string, so no ORDER BY is added; a Nothing list throws
        ' NullReferenceException here.
        If ListOrder.Count > 0 Then
            sepString = " ORDER BY "
        End If

        For Each oa In ListOrder
            ' Passing False flips every item's direction, giving the reverse sort. Example:
            ' DepartmentCode ascending, then DepartmentName descending gives " ORDER BY
            ' TM1.[DepartmentCode],  TM1.[DepartmentName] DESC" for True, and DESC on
            ' DepartmentCode only for False.
            If oa.OrderAttributeAscending = AscendingOrder Then
                OrderString += sepString + " " + oa.OrderAttributeString
            Else
                OrderString += sepString + " " + oa.OrderAttributeString + " DESC"
            End If
            ' After the first item, later items are joined with commas.
            sepString = ", "
        Next

        Return OrderString
    End Function

    ''' <summary>
    ''' MissingMappingAction
    ''' </summary>
    ''' <value>MissingMappingAction</value>
    ''' <remarks></remarks>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter ignores what it is given.
            Return System.Data.MissingMappingAction.Passthrough

        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set

    End Property

    ''' <summary>
    ''' MissingSchemaAction
    ''' </summary>
    ''' <value>MissingSchemaAction</value>
    ''' <remarks></remarks>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Fixed value; the setter ignores what it is given.
            Return System.Data.MissingSchemaAction.Ignore

        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set

    End Property

    ''' <summary>
    ''' TableMappings
    ''' </summary>
    ''' <value>ITableMappingCollection</value>
    ''' <remarks></remarks>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim ds As DataTableMappingCollection
            ' A new empty collection on each read, so any mapping added to it is not kept.
            ds = New System.Data.Common.DataTableMappingCollection()
            Return ds
        End Get

    End Property

    ''' <summary>
    ''' FillSchema implementation
    ''' </summary>
    ''' <returns>DataTable Array</returns>
    ''' <remarks></remarks>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, _
                                        ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        ' Returns the dataset's existing tables without changing their schema; an empty dataset
        ' gives an empty array.
        Dim ms(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(ms, 0)

        Return ms
    End Function

    ''' <summary>
    ''' Update implementation
    ''' </summary>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update

        ' Saving changes through this adapter always throws.
        Throw New System.InvalidOperationException
    End Function

    ''' <summary>
    ''' GetFillParameters implementation
    ''' </summary>
    ''' <returns>IDataParameter Array</returns>
    ''' <remarks></remarks>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The two parameters are created once, in the order strCode then strName;
        ' SetFillParameters and the parameterless Fill overloads index them as 0 and 1.
        If fillDataParameters Is Nothing Then
            Dim h As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p1, p2 As DbParameter
            p1 = h.CreateParameter
            p1.ParameterName = "strCode"
            p1.DbType = DbType.AnsiString
            p2 = h.CreateParameter
            p2.ParameterName = "strName"
            p2.DbType = DbType.AnsiString
            fillDataParameters = New DbParameter() {p1, p2}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strCode As String, ByVal strName As String)
        ' The array is created on the first call. Every call stores the given values in it.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strCode
        fillDataParameters(1).Value = strName
    End Sub

    Public Overridable Function Fill(ByVal dataSet As vwDepartmentDataSet, ByVal strCode As String, ByVal strName As String) As Integer Implements IvwDepartmentDataAdapter.Fill
        ' Initialize runs first because it clears AV8strCode and AV9strName, which are set right
        ' after.
        Initialize()

        vwDepartmentSet = dataSet

        SetFillParameters(strCode, strName)
        AV8strCode = strCode
        AV9strName = strName

        ' Rebuilt here so Order changes made after construction apply.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' The return value is the number of rows this call added, taken as the row count after the
        ' query minus the count before it.
        Dim rowsBefore As Integer = dataSet.xDepartment.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' Start row 0 and maxRows -1 select the unpaged query and read every matching row.
            executePrivate(0, -1)
        Finally
            ' Cleanup disposes dsDefault even when the query throws.
            Cleanup()
        End Try
        Return dataSet.xDepartment.Rows.Count - rowsBefore
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwDepartmentDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentDataAdapter.FillPage
        Initialize()

        vwDepartmentSet = dataSet

        SetFillParameters(strCode, strName)
        AV8strCode = strCode
        AV9strName = strName

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always returns 0 rather than a row count.
        Return 0
    End Function

    Public Overridable Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer Implements IvwDepartmentDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strCode, strName)
            ' Also stores the values in the fill parameters, so a later parameterless Fill or
            ' FillPage uses them.
            Return GetInternalRecordCount(strCode, strName)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Runs a COUNT(*) with the same Filter and search conditions as the fill queries; it leaves
    ''' dsDefault open, and GetRecordCount or executePrivate's caller disposes it.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strCode As String, ByVal strName As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Counts rows matching code and name, with Filter applied as in the fill queries.
        Dim sWhereClause As String = " WHERE " + filterString + "  ([DepartmentCode] like '%' + @strCode + '%') AND ([DepartmentName] like '%' + @strName + '%')"
        Me.scmdbuf = "SELECT COUNT(*) FROM [xDepartment] TM1" + sWhereClause + "  "
        Me.cmxDepartmentSelect1 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        ' Parameters are added only when the command has none, so the two are bound by position 0
        ' and 1 below.
        If Me.cmxDepartmentSelect1.IDbCommand.Parameters.Count = 0 Then
            Me.cmxDepartmentSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
            Me.cmxDepartmentSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
        End If

        ' Trailing spaces are trimmed and PadRight is applied with width 50 and '%', matching the
        ' 50-character parameter size; the '%' around the parameter in the SQL makes the value
        ' match anywhere in the column.
        lV8strCode = PadRight(RTrim(strCode), 50, "%")
        lV9strName = PadRight(RTrim(strName), 50, "%")

        Me.cmxDepartmentSelect1.SetParameter(0, lV8strCode)
        Me.cmxDepartmentSelect1.SetParameter(1, lV9strName)
        Me.cmxDepartmentSelect1.ErrorMask = cmxDepartmentSelect1.ErrorMask Or ErrorMask.NoDataFound

        Me.xDepartmentSelect1 = cmxDepartmentSelect1.FetchData()

        ' A NULL count is read as 0.
        If xDepartmentSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xDepartmentSelect1.GetInt32(0)
        End If
        xDepartmentSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Fills data sets from data object 
    ''' </summary>
    ''' <param name="dataSet">vwDepartmentDataSet data set </param>
    ''' <returns>counts of records</returns>
    ''' <remarks></remarks>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwDepartmentDataAdapter.Fill

        ' Any other DataSet is filled through a new vwDepartmentDataSet merged into it
        vwDepartmentSet = TryCast(dataSet, vwDepartmentDataSet)  ' performs a typecheck
        If Not vwDepartmentSet Is Nothing Then
            Return Me.Fill(vwDepartmentSet)
        End If

        vwDepartmentSet = New vwDepartmentDataSet
        ' Requires fill parameters set by an earlier call; otherwise the typed Fill throws
        ' ArgumentException.
        Dim rowsAdded As Integer = Me.Fill(vwDepartmentSet)
        dataSet.Merge(vwDepartmentSet)
        ' Returns the number of rows added to the temporary typed set.
        Return rowsAdded
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentDataAdapter.FillPage
        ' Any other DataSet is filled through a new vwDepartmentDataSet merged into it
        vwDepartmentSet = TryCast(dataSet, vwDepartmentDataSet)  ' performs a typecheck
        If Not vwDepartmentSet Is Nothing Then
            Return Me.FillPage(vwDepartmentSet, startRow, maxRows)
        End If

        vwDepartmentSet = New vwDepartmentDataSet
        Me.FillPage(vwDepartmentSet, startRow, maxRows)
        dataSet.Merge(vwDepartmentSet)
        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As vwDepartmentDataSet) As Integer Implements IvwDepartmentDataAdapter.Fill
        Dim strCode, strName As String

        ' Reuses the last search values stored by SetFillParameters; if no call has created the
        ' parameters, it throws ArgumentException.
        If Not fillDataParameters Is Nothing Then
            strCode = fillDataParameters(0).Value.ToString
            strName = fillDataParameters(1).Value.ToString
            Return Fill(dataSet, strCode, strName)
        Else
            ' Fill arguments not set before Fill() is called
            Throw New ArgumentException
        End If

        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDepartmentDataAdapter.FillPage
        Dim strCode, strName As String

        If Not fillDataParameters Is Nothing Then
            strCode = fillDataParameters(0).Value.ToString
            strName = fillDataParameters(1).Value.ToString
            ' The inner result is discarded; this overload also returns 0.
            FillPage(dataSet, strCode, strName, startRow, maxRows)
        Else
            ' Fill arguments not set before Fill() is called
            Throw New ArgumentException
        End If

        Return 0
    End Function
    ' Database stuff
    '======================================
    Private cmxDepartmentSelect1 As ReadWriteCommand
    Private xDepartmentSelect1 As System.Data.IDataReader

    Private cmxDepartmentSelect2 As ReadWriteCommand
    Private xDepartmentSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' Builds one of three SELECTs from startRow and maxRows, binds the search values and adds each
    ''' returned row to vwDepartmentSet. A negative maxRows means all rows; otherwise at most
    ''' maxRows rows are added.
    ''' </summary>
    Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim i As Integer
        Dim tmp%

        ' Filter text sits between WHERE and the code and name conditions, so every branch below
        ' shares the same filtering.
        Me.m_WhereString = " WHERE " + filterString + "  (TM1.[DepartmentCode] like '%' + @strCode + '%') AND (TM1.[DepartmentName] like '%' + @strName + '%')"
        ' Do not allow any other params for now...
        If maxRows >= 0 Then
            ' for subsequent FETCH, we need to execute one additional count sql

            If startRow = 0 Then
                ' Do not make query first select TOP n fields
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                "  TM1.[DepartmentID], TM1.[DepartmentCode], TM1.[DepartmentName] FROM [xDepartment] TM1" + _
                m_WhereString + "" + _
                orderString + ""
            Else
                ' This will handle startRow <> 0 and startRow + x maxrows
                ' Do not make query first select TOP n fields

                ' Seperating using WHERE or AND
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    ' m_WhereString always begins with WHERE, so this AND joins the NOT IN
                    ' condition onto it.
                    sWhereSep = " AND "
                End If
                ' Counts the matching rows first, so a page that starts past the end can stop
                ' before querying.
                tmp = GetInternalRecordCount(AV8strCode, AV9strName)
                ' Rows available on the page: a full maxRows, the remaining tail, or none.
                ' Example: with 25 matches, startRow 20 and maxRows 10 give 5, while startRow 30
                ' gives 0.
                m_TopRowCount = CType(IIf(tmp >= (startRow + maxRows), maxRows, IIf(tmp >= startRow, tmp - startRow, 0)), Integer)

                If m_TopRowCount = 0 Then
                    ' The early exit skips the reader and Cleanup below; the Finally blocks in
                    ' Fill and FillPage still call Cleanup.
                    Exit Sub ' exit from sub directly
                End If
                ' Skips the first startRow IDs in Order, takes the next maxRows IDs, then reads
                ' those rows sorted again. Example: startRow 20 and maxRows 10 return rows 21 to
                ' 30. With Order empty the page is sorted by DepartmentID, so TOP picks the same
                ' rows at every level.
                Dim pageOrder As String = orderString
                If pageOrder = "" Then pageOrder = " ORDER BY TM1.[DepartmentID]"
                Me.scmdbuf = "SELECT TM1.[DepartmentID], TM1.[DepartmentCode], TM1.[DepartmentName] FROM [xDepartment] TM1" + _
                " WHERE TM1.[DepartmentID] IN (" & _
                " SELECT TOP " & maxRows.ToString() & _
                " TM1.[DepartmentID] " + _
                " FROM [xDepartment] TM1" + m_WhereString + "" + sWhereSep + _
                "TM1.[DepartmentID]" & _
                " NOT IN ( SELECT TOP " & startRow.ToString() & _
                " TM1.[DepartmentID] " + _
                " FROM [xDepartment] TM1" + m_WhereString + "" + _
                pageOrder + ")" + _
                pageOrder + ")" + _
                pageOrder + ""
            End If

        Else


            ' Unpaged query used by Fill: every matching row, sorted by Order if it has items.
            Me.scmdbuf = "SELECT TM1.[DepartmentID], TM1.[DepartmentCode], TM1.[DepartmentName] FROM [xDepartment] TM1" + Me.m_WhereString + "" + _
            Me.orderString + " "
        End If

        ' A new command gets @strCode then @strName, matching SetParameter positions 0 and 1.
        Me.cmxDepartmentSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmxDepartmentSelect2.IDbCommand.Parameters.Count = 0 Then
            Me.cmxDepartmentSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
            Me.cmxDepartmentSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
        End If

        ' The raw values saved by Fill or FillPage are trimmed and padded the same way as in
        ' GetInternalRecordCount.
        lV8strCode = PadRight(RTrim(AV8strCode), 50, "%")
        lV9strName = PadRight(RTrim(AV9strName), 50, "%")

        Me.cmxDepartmentSelect2.SetParameter(0, lV8strCode)
        Me.cmxDepartmentSelect2.SetParameter(1, lV9strName)
        Me.cmxDepartmentSelect2.ErrorMask = cmxDepartmentSelect2.ErrorMask Or _
        ErrorMask.NoDataFound

        Me.xDepartmentSelect2 = cmxDepartmentSelect2.FetchData()
        ' i counts the rows added. With maxRows -1, i never equals maxRows, so the loop runs until
        ' the reader is exhausted; with maxRows 0, no row is read.
        i = 0
        ' Retrieve each row that in session (as defined by maxRows)
        While cmxDepartmentSelect2.HasMoreRows = True AndAlso i <> maxRows
            ' Each Db.Get call also sets its null flag, which decides below whether the column
            ' gets DBNull.
            m_DepartmentID = Me.dsDefault.Db.GetInt64(xDepartmentSelect2, 0, m__DepartmentIDIsNull)
            m_DepartmentCode = Me.dsDefault.Db.GetString(xDepartmentSelect2, 1, m__DepartmentCodeIsNull)
            m_DepartmentName = Me.dsDefault.Db.GetString(xDepartmentSelect2, 2, m__DepartmentNameIsNull)

            rowxDepartment = vwDepartmentSet.xDepartment.NewxDepartmentRow
            rowxDepartment.Item("DepartmentID") = _
                    IIf(Me.m__DepartmentIDIsNull, _
                    System.Convert.DBNull, _
                    Me.m_DepartmentID)
            rowxDepartment.Item("DepartmentCode") = _
                    IIf(Me.m__DepartmentCodeIsNull, _
                    System.Convert.DBNull, _
                    Me.m_DepartmentCode)
            rowxDepartment.Item("DepartmentName") = _
                    IIf(Me.m__DepartmentNameIsNull, _
                    System.Convert.DBNull, _
                    Me.m_DepartmentName)
            AddRowXdepartment()


            i = i + 1
            ' Advances the reader and records whether another row exists for the loop test.
            cmxDepartmentSelect2.HasMoreRows = Me.xDepartmentSelect2.Read()
        End While

        xDepartmentSelect2.Close()  ' Close the datareader and underlying connection
        Cleanup()

    End Sub

    ''' <summary>
    ''' Disposes dsDefault, the store every query here uses; each public fill and count reaches it
    ''' when done.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each loaded row Unchanged, so fetched data carries no pending inserts.
    ''' </summary>
    Private Sub AddRowXdepartment()
    
        vwDepartmentSet.xDepartment.AddxDepartmentRow(rowxDepartment)
        rowxDepartment.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Filter
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks></remarks>
    Public Property Filter() As String Implements IvwDepartmentDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Only the computed filterString is used in SQL; the raw text is kept for the getter.
            filterCondition = Value
            ' The result of AddFilterString is placed right after WHERE in the fill and count
            ' queries, ahead of the code and name conditions.
            filterString = AddFilterString(filterCondition)
        End Set
    End Property


    Private Sub Init_order_Xdepartment()
        Order = New ArrayList
    End Sub

    ''' <summary>
    ''' The values index attributeNames, so this enum and that array must keep the same order.
    ''' </summary>
    Public Enum Attribute As Integer
        DepartmentID = 0
        DepartmentCode = 1
        DepartmentName = 2
    End Enum

    ''' <summary>
    ''' Column text used as written in ORDER BY through OrderAttribute.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[DepartmentID]", _
                                                    "TM1.[DepartmentCode]", _
                                                    "TM1.[DepartmentName]"}

    ''' <summary>
    ''' One sort key for Order, holding the column, its direction and its SQL column text, which is
    ''' looked up when the key is constructed.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = OrderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwDepartmentDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' The single-argument form sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = OrderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwDepartmentDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Returns the SQL column text for an attribute; a value outside 0 to 2 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets every per-call field so no value from a previous fill carries into the next, then
    ''' adopts the thread's transaction when the held one is unusable.
    ''' </summary>
    Private Sub Initialize()

        ' This member variable initialization added
        ' to avoid slow response times when Deklarit regenerated code is used in conjunction with Microsoft Enterprise Library caching.
        resourceManager = Deklarit.Utils.ResourceManager.Instance ' Use shared manager for all library code and all applications
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


        AV8strCode = ""
        AV9strName = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strCode = ""
        lV9strName = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__DepartmentIDIsNull = False
        m_DepartmentID = 0
        m__DepartmentCodeIsNull = False
        m_DepartmentCode = ""
        m__DepartmentNameIsNull = False
        m_DepartmentName = ""


        ' set default transaction if it is there and it hasn't been set already
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' Runs when no transaction is set or the one held has ended.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub

End Class ' vwDepartmentDataAdapter
