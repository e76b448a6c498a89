Option Strict On
''' <summary>
''' This is the DataAdapter class for view vwItemType
''' </summary>
Public Class vwItemTypeDataAdapter
    Implements System.Data.IDataAdapter, IvwItemTypeDataAdapter

#Region " IDataAdapter interface implementation "
    ''' <summary>
    ''' The getter always returns Passthrough and the setter ignores assignments, so callers cannot
    ''' change mapping behavior.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' Ignore
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Ignore and the setter ignores assignments.
    ''' </summary>
    Public Property MissingSchemaAction() As Data.MissingSchemaAction Implements Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' Ignore
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every call, so mappings added to it are not kept and have
    ''' no effect on Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim ReturnValue As Data.Common.DataTableMappingCollection = New Data.Common.DataTableMappingCollection()

            Return ReturnValue
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tablesAdded(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tablesAdded, 0)
        Return tablesAdded
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' This adapter is read-only: Update always throws, and rows cannot be written back through
        ' it.
        Throw New InvalidOperationException()
    End Function

    Dim fillDataParameters() As Common.DbParameter

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Builds an empty parameter array on the first call and caches it, because the fill
        ' queries take no parameters.
        If fillDataParameters Is Nothing Then
            Dim factory As Data.Common.DbProviderFactory = Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            ReDim fillDataParameters(-1)
        End If
        Return fillDataParameters
    End Function

#End Region

#Region " DataAdapter enhancements "
    '
    ' Interface used by the StatelessDataSet.
    '
    Private vwItemTypeSet As vwItemTypeDataSet

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwItemTypeDataAdapter.Fill
        ' A DataSet that is not a vwItemTypeDataSet is filled through a new one merged into it.
        Me.vwItemTypeSet = TryCast(dataSet, vwItemTypeDataSet)

        If Not vwItemTypeSet Is Nothing Then
            Return Fill(vwItemTypeSet)
        Else
            vwItemTypeSet = New vwItemTypeDataSet
            Dim rowsAdded As Integer = Fill(vwItemTypeSet)
            dataSet.Merge(vwItemTypeSet)
            Return rowsAdded
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemTypeDataAdapter.FillPage
        Me.vwItemTypeSet = TryCast(dataSet, vwItemTypeDataSet)

        If Not vwItemTypeSet Is Nothing Then
            Return FillPage(vwItemTypeSet, startRow, maxRows)
        Else
            vwItemTypeSet = New vwItemTypeDataSet
            FillPage(vwItemTypeSet, startRow, maxRows)
            dataSet.Merge(vwItemTypeSet)
            Return 0
        End If
    End Function

    '
    ' Fill a DataSet with data
    '
    Public Overridable Function Fill(ByVal dataSet As vwItemTypeDataSet) As Integer Implements IvwItemTypeDataAdapter.Fill
        ' Loads every row that matches Filter, sorted by Order, into qItemType, and returns the
        ' number of rows loaded.
        Initialize()

        vwItemTypeSet = dataSet
        rowqItemType = vwItemTypeSet.qItemType.NewqItemTypeRow
        ' order string must be refreshed as parameters may have been changed
        orderString = GetOrderString(Order, True)
        ' Passing False flips every direction. For example, ItemTypeName ascending gives " ORDER
        ' BY  TM1.[ItemTypeName]" with True and " ORDER BY  TM1.[ItemTypeName] DESC" with False.
        reverseOrderString = GetOrderString(Order, False)

        Dim rowsBefore As Integer = dataSet.qItemType.Rows.Count
        Try
            ' This must come after Initialize, which may pick up the thread's transaction that
            ' this connection joins.
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' fetch data
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        Return dataSet.qItemType.Rows.Count - rowsBefore
    End Function

    '
    ' Fill a Page in a DataSet with data.
    '
    Public Overridable Function FillPage(ByVal dataSet As vwItemTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemTypeDataAdapter.FillPage
        ' startRow is the number of sorted rows to skip, and maxRows caps the page. A negative
        ' maxRows loads all rows and ignores startRow.
        Initialize()

        vwItemTypeSet = dataSet
        rowqItemType = vwItemTypeSet.qItemType.NewqItemTypeRow
        ' order string must be refreshed as parameters may have been changed
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' fetch data
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    '
    ' Return the count of records
    '
    Public Overridable Function GetRecordCount() As Integer Implements IvwItemTypeDataAdapter.GetRecordCount
        ' Cleanup runs even when the count query throws.
        Try
            Initialize()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim strFilterCount As String = "" & filterString

        ' prepare command string
        scmdbuf = "SELECT COUNT(*) FROM [qItemType] TM1" + strFilterCount + "  "


        ' execute command (parameters)
        Me.cmqItemTypeSelect1 = connDefault.GetCommand(scmdbuf, False)
        CmqItemTypeSelect1.ErrorMask = CmqItemTypeSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound
        Me.qItemTypeSelect1 = CmqItemTypeSelect1.FetchData
        ' Guards against a null COUNT result by reporting 0.
        If Me.qItemTypeSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = Me.qItemTypeSelect1.GetInt32(0)
        End If
        Me.qItemTypeSelect1.Close()


        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Builds one of three queries: a TOP query for the first page, a nested skip query for later
    ''' pages, or a plain query when maxRows is negative.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = String.Concat("", filterString, "  ")

        Dim iCount As Integer

        If (maxRows >= 0) Then

            ' Retrieve only required page

            If (startRow = 0) Then
                ' If the start row is zero, use the TOP clause, as it is more effective.

                ' prepare command string

                scmdbuf = String.Concat("SELECT TOP ", maxRows.ToString(), "  TM1.[ItemTypeID], " _
                        , "TM1.[ItemTypeName]" _
                        , " FROM [qItemType] TM1", m_WhereString, "", orderString, "")


            Else
                ' Otherwise we must use a more complicated method, skipping
                ' the rows of the previous pages

                ' Get record count
                sWhereSep = If(m_WhereString.TrimEnd(CType(" ", Char)) = ("").TrimEnd(CType(" ", Char)), " WHERE ", " AND ")
                ' The NOT IN condition is joined with " WHERE " when no filter text is present,
                ' and with " AND " otherwise. The nested query drops the first startRow
                ' ItemTypeIDs in sort order and takes the next maxRows. Because rows are matched
                ' by ItemTypeID, pages are disjoint only when those values are unique. Without an
                ' Order, the page is sorted by ItemTypeID, so TOP picks the same rows at every
                ' level.
                Dim pageOrder As String = orderString
                If pageOrder = "" Then pageOrder = " ORDER BY TM1.[ItemTypeID]"
                iCount = GetInternalRecordCount()
                ' Determine number of rows in this page
                m_TopRowCount = CType(IIf(iCount >= (startRow + maxRows), maxRows, (IIf(iCount >= startRow, iCount - startRow, 0))), Integer)
                ' If we do not have any rows, return without fetching data
                If (m_TopRowCount = 0) Then
                    ' Example: with 25 rows, startRow 20 and maxRows 10, 5 rows remain. With
                    ' startRow 30, 0 rows remain, and the method returns here without running the
                    ' page query.
                    Return
                End If


                ' prepare command string

                scmdbuf = String.Concat("SELECT TM1.[ItemTypeID], " _
                        , "TM1.[ItemTypeName]" _
                        , " FROM [qItemType] TM1", " WHERE TM1.[ItemTypeID] IN ( SELECT TOP ", maxRows.ToString(), " TM1.[ItemTypeID] " _
                        , " FROM [qItemType] TM1", m_WhereString, "", sWhereSep, "TM1.[ItemTypeID] NOT IN ( SELECT TOP ", startRow.ToString() _
                        , " TM1.[ItemTypeID] " _
                        , " FROM [qItemType] TM1", m_WhereString, "", pageOrder, ")", pageOrder, ")", pageOrder _
                        , "")

            End If

        Else
            ' Retrieve entire result set

            ' prepare command string

            scmdbuf = String.Concat("SELECT TM1.[ItemTypeID], " _
                    , "TM1.[ItemTypeName]" _
                    , " FROM [qItemType] TM1", m_WhereString, "", orderString, " ")


        End If


        ' execute command (parameters)
        Me.cmqItemTypeSelect2 = connDefault.GetCommand(scmdbuf, False)
        CmqItemTypeSelect2.ErrorMask = CmqItemTypeSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound
        Me.qItemTypeSelect2 = CmqItemTypeSelect2.FetchData()

        iCount = 0
        ' With maxRows at -1 the counter never matches, so the loop reads to the end. For a page,
        ' it stops after maxRows rows.
        While CmqItemTypeSelect2.HasMoreRows AndAlso iCount <> maxRows

            ' fill the variables
            m_ItemTypeID = dsDefault.Db.GetInt64(Me.qItemTypeSelect2, 0, m__ItemTypeIDIsNull)
            m_ItemTypeName = dsDefault.Db.GetString(Me.qItemTypeSelect2, 1, m__ItemTypeNameIsNull)

            ' fill the data set
            rowqItemType = vwItemTypeSet.qItemType.NewqItemTypeRow

            ' Stores DBNull instead of the default value when the column was read as null.
            rowqItemType.Item("ItemTypeID") = IIf(m__ItemTypeIDIsNull, DBNull.Value, m_ItemTypeID)
            rowqItemType.Item("ItemTypeName") = IIf(m__ItemTypeNameIsNull, DBNull.Value, m_ItemTypeName)

            ' add row to dataset
            AddRowQitemtype()

            iCount = iCount + 1
            ' Advances the reader. The loop ends as soon as Read reports no further row.
            CmqItemTypeSelect2.HasMoreRows = Me.qItemTypeSelect2.Read()
        End While
        ' release the resources
        Me.qItemTypeSelect2.Close()

        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Disposes the data store that provides this adapter's connections.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowQitemtype()
        Me.vwItemTypeSet.qItemType.AddqItemTypeRow(rowqItemType)
        ' Marks the row Unchanged, so loaded rows do not appear as pending inserts.
        rowqItemType.AcceptChanges()
    End Sub
#End Region

#Region " DataAdapter variables "

    ' Current transaction
    Private daCurrentTransaction As Data.IDbTransaction
    Public Property Transaction() As Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As Data.IDbTransaction)
            ' A transaction set here takes precedence over the one stored in the thread's data
            ' slot.
            daCurrentTransaction = Value
        End Set
    End Property

    '
    ' Filter condition
    '
    Private filterCondition As String
    Public Property Filter() As String Implements IvwItemTypeDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' filterString is derived here once and spliced as text into every later query.
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.GetFilterString(filterCondition)
            filterStringCond = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private filterString As String
    Private filterStringCond As String

    '
    ' Order collection and case sensitive columns collection
    '
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Setting this to Nothing makes building the order strings throw NullReferenceException. An
    ''' empty list produces no ORDER BY clause.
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
    ''' One sort key. OrderAttributeString holds the column text that is placed into the ORDER BY
    ''' clause.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        ' Variable to contain SQL construct in order to avoid too many string comparisons
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' Indexes attributeNames by the enum value, so the enum and the array must stay in the
            ' same order.
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' When the list is empty, this returns "". The first key is prefixed with " ORDER BY " and
    ''' each later key with ", ". DESC is added whenever a key's direction differs from
    ''' AscendingOrder.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' loop on order collection
        Dim order As OrderAttribute
        Dim orderText As String = ""
        Dim separator As String = ""

        If (ListOrder.Count > 0) Then
            separator = " ORDER BY "
        End If

        For Each order In ListOrder
            If (order.OrderAttributeAscending = AscendingOrder) Then
                orderText += separator + " " + order.OrderAttributeString
            Else
                orderText += separator + " " + order.OrderAttributeString + " DESC"
            End If
            separator = ", "
        Next

        GetOrderString = orderText
    End Function


    '
    ' Private variables
    '
    Private rowqItemType As vwItemTypeDataSet.qItemTypeRow
    Dim m_RecordCount As Integer
    Dim m_TopRowCount As Integer
    Dim m_ItemTypeID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__ItemTypeIDIsNull As Boolean
    Dim m__ItemTypeNameIsNull As Boolean
    Dim m_ItemTypeName As String

    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As Resources.ResourceManager
    Private resourceManagerTables As Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmqItemTypeSelect1 As Deklarit.Data.ReadWriteCommand
    Private qItemTypeSelect1 As System.Data.IDataReader
    Private cmqItemTypeSelect2 As Deklarit.Data.ReadWriteCommand
    Private qItemTypeSelect2 As System.Data.IDataReader


#End Region

#Region " Enumerator "
    '
    ' Attribute Enumeration
    '
    Public Enum Attribute
        ''' <summary>
        ''' These values index attributeNames, so they must stay 0 and 1 in that array's order.
        ''' </summary>
        ItemTypeID = 0
        ItemTypeName = 1
    End Enum

#End Region

#Region " Meta Information "
    '
    ' Meta Information
    '
    Private Shared attributeNames() As String = New String(1) {"TM1.[ItemTypeID]", "TM1.[ItemTypeName]"}

    '
    ' Get information about back end attribute type
    '

    Public Shared Function GetAttributeName(ByVal attribute As vwItemTypeDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

#End Region

#Region " Initialization "
    ' **********************************************
    '  Store initial parameters
    ' **********************************************

    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""

        m_TopRowCount = 0


        m__ItemTypeIDIsNull = False
        m_ItemTypeID = 0
        m__ItemTypeNameIsNull = False
        m_ItemTypeName = ""

        If Not Me.Transaction Is Nothing AndAlso Not Me.Transaction.Connection Is Nothing Then
            ' A transaction has been passed to the object...
        Else
            ' When no live transaction was set, this joins the one stored in the thread's named
            ' slot, if any.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If

    End Sub

    Public Sub New()
        MyBase.New()
        ' The data store is created once per adapter instance.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Order starts as an empty list, so queries are unsorted until keys are added.
        Me.Init_order_Qitemtype()

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub


#End Region

#Region " Order members declaration "
    Private Sub Init_order_Qitemtype()
        Order = New ArrayList
    End Sub
#End Region

End Class
