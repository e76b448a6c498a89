Option Strict On
Imports System.Data.Common
Imports Deklarit.Data
Public Class vbQuoteItemByEverythingDataAdapter
	Implements IDataAdapter, IvbQuoteItemByEverythingDataAdapter
#Region "Attributes"
	Dim vbQuoteItemByEverythingSet As vbQuoteItemByEverythingDataSet
	Dim daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' m_RecordCount is the last value read by GetInternalRecordCount; m_TopRowCount is the number
    ''' of rows a paged fill can still return after that count is taken.
    ''' </summary>
    Dim m_RecordCount, m_TopRowCount, m_QuoteItemQty As Integer
    Dim m_QuoteItemID, m_ItemID, m_QuoteID, m_QuoteSectionID, m_LeadTimeID, m_WarrantyID As Long
    Dim filterCondition, filterString, filterStringCond, orderString, reverseOrderString As String
    Dim orderArray As ArrayList
    Dim fillDataParameters As DbParameter()
    ''' <summary>
    ''' Working row for the current record. It is replaced with a fresh NewqQuoteItemRow for each
    ''' record read, so nothing carries over from one row to the next.
    ''' </summary>
    Dim rowqQuoteItem As vbQuoteItemByEverythingDataSet.qQuoteItemRow
	Dim m_QuoteItemPrice, m_QuoteItemTotalPrice As Decimal
    Dim scmdbuf, m_WhereString, sWhereSep As String
    ''' <summary>
    ''' Each _IsNull flag is set by the matching dsDefault.Db.GetXxx call in executePrivate. It
    ''' decides whether the row column gets DBNull or the value read into the m_ field.
    ''' </summary>
    Dim m__QuoteItemIDIsNull As Boolean
	Dim m__ItemCodeIsNull As Boolean
    Dim m_ItemCode As String
	Dim m__QuoteItemDescriptionIsNull As Boolean
    Dim m_QuoteItemDescription As String
	Dim m__QuoteItemQtyIsNull As Boolean
	Dim m__QuoteItemPriceIsNull As Boolean
	Dim m__WarrantyDescriptionIsNull As Boolean
    Dim m_WarrantyDescription As String
	Dim m__ItemIDIsNull As Boolean
	Dim m__QuoteIDIsNull As Boolean
	Dim m__LeadTimeDescriptionIsNull As Boolean
    Dim m_LeadTimeDescription As String
	Dim m__QuoteSectionIDIsNull As Boolean
	Dim m__LeadTimeIDIsNull As Boolean
	Dim m__WarrantyIDIsNull As Boolean
    Dim dsDefault As DataStore
    Dim resourceManager As Resources.ResourceManager
    Dim resourceManagerTables As Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    Dim cmqQuoteItemSelect1 As ReadWriteCommand
    Dim qQuoteItemSelect1 As System.Data.IDataReader
    Dim cmqQuoteItemSelect2 As ReadWriteCommand
    Dim qQuoteItemSelect2 As System.Data.IDataReader
    ''' <summary>
    ''' The member order must match attributeNames index for index, because OrderAttribute and
    ''' GetAttributeName use the enum value as an array index.
    ''' </summary>
    Enum Attribute
		QuoteItemID
        ItemCode
		QuoteItemDescription
		QuoteItemQty
		QuoteItemPrice
		WarrantyDescription
		ItemID
		QuoteID
		LeadTimeDescription
		QuoteSectionID
		LeadTimeID
    End Enum
    ''' <summary>
    ''' Column expressions use the table aliases of the generated SELECTs (TM1 quote item, T2 item,
    ''' T3 warranty, T4 lead time), so ORDER BY text built from them is valid inside every query
    ''' variant.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[QuoteItemID]", "T2.[ItemCode]", "TM1.[QuoteItemDescription]", "TM1.[QuoteItemQty]", "TM1.[QuoteItemPrice]", "T3.[WarrantyDescription]", "TM1.[ItemID]", "TM1.[QuoteID]", "T4.[LeadTimeDescription]", "TM1.[QuoteSectionID]", "T2.[LeadTimeID]"}
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The SQL column text is resolved once, here, from the enum value. GetOrderString
            ' later only appends it and adds DESC when needed.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    Public Sub New()
        ' The DataStore is bound to SQL Server 2005 SQL generation, the SqlClient provider, the
        ' configured connection string and the named slot that Initialize also reads for an
        ' ambient transaction.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Qquoteitem()
        ' The Order list is new and empty at this point, so both strings start as "". Fill and
        ' FillPage rebuild them in case Order was changed after construction.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub
    ''' <summary>
    ''' Builds an ORDER BY clause from the OrderAttribute list; an empty list gives "". DESC is
    ''' added when an item's direction differs from AscendingOrder, so passing False flips every
    ''' column. Example: [QuoteItemID asc, ItemCode desc] with True gives " ORDER BY
    ''' TM1.[QuoteItemID],  T2.[ItemCode] DESC"; with False it gives " ORDER BY  TM1.[QuoteItemID]
    ''' DESC,  T2.[ItemCode]".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim curOrder As vbQuoteItemByEverythingDataAdapter.OrderAttribute
        Dim listOrderString As String = ""
        Dim AppendString As String = ""
        If ListOrder.Count > 0 Then
            AppendString = " ORDER BY "
        End If
        For Each curOrder In ListOrder
            If curOrder.OrderAttributeAscending = AscendingOrder Then
                listOrderString = listOrderString + AppendString + " " + curOrder.OrderAttributeString
            Else
                listOrderString = listOrderString + AppendString + " " + curOrder.OrderAttributeString + " DESC"
            End If
            ' After the first column, later columns are joined with a comma instead of the ORDER
            ' BY keyword.
            AppendString = ", "
        Next
        GetOrderString = listOrderString
    End Function
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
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
#End Region

#Region "IDataAdapter Implementation"
    ''' <summary>
    ''' The getter always reports Passthrough, and the setter discards any value assigned.
    ''' </summary>
    Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property
    Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property
    ''' <summary>
    ''' Each read returns a new, empty collection. Fill never looks at it, so any mapping added to
    ''' it has no effect.
    ''' </summary>
    ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim dataTableColumnMappingsCollection As Common.DataTableMappingCollection = New Common.DataTableMappingCollection
            TableMappings = dataTableColumnMappingsCollection
        End Get
    End Property

    Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the dataset's existing tables unchanged, without reading any schema from the
        ' database.
        Dim ret(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(ret, 0)
        Return ret
    End Function

    Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads data. Any call to Update throws.
        Throw New InvalidOperationException
    End Function
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The queries are built as plain text with no parameters, so a cached zero-length array is
        ' returned.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim ret(-1) As DbParameter
            fillDataParameters = ret
        End If
        Return fillDataParameters
    End Function
    ''' <summary>
    ''' A dataset of another type is filled through a temporary typed dataset. The rows are then
    ''' merged in, and the count comes from the typed fill.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvbQuoteItemByEverythingDataAdapter.Fill
        vbQuoteItemByEverythingSet = TryCast(dataSet, vbQuoteItemByEverythingDataSet)
        If Not vbQuoteItemByEverythingSet Is Nothing Then
            Return Fill(vbQuoteItemByEverythingSet)
        Else
            vbQuoteItemByEverythingSet = New vbQuoteItemByEverythingDataSet
            Dim rowsLoaded As Integer = Fill(vbQuoteItemByEverythingSet)
            dataSet.Merge(vbQuoteItemByEverythingSet)
            Return rowsLoaded
        End If
    End Function
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvbQuoteItemByEverythingDataAdapter.FillPage
        vbQuoteItemByEverythingSet = TryCast(dataSet, vbQuoteItemByEverythingDataSet)
        If Not vbQuoteItemByEverythingSet Is Nothing Then
            Return FillPage(vbQuoteItemByEverythingSet, startRow, maxRows)
        Else
            vbQuoteItemByEverythingSet = New vbQuoteItemByEverythingDataSet
            FillPage(vbQuoteItemByEverythingSet, startRow, maxRows)
            dataSet.Merge(vbQuoteItemByEverythingSet)
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns how many rows were added, measured as the table's row count after the fill minus the
    ''' count before. Rows already in the dataset are kept.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As WeldaTra.vbQuoteItemByEverythingDataSet) As Integer Implements IvbQuoteItemByEverythingDataAdapter.Fill
        Initialize()
        vbQuoteItemByEverythingSet = dataSet


        rowqQuoteItem = vbQuoteItemByEverythingSet.qQuoteItem.NewqQuoteItemRow


        ' Rebuilt on every fill so that changes to the Order list made since construction are
        ' applied.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Dim rowsBefore As Integer = dataSet.qQuoteItem.Rows.Count
        Try
            ' The connection is taken for the current transaction, if any, so the reads take part
            ' in it.
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged branch of executePrivate. The row
            ' counter there never equals -1, so every row is read.
            executePrivate(0, -1)
        Finally
            ' Runs even if the query throws, so the DataStore is disposed on every path.
            Cleanup()
        End Try
        Return dataSet.qQuoteItem.Rows.Count - rowsBefore
    End Function
    Public Overridable Function FillPage(ByVal dataSet As WeldaTra.vbQuoteItemByEverythingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvbQuoteItemByEverythingDataAdapter.FillPage
        Initialize()
        vbQuoteItemByEverythingSet = dataSet


        rowqQuoteItem = vbQuoteItemByEverythingSet.qQuoteItem.NewqQuoteItemRow


        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Initialize runs first so that an ambient transaction from the thread slot is picked up
    ''' before the count query runs.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IvbQuoteItemByEverythingDataAdapter.GetRecordCount
        Try
            Initialize()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function
    ''' <summary>
    ''' Uses the same joins and filter as the row queries, so the count matches the rows a fill
    ''' would see. Paged fills call it to limit the page size.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim filterWhere As String = "" & filterString


        scmdbuf = "SELECT COUNT(*) " & _
                "FROM ((([qQuoteItem] TM1" & _
                " INNER JOIN [qItem] T2" & _
                  " ON T2.[ItemID]" & _
                   " = TM1.[ItemID])" & _
                 " INNER JOIN [qWarranty] T3" & _
                  " ON T3.[WarrantyID]" & _
                   " = T2.[WarrantyID])" & _
                " INNER JOIN [qLeadTime] T4" & _
                  " ON T4.[LeadTimeID]" & _
                   " = T2.[LeadTimeID])" & _
        filterwhere & "  "
        cmqQuoteItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmqQuoteItemSelect1.ErrorMask = cmqQuoteItemSelect1.ErrorMask Or ErrorMask.IgnoreNoRowsAffected
        qQuoteItemSelect1 = cmqQuoteItemSelect1.FetchData
        ' A NULL in the first column is treated as 0 rows.
        If qQuoteItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qQuoteItemSelect1.GetInt32(0)
        End If
        qQuoteItemSelect1.Close()
        Return m_RecordCount
    End Function
    ''' <summary>
    ''' Builds one of three SELECTs: maxRows below 0 means every row; startRow 0 means TOP maxRows;
    ''' otherwise a TOP / NOT IN page. It then copies each record into the typed table until maxRows
    ''' rows are added or the reader runs out.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = "" & filterString & "  "

        If maxRows >= 0 Then
            Dim pageOrderString As String = orderString
            ' Paging with TOP and NOT IN needs a fixed row order. Without a user order, the key
            ' QuoteItemID provides one, so the same rows are skipped in both subqueries.
            If pageOrderString = "" Then
                pageOrderString = " ORDER BY TM1.[QuoteItemID]"
            End If

            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & _
                        maxRows.ToString & "  " & _
                         "TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T3.[WarrantyDescription], TM1.[ItemID], TM1.[QuoteID], T4.[LeadTimeDescription], TM1.[QuoteSectionID], T2.[LeadTimeID], T2.[WarrantyID] " & _
                        "FROM ((([qQuoteItem] TM1" & _
                       " INNER JOIN [qItem] T2" & _
                         " ON T2.[ItemID]" & _
                          " = TM1.[ItemID])" & _
                        " INNER JOIN [qWarranty] T3" & _
                         " ON T3.[WarrantyID]" & _
                          " = T2.[WarrantyID])" & _
                       " INNER JOIN [qLeadTime] T4" & _
                         " ON T4.[LeadTimeID]" & _
                          " = T2.[LeadTimeID])" & _
                    m_WhereString & _
                    "" & _
                    pageOrderString & _
                     ""
            Else
                ' paged fill
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    ' If no filter text is present, the NOT IN condition starts its own WHERE.
                    ' Otherwise it is appended with AND, which assumes a non-blank filter string
                    ' already contains its WHERE keyword.
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If


                ' For paged fill we have to care about updated or deleted records in meanwhile.
                Dim internalRecordCount As Integer = GetInternalRecordCount()
                ' Limits the page to the rows that exist. Example: with a count of 25, startRow 20
                ' and maxRows 10, 25 < 30 but 25 ≥ 20, so 5. With a count of 15, the result is 0
                ' and nothing is queried.
                m_TopRowCount = CInt(IIf(internalRecordCount >= startRow + maxRows, maxRows, IIf(internalRecordCount >= startRow, internalRecordCount - startRow, 0)))
                If m_TopRowCount = 0 Then
                    Return
                End If
                ' The inner NOT IN subquery takes the first startRow keys in page order. The
                ' middle subquery takes the next maxRows keys after those. The outer query loads
                ' the full joined columns for those keys, re-sorted. Example: startRow 20, maxRows
                ' 10 gives rows 21 to 30.
                scmdbuf = "SELECT TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T3.[WarrantyDescription], TM1.[ItemID], TM1.[QuoteID], T4.[LeadTimeDescription], TM1.[QuoteSectionID], T2.[LeadTimeID], T2.[WarrantyID] " & _
                        "FROM ((([qQuoteItem] TM1" & _
                       " INNER JOIN [qItem] T2" & _
                         " ON T2.[ItemID]" & _
                          " = TM1.[ItemID])" & _
                        " INNER JOIN [qWarranty] T3" & _
                         " ON T3.[WarrantyID]" & _
                          " = T2.[WarrantyID])" & _
                       " INNER JOIN [qLeadTime] T4" & _
                         " ON T4.[LeadTimeID]" & _
                          " = T2.[LeadTimeID])" & _
                    " WHERE TM1.[QuoteItemID] IN ( SELECT TOP " & _
                        maxRows.ToString & " TM1.[QuoteItemID] " & _
                        " FROM ((([qQuoteItem] TM1" & _
                        " INNER JOIN [qItem] T2" & _
                        " ON T2.[ItemID]" & _
                        " = TM1.[ItemID])" & _
                        " INNER JOIN [qWarranty] T3" & _
                        " ON T3.[WarrantyID]" & _
                        " = T2.[WarrantyID])" & _
                        " INNER JOIN [qLeadTime] T4" & _
                        " ON T4.[LeadTimeID]" & _
                        " = T2.[LeadTimeID])" & _
                      m_WhereString & "" & _
                        sWhereSep & "TM1.[QuoteItemID] NOT IN ( SELECT TOP " & _
                        startRow.ToString & " TM1.[QuoteItemID] " & _
                        " FROM ((([qQuoteItem] TM1" & _
                        " INNER JOIN [qItem] T2" & _
                        " ON T2.[ItemID]" & _
                        " = TM1.[ItemID])" & _
                        " INNER JOIN [qWarranty] T3" & _
                        " ON T3.[WarrantyID]" & _
                        " = T2.[WarrantyID])" & _
                        " INNER JOIN [qLeadTime] T4" & _
                        " ON T4.[LeadTimeID]" & _
                        " = T2.[LeadTimeID])" & _
                      m_WhereString & "" & _
                        "" & _
                          pageOrderString & _
                        ")" & _
                        pageOrderString & _
                        ")" & _
                        pageOrderString & _
                         ""
            End If
        Else
            ' The unpaged query uses orderString as given. If no order was set, the string is
            ' empty and no ORDER BY is added.
            scmdbuf = "SELECT TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemQty], TM1.[QuoteItemPrice], T3.[WarrantyDescription], TM1.[ItemID], TM1.[QuoteID], T4.[LeadTimeDescription], TM1.[QuoteSectionID], T2.[LeadTimeID], T2.[WarrantyID] " & _
                    "FROM ((([qQuoteItem] TM1" & _
                   " INNER JOIN [qItem] T2" & _
                     " ON T2.[ItemID]" & _
                      " = TM1.[ItemID])" & _
                    " INNER JOIN [qWarranty] T3" & _
                     " ON T3.[WarrantyID]" & _
                      " = T2.[WarrantyID])" & _
                   " INNER JOIN [qLeadTime] T4" & _
                     " ON T4.[LeadTimeID]" & _
                      " = T2.[LeadTimeID])" & _
                m_WhereString & _
                "" & _
                orderString & _
                " "
        End If
        cmqQuoteItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmqQuoteItemSelect2.ErrorMask = cmqQuoteItemSelect2.ErrorMask Or ErrorMask.IgnoreNoRowsAffected
        qQuoteItemSelect2 = cmqQuoteItemSelect2.FetchData


        Dim counter As Integer = 0

        ' For a page, counter stops the loop at maxRows. For the unpaged fill, maxRows is -1, so
        ' only the end of the reader stops it.
        While cmqQuoteItemSelect2.HasMoreRows AndAlso Not counter = maxRows

			' The column ordinals 0 to 11 follow the order of the SELECT list. Column 11,
			' T2.WarrantyID, is read but is not stored in the row.
			m_QuoteItemID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 0, m__QuoteItemIDIsNull)
            m_ItemCode = dsDefault.Db.GetString(qQuoteItemSelect2, 1, m__ItemCodeIsNull)
			m_QuoteItemDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 2, m__QuoteItemDescriptionIsNull)
			m_QuoteItemQty = dsDefault.Db.GetInt32(qQuoteItemSelect2, 3, m__QuoteItemQtyIsNull)
			m_QuoteItemPrice = dsDefault.Db.GetDecimal(qQuoteItemSelect2, 4, m__QuoteItemPriceIsNull)
            m_WarrantyDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 5, m__WarrantyDescriptionIsNull)
			m_ItemID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 6, m__ItemIDIsNull)
			m_QuoteID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 7, m__QuoteIDIsNull)
            m_LeadTimeDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 8, m__LeadTimeDescriptionIsNull)
			m_QuoteSectionID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 9, m__QuoteSectionIDIsNull)
			m_LeadTimeID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 10, m__LeadTimeIDIsNull)
            m_WarrantyID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 11, m__WarrantyIDIsNull)

            m_ItemCode = dsDefault.Db.GetString(qQuoteItemSelect2, 1, m__ItemCodeIsNull)
            m_LeadTimeID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 10, m__LeadTimeIDIsNull)
            m_WarrantyID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 11, m__WarrantyIDIsNull)
            m_WarrantyDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 5, m__WarrantyDescriptionIsNull)
            m_LeadTimeDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 8, m__LeadTimeDescriptionIsNull)

			' The total is computed here, not selected: for example, price 12.50 × qty 4 = 50.00.
			' It uses whatever values the m_ fields hold, even when a null flag is set.
			m_QuoteItemTotalPrice = m_QuoteItemPrice * m_QuoteItemQty

			rowqQuoteItem = vbQuoteItemByEverythingSet.qQuoteItem.NewqQuoteItemRow


            ' Each column is stored as DBNull when its flag shows SQL NULL. Otherwise the value
            ' read for that column is stored.
            rowqQuoteItem("QuoteItemID") = IIf(m__QuoteItemIDIsNull, Convert.DBNull, m_QuoteItemID)
            rowqQuoteItem("ItemCode") = IIf(m__ItemCodeIsNull, Convert.DBNull, m_ItemCode)
            rowqQuoteItem("QuoteItemDescription") = IIf(m__QuoteItemDescriptionIsNull, Convert.DBNull, m_QuoteItemDescription)
            rowqQuoteItem("QuoteItemQty") = IIf(m__QuoteItemQtyIsNull, Convert.DBNull, m_QuoteItemQty)
            rowqQuoteItem("QuoteItemPrice") = IIf(m__QuoteItemPriceIsNull, Convert.DBNull, m_QuoteItemPrice)

            ' QuoteItemTotalPrice is set through the typed property on every row, with no null
            ' check.
            rowqQuoteItem.QuoteItemTotalPrice = m_QuoteItemTotalPrice

            rowqQuoteItem("WarrantyDescription") = IIf(m__WarrantyDescriptionIsNull, Convert.DBNull, m_WarrantyDescription)

            rowqQuoteItem("ItemID") = IIf(m__ItemIDIsNull, Convert.DBNull, m_ItemID)
            rowqQuoteItem("QuoteID") = IIf(m__QuoteIDIsNull, Convert.DBNull, m_QuoteID)
            rowqQuoteItem("LeadTimeDescription") = IIf(m__LeadTimeDescriptionIsNull, Convert.DBNull, m_LeadTimeDescription)
            rowqQuoteItem("QuoteSectionID") = IIf(m__QuoteSectionIDIsNull, Convert.DBNull, m_QuoteSectionID)
            rowqQuoteItem("LeadTimeID") = IIf(m__LeadTimeIDIsNull, Convert.DBNull, m_LeadTimeID)


			AddRowQquoteitem()


            counter += 1

            ' The reader is advanced at the end of the loop. The result of Read updates
            ' HasMoreRows, which controls the loop condition.
            cmqQuoteItemSelect2.HasMoreRows = qQuoteItemSelect2.Read

		End While
        qQuoteItemSelect2.Close()
        Cleanup()
    End Sub
    ''' <summary>
    ''' Disposes the DataStore. Fill, FillPage and GetRecordCount all call this from Finally blocks
    ''' after their queries.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    Private Sub AddRowQquoteitem()


        ' After AddqQuoteItemRow, AcceptChanges marks the row as Unchanged, so loaded rows do not
        ' show up as pending inserts.
        vbQuoteItemByEverythingSet.qQuoteItem.AddqQuoteItemRow(rowqQuoteItem)
        rowqQuoteItem.AcceptChanges()
    End Sub
#End Region
#Region "IDataAdapter Properties"
	Public Property Filter() As String Implements IvbQuoteItemByEverythingDataAdapter.Filter
		Get
			Filter = filterCondition
		End Get
		Set(ByVal Value As String)

			filterCondition = Value
			' Setting the filter stores the raw condition and derives the text that executePrivate
			' and GetInternalRecordCount add after the FROM joins.
			filterString = QueryHelper.GetFilterString(filterCondition)
			filterStringCond = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
#End Region
#Region "Init Methods"
	Private Sub Init_order_Qquoteitem()
		' Starts with no sort columns. Callers add OrderAttribute items to this list or replace it
		' through the Order property.
		Order = New ArrayList
	End Sub
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
	''' <summary>
	''' Resets all per-query state before each public operation, including SQL buffers, counters,
	''' field values and null flags, so values from an earlier fill cannot leak into the next one.
	''' </summary>
	Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

		scmdbuf = ""
        m_WhereString = ""
		m_RecordCount = 0
        sWhereSep = ""

		m_TopRowCount = 0

		m__QuoteItemIDIsNull = False
		m_QuoteItemID = 0
		m__ItemCodeIsNull = False
        m_ItemCode = ""
		m__QuoteItemDescriptionIsNull = False
        m_QuoteItemDescription = ""
		m__QuoteItemQtyIsNull = False
		m_QuoteItemQty = 0
		m__QuoteItemPriceIsNull = False
		m_QuoteItemPrice = 0
		m__WarrantyDescriptionIsNull = False
        m_WarrantyDescription = ""
		m__ItemIDIsNull = False
		m_ItemID = 0
		m__QuoteIDIsNull = False
		m_QuoteID = 0
		m__LeadTimeDescriptionIsNull = False
        m_LeadTimeDescription = ""
		m__QuoteSectionIDIsNull = False
		m_QuoteSectionID = 0
		m__LeadTimeIDIsNull = False
		m_LeadTimeID = 0
		m__WarrantyIDIsNull = False
		m_WarrantyID = 0


		m_QuoteItemTotalPrice = 0

		' If no usable transaction was assigned, or the assigned one has no connection, the
		' transaction stored in the thread's named slot is used instead. That value may itself be
		' Nothing.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
		End If

	End Sub
#End Region

End Class
