' Loads the SuccessPercentageID and SuccessPercentageValue columns of [qSuccessPercentage] into
' the qSuccessPercentage table of a vwSuccessPercentageDataSet, either all rows or one page,
' through the IDataAdapter contract. Callers set Filter and Order first. Each Fill or FillPage
' then resets the scratch fields in Initialize, rebuilds the ORDER BY strings from Order, opens a
' connection on the DataStore built in the constructor, and hands off to executePrivate.
' executePrivate builds the SQL text and copies each fetched row into the dataset. Cleanup
' disposes the DataStore at the end of every fill and count, and Update only throws.
Option Strict Off
Option Explicit On 

#Region " Imports "

Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Data

#End Region

''' <summary>
''' Command text, the current row and the column buffers all live in fields, so two fills running at
''' once on one instance would overwrite each other's state.
''' </summary>
Public Class vwSuccessPercentageDataAdapter
    Implements IDataAdapter, IvwSuccessPercentageDataAdapter

#Region " Class Member Declarations "

    ''' <summary>
    ''' Each Fill or FillPage points this at the typed dataset that receives rows; executePrivate
    ''' and AddRowQsuccesspercentage add rows to it.
    ''' </summary>
    Private vwSuccessPercentageSet As vwSuccessPercentageDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection. Initialize replaces it from the thread's named slot when
    ''' it is Nothing or its Connection is Nothing.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' The Filter text as the caller gave it; filterString, built from it, is the part appended
    ''' after FROM in every query.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' GetFillParameters creates this on first use and returns the same array on each later call.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    Private rowqSuccessPercentage As vwSuccessPercentageDataSet.qSuccessPercentageRow

    ''' <summary>
    ''' Column buffers for the row being read; the IsNull flags declared below decide whether DBNull
    ''' or the buffered value goes into the row.
    ''' </summary>
    Private m_SuccessPercentageValue As Int16
    Private m_RecordCount As Int32
    ''' <summary>
    ''' Rows left for a page that does not start at row 0; executePrivate uses it only to skip the
    ''' query when it is 0.
    ''' </summary>
    Private m_TopRowCount As Int32
    Private m_SuccessPercentageID As Int64

    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    Private m__SuccessPercentageIDIsNull As Boolean
    Private m__SuccessPercentageValueIsNull As Boolean

    ''' <summary>
    ''' Built once in the constructor, yet disposed by Cleanup after every fill and every record
    ''' count.
    ''' </summary>
    Dim dsDefault As DataStore

    Dim resourceManager As Global.System.Resources.ResourceManager
    Dim resourceManagerTables As Global.System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    Dim cmqSuccessPercentageSelect1 As ReadWriteCommand
    Dim qSuccessPercentageSelect1 As IDataReader
    Dim cmqSuccessPercentageSelect2 As ReadWriteCommand
    Dim qSuccessPercentageSelect2 As IDataReader
#End Region ' Class Member Declarations

    ''' <summary>
    ''' Order starts as an empty list, so orderString and reverseOrderString both start as empty
    ''' strings.
    ''' </summary>
    Public Sub New()

        dsDefault = New DataStore(New SqlServer2005Handler(), _
        "System.Data.SqlClient", _
        Configuration.ConnectionString, _
        DeklaritTransaction.TransactionSlotName)

        Init_order_Qsuccesspercentage()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return (orderArray)
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

#Region " Public Classes and Enums "
    Public Enum Attribute
        SuccessPercentageID
        SuccessPercentageValue

    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As vwSuccessPercentageDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwSuccessPercentageDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' attributeNames is indexed by the enum value, so SuccessPercentageID maps to slot 0
            ' and SuccessPercentageValue to slot 1.
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As vwSuccessPercentageDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class
#End Region ' Public Classes and Enums

#Region " Private Methods "
    ''' <summary>
    ''' Example: Order holds SuccessPercentageID ascending and SuccessPercentageValue descending,
    ''' and AscendingOrder is True. The result is " ORDER BY  TM1.[SuccessPercentageID],
    ''' TM1.[SuccessPercentageValue] DESC". With False, the DESC moves to the ID column instead.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim attrOrder As OrderAttribute
        Dim strOrderList As String = ""
        Dim delimOrder As String = ""

        ' With an empty Order no ORDER BY is emitted; paging then orders by the key itself.
        If ListOrder.Count > 0 Then
            delimOrder = " ORDER BY "
        End If

        For Each attrOrder In ListOrder
            ' An attribute is written without DESC only when its own direction equals
            ' AscendingOrder, so passing False flips every column.
            If attrOrder.OrderAttributeAscending = AscendingOrder Then
                strOrderList = String.Concat(strOrderList, delimOrder, " ", _
                attrOrder.OrderAttributeString)
            Else
                strOrderList = String.Concat(strOrderList, delimOrder, " ", _
                 attrOrder.OrderAttributeString, " DESC")
            End If

            ' After the first attribute, later ones are joined with a comma, so ORDER BY appears
            ' once.
            delimOrder = ", "
        Next attrOrder

        Return strOrderList
    End Function

    ''' <summary>
    ''' The getter always reports Passthrough and the setter discards whatever it is given.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return (MissingMappingAction.Passthrough)
        End Get

        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return (MissingSchemaAction.Ignore)
        End Get

        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is built on each read, so mappings added to the returned object are
    ''' not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim currentTableMapping As New DataTableMappingCollection()


            Return (currentTableMapping)
        End Get
    End Property

    ''' <summary>
    ''' No schema is read from the database: the dataset's existing tables are copied into a new
    ''' array, and schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim resultTable(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(resultTable, 0)
        Return resultTable
    End Function

    ''/ <summary>
    ''/ UnSupported
    ''/ </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters


        If (fillDataParameters Is Nothing) Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            ' An upper bound of -1 gives a zero-length array, so no fill parameters are reported.
            fillDataParameters = New DbParameter(-1) {}
        End If

        Return fillDataParameters

    End Function

    ''' <summary>
    ''' A dataset of the typed class is filled directly. Any other dataset gets a fresh typed
    ''' set that is filled and then merged into it. The result is the number of rows loaded.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwSuccessPercentageDataAdapter.Fill
        'Try to cast the filled dataset to my expected type.  If it fails, create my dataset and execute
        vwSuccessPercentageSet = TryCast(dataSet, vwSuccessPercentageDataSet)

        If (vwSuccessPercentageSet IsNot Nothing) Then
            Return (Fill(vwSuccessPercentageSet))
        End If

        ' The rows are counted on the fresh typed set, and Merge then copies them into the
        ' caller's dataset.
        vwSuccessPercentageSet = New vwSuccessPercentageDataSet()
        Dim rowsLoaded As Integer = Fill(vwSuccessPercentageSet)
        dataSet.Merge(vwSuccessPercentageSet)

        Return (rowsLoaded)
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSuccessPercentageDataAdapter.FillPage
        vwSuccessPercentageSet = TryCast(dataSet, vwSuccessPercentageDataSet)

        If (vwSuccessPercentageSet IsNot Nothing) Then
            Return (FillPage(vwSuccessPercentageSet, startRow, maxRows))
        End If

        vwSuccessPercentageSet = New vwSuccessPercentageDataSet()
        FillPage(vwSuccessPercentageSet, startRow, maxRows)
        dataSet.Merge(vwSuccessPercentageSet)

        ' This returns 0 whatever the page loaded, unlike the untyped Fill, which returns the row
        ' count.
        Return (0)
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As vwSuccessPercentageDataSet) As Integer Implements IvwSuccessPercentageDataAdapter.Fill
        ' Initialize runs first so that the transaction is resolved from the thread slot before
        ' the connection is requested.
        Initialize()

        'Cast the dataset as my expected type
        vwSuccessPercentageSet = dataSet

        'Create the data row
        rowqSuccessPercentage = vwSuccessPercentageSet.qSuccessPercentage.NewqSuccessPercentageRow()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Counting rows before and after makes the result the number this call added, even when
        ' the table already held rows.
        Dim rowsBefore As Integer = dataSet.qSuccessPercentage.Rows.Count

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged branch of executePrivate, and the
            ' read loop's counter can never equal -1.
            executePrivate(0, -1)
        Finally
            ' The Finally runs even when the query throws; on success, executePrivate has already
            ' called Cleanup once.
            Cleanup()
        End Try

        Return (dataSet.qSuccessPercentage.Rows.Count - rowsBefore)
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwSuccessPercentageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSuccessPercentageDataAdapter.FillPage
        Initialize()

        'Cast the dataset as my expected type
        vwSuccessPercentageSet = CType(dataSet, vwSuccessPercentageDataSet)

        'Create the data row
        rowqSuccessPercentage = vwSuccessPercentageSet.qSuccessPercentage.NewqSuccessPercentageRow()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        ' The page's row count is not reported; callers get 0.
        Return (0)
    End Function

#End Region ' Public Methods

#Region " Property Getters and Setters "
    ''''''''''''''''''''''
    ' Public Get Methods '
    ''''''''''''''''''''''

    Public Overridable Function GetRecordCount() As Integer Implements IvwSuccessPercentageDataAdapter.GetRecordCount
        ' Initialize resolves the transaction before GetInternalRecordCount asks for a connection.
        Try
            Initialize()
            Return (GetInternalRecordCount())
        Finally
            Cleanup()
        End Try
    End Function

    ''''''''''''''''''''''
    ' Private Get Methods '
    ''''''''''''''''''''''
    Private Function GetInternalRecordCount() As Integer
        ' Counts the rows of the view that pass Filter, as Fill does. The reader is closed here,
        ' and the store is left for the caller's Cleanup.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim strUseOwnerPrefix As String = ""
        ' strUseOwnerPrefix is empty, so the text is the COUNT query plus filterString; with no
        ' filter, every row is counted.
        scmdbuf = "SELECT COUNT(*) FROM [qSuccessPercentage] TM1" & strUseOwnerPrefix & filterString & "  "

        cmqSuccessPercentageSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmqSuccessPercentageSelect1.ErrorMask = cmqSuccessPercentageSelect1.ErrorMask Or ErrorMask.DataNotFound
        qSuccessPercentageSelect1 = cmqSuccessPercentageSelect1.FetchData()

        ' A NULL count is read as 0.
        If qSuccessPercentageSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qSuccessPercentageSelect1.GetInt32(0)
        End If
        qSuccessPercentageSelect1.Close()
        Return (m_RecordCount)
    End Function
#End Region ' Property Getters and Setters

#Region " Execute Private - Fill Methods "

    ''' <summary>
    ''' Called only after a connection is set in connDefault. A maxRows below 0 loads every matching
    ''' row, and a maxRows of 0 or more loads one page that starts after startRow rows.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim rowcount As Integer

        ' With no filter, m_WhereString is just the two spaces, which keep the next clause apart
        ' from the table alias.
        m_WhereString = String.Concat("", filterString, "  ")
        If maxRows >= 0 Then
            ' Paging needs a fixed order, so an empty Order pages by SuccessPercentageID.
            Dim pageOrderString As String = orderString
            If pageOrderString = "" Then
                pageOrderString = " ORDER BY TM1.[SuccessPercentageID]"
            End If
            ' No rows need skipping, so one TOP query is enough; for example, maxRows 10 becomes
            ' SELECT TOP 10 … ORDER BY ….
            If startRow = 0 Then
                ' Special Case : to get the first 'MaxRows'
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                "  TM1.[SuccessPercentageID], TM1.[SuccessPercentageValue] FROM " & _
                "[qSuccessPercentage] TM1" & _
                m_WhereString & "" & pageOrderString & ""
            Else
                ' With no filter the trimmed string is empty, so the NOT IN test has to start its
                ' own WHERE; otherwise it joins the filter with AND.
                If (m_WhereString.TrimEnd(" ") = "".TrimEnd(" ")) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' How many rows are we about to return ?
                rowcount = GetInternalRecordCount()

                ' Example: with 25 matching rows, startRow 20 and maxRows 10, 25 is below 30 but
                ' at least 20, so the result is 5. With 15 rows it is 0.
                m_TopRowCount = IIf(rowcount >= startRow + maxRows, maxRows, IIf(rowcount >= startRow, rowcount - startRow, 0))

                ' There is nothing left to read, so no query runs; the caller's Finally still
                ' disposes the store.
                If (m_TopRowCount = 0) Then
                    Return
                End If

                ' The innermost SELECT takes the first startRow keys in page order. The middle one
                ' takes the next maxRows keys not among those, and the outer one reloads those
                ' rows sorted again. Example: startRow 20 and maxRows 10 give rows 21 to 30. The
                ' TOP uses maxRows, not m_TopRowCount.
                scmdbuf = "SELECT TM1.[SuccessPercentageID], TM1.[SuccessPercentageValue] FROM [qSuccessPercentage] TM1 WHERE TM1.[SuccessPercentageID] IN " & _
                "( SELECT TOP " & maxRows.ToString() & " TM1.[SuccessPercentageID] " & _
                " FROM " & "[qSuccessPercentage] TM1" & _
                m_WhereString & "" & _
                sWhereSep & "TM1.[SuccessPercentageID] NOT IN ( SELECT TOP " & startRow.ToString() & _
                " TM1.[SuccessPercentageID] " & _
                " FROM " & "[qSuccessPercentage] TM1" & _
                m_WhereString & "" & pageOrderString & ")" & _
                pageOrderString & ")" & pageOrderString & ""
            End If
        Else
            ' When Order is empty, no ORDER BY is added here, so rows come back in whatever order
            ' the server chooses.
            scmdbuf = "SELECT TM1.[SuccessPercentageID], TM1.[SuccessPercentageValue] FROM [qSuccessPercentage] TM1" & _
            m_WhereString & "" & orderString & " "
        End If

        cmqSuccessPercentageSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmqSuccessPercentageSelect2.ErrorMask = cmqSuccessPercentageSelect2.ErrorMask Or ErrorMask.DataNotFound
        qSuccessPercentageSelect2 = cmqSuccessPercentageSelect2.FetchData()

        Dim rowCounter As Integer = 0


        ' The loop stops when the command reports no more rows or when maxRows rows have been
        ' added.
        While cmqSuccessPercentageSelect2.HasMoreRows AndAlso _
        rowCounter <> maxRows
            ' Extract the Column Value for SuccessPercentageID
            m_SuccessPercentageID = dsDefault.Db.GetInt64(qSuccessPercentageSelect2, 0, m__SuccessPercentageIDIsNull)
            ' Extract the Column Value for SuccessPercentageValue
            m_SuccessPercentageValue = dsDefault.Db.GetInt16(qSuccessPercentageSelect2, 1, m__SuccessPercentageValueIsNull)

            rowqSuccessPercentage = vwSuccessPercentageSet.qSuccessPercentage.NewqSuccessPercentageRow()
            rowqSuccessPercentage.Item("SuccessPercentageID") = IIf(m__SuccessPercentageIDIsNull, Convert.DBNull, m_SuccessPercentageID)
            rowqSuccessPercentage.Item("SuccessPercentageValue") = IIf(m__SuccessPercentageValueIsNull, Convert.DBNull, m_SuccessPercentageValue)

            AddRowQsuccesspercentage()
            rowCounter += 1
            ' The result of Read is stored back in HasMoreRows, which the loop condition tests.
            cmqSuccessPercentageSelect2.HasMoreRows = qSuccessPercentageSelect2.Read()

        End While

        qSuccessPercentageSelect2.Close()
        ' This disposes the DataStore on the success path, before the caller's Finally runs
        ' Cleanup again.
        Cleanup()

    End Sub

    Protected Sub Cleanup()


        dsDefault.Dispose()
    End Sub

    Private Sub AddRowQsuccesspercentage()

        'add the row to the dataset
        vwSuccessPercentageSet.qSuccessPercentage.AddqSuccessPercentageRow(rowqSuccessPercentage)
        ' AcceptChanges marks the loaded row as Unchanged, so it does not show as a pending insert
        ' in the dataset's change tracking.
        rowqSuccessPercentage.AcceptChanges()
    End Sub
#End Region

#Region " Filter and Order and SearchString Logic "
    ''' <summary>
    ''' The derived strings are rebuilt only here, so a filter must be set before Fill, FillPage or
    ''' GetRecordCount for it to apply.
    ''' </summary>
    Public Property Filter() As String Implements IvwSuccessPercentageDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.GetFilterString(filterCondition)
            filterStringCond = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qsuccesspercentage()
        ' An empty list leaves GetOrderString with no ORDER BY; paged reads then fall back to the
        ' key order.
        Order = New ArrayList()
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Return proper name, with Table Prefix, for an ordering element.

    Private Shared attributeNames() As String = _
    {"TM1.[SuccessPercentageID]", _
    "TM1.[SuccessPercentageValue]"}

    Public Shared Function GetAttributeName(ByVal attribute _
    As vwSuccessPercentageDataAdapter.Attribute) As String

        ' The array must list the columns in the same order as Attribute, since the enum value is
        ' used as the index.
        GetAttributeName = attributeNames(attribute)
    End Function

#End Region


    '_______________________________________________
    ' Instantiates any internal variables that were
    ' not allocated by the constructor

    Private Sub Initialize()

        ' Both resource managers are created again on every call.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", _
        System.Reflection.Assembly.GetExecutingAssembly()) ' Resource Manager for table names

        ' Clears the scratch values a previous fill left behind, so each call starts from empty
        ' command text, no where clause and zeroed buffers.
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0

        m__SuccessPercentageIDIsNull = False
        m_SuccessPercentageID = 0
        m__SuccessPercentageValueIsNull = False
        m_SuccessPercentageValue = 0
        'default the transaction to one on the command stack
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' This runs when no Transaction is set, or when the one held has ended. The
            ' transaction found in the thread's named slot is then used.
            Transaction = CType(Thread.GetData( _
            Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
            IDbTransaction)
        End If

    End Sub

End Class
