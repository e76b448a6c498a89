' Reads each qQuoteItem row of one quote, joined with its qQuoteSection columns, either into a
' typed data set through an IDataAdapter or as a live IDataReader. Both classes build their SQL
' text at call time. The WHERE clause is the optional Filter text placed before the @lngQuoteID
' test, and the ORDER BY comes from the Order list of OrderAttribute entries, which defaults to
' QuoteID ascending. Each call first runs Initialize, which takes the transaction that
' DeklaritTransaction put in the thread slot when the instance holds no live one, and then opens a
' connection through a DataStore. The adapter copies the rows into the set and disposes its store
' in Cleanup after each fill or count. The reader returns its open reader and releases everything
' on Close, on Dispose or on the next Open.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Collections
Imports System.Resources

Imports Deklarit.Data
Imports Deklarit.Data.QueryHelper

#Region " DataAdapter: vwGetSectionByQuoteIDDataAdapter "

''' <summary>
''' Fills the qQuoteItem table of the typed set. The quote id either comes with the call or is
''' reused from the stored fill parameter, and the Filter and Order last set on the instance apply
''' to every later call.
''' </summary>
Public Class vwGetSectionByQuoteIDDataAdapter
    Implements System.Data.IDataAdapter
    Implements IvwGetSectionByQuoteIDDataAdapter

    ''' <summary>
    ''' Target set of the current fill; executePrivate and AddRowQquoteitem add rows to its
    ''' qQuoteItem table, so it must be assigned before executePrivate runs.
    ''' </summary>
    Private vwGetSectionByQuoteIDSet As vwGetSectionByQuoteIDDataSet
    Private daCurrentTransaction As IDbTransaction

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    ''' <summary>
    ''' Both strings are built from Order by GetOrderString and rebuilt by Fill and FillPage, so a
    ''' change to Order takes effect on the next fill.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created on first use by GetFillParameters. Element 0 holds the last quote id, which lets the
    ''' Fill and FillPage overloads without an id repeat the previous query.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    Dim rowqQuoteItem As vwGetSectionByQuoteIDDataSet.qQuoteItemRow

    Dim m_RecordCount As Integer
    Dim AV8lngQuot As Long
    Dim m_QuoteSectionID As Long
    Dim m_QuoteID As Long
    Dim m_QuoteSectionSubTotal As Decimal
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    ''' <summary>
    ''' Null flags that the dsDefault.Db getters fill next to the matching value fields; a True flag
    ''' makes executePrivate store DBNull in place of the value.
    ''' </summary>
    Dim m__QuoteSectionIDIsNull As Boolean
    Dim m__QuoteSectionCodeIsNull As Boolean
    Dim m__QuoteSectionDescIsNull As Boolean
    Dim m__QuoteSectionSubTotalIsNull As Boolean
    Dim m__QuoteIDIsNull As Boolean
    Dim m_QuoteSectionDesc As String
    Dim m_QuoteSectionCode As String
    Dim dsDefault As DataStore
    Dim defaultResourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    Dim cmqQuoteItemSelect1 As ReadWriteCommand
    Dim qQuoteItemSelect1 As IDataReader
    Dim cmqQuoteItemSelect2 As ReadWriteCommand
    Dim qQuoteItemSelect2 As IDataReader

    ''' <summary>
    ''' Creates the DataStore that every call uses. It is named by the "System.Data.SqlClient"
    ''' provider name, which the example host maps to SqliteFactory. The constructor then sets the
    ''' default order of QuoteID ascending.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Qquoteitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' An explicitly set transaction is used only while its Connection is not Nothing; otherwise
    ''' Initialize replaces it with whatever the thread slot holds, which can be Nothing after a
    ''' commit.
    ''' </summary>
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
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Each entry keeps its own direction when AscendingOrder matches its flag and gets DESC
    ''' otherwise. With the default single entry, True gives " ORDER BY  TM1.[QuoteID]" and False
    ''' gives " ORDER BY  TM1.[QuoteID] DESC". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim OrderAttribute As OrderAttribute
        Dim fullOrderString As String
        Dim tmpSep As String

        fullOrderString = ""
        tmpSep = ""
        If ListOrder.Count > 0 Then
            tmpSep = " ORDER BY "
        End If

        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                fullOrderString = fullOrderString & tmpSep & " " & OrderAttribute.OrderAttributeString
            Else
                fullOrderString = fullOrderString & tmpSep & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            ' After the first entry the separator becomes ", ", so two entries yield " ORDER BY
            ' A,  B".
            tmpSep = ", "
        Next

        GetOrderString = fullOrderString
    End Function

    ''' <summary>
    ''' Always reports Passthrough, and the setter discards its value; columns are assigned by name
    ''' in executePrivate.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property
    ''' <summary>
    ''' Returns a new empty collection on each call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the set's existing tables unchanged and ignores schemaType; a set with no tables
    ''' gives a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim DataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(DataTables, 0)
        Return DataTables
    End Function

    ''' <summary>
    ''' The adapter only reads, so any Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Builds the single Int64 parameter lngQuoteID once, through whatever factory is registered
    ''' under "System.Data.SqlClient", and then returns the same array on every call.
    ''' </summary>
    Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then

            Dim sqlClientFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim param1qQuoteItem As DbParameter = sqlClientFactory.CreateParameter
            param1qQuoteItem.ParameterName = "lngQuoteID"
            param1qQuoteItem.DbType = System.Data.DbType.Int64
            fillDataParameters = New DbParameter() {param1qQuoteItem}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal lngQuoteID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Storing the id here is what the Fill and FillPage overloads without an id later parse
        ' back.
        fillDataParameters(0).Value = lngQuoteID
    End Sub
    ''' <summary>
    ''' The order of steps matters. Initialize resets the state, the id is stored and copied to
    ''' AV8lngQuot, the order strings are rebuilt, and only then is the connection taken, with the
    ''' transaction Initialize may have just picked up.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwGetSectionByQuoteIDDataSet, ByVal lngQuoteID As Long) As Integer Implements IvwGetSectionByQuoteIDDataAdapter.Fill
        Initialize()
        vwGetSectionByQuoteIDSet = dataSet
        SetFillParameters(lngQuoteID)
        AV8lngQuot = lngQuoteID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.qQuoteItem.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        ' Counts only the rows this call added; with 3 rows already present and 8 afterwards, it
        ' returns 5.
        Return dataSet.qQuoteItem.Rows.Count - rowsBefore
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwGetSectionByQuoteIDDataSet, ByVal lngQuoteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetSectionByQuoteIDDataAdapter.FillPage
        Initialize()
        vwGetSectionByQuoteIDSet = dataSet
        SetFillParameters(lngQuoteID)
        AV8lngQuot = lngQuoteID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Returns 0 whatever number of rows were added; GetRecordCount gives the total for the
        ' quote.
        Return 0
    End Function

    ''' <summary>
    ''' Counts every qQuoteItem row of the quote, not distinct sections, with Filter applied as in
    ''' Fill.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount(ByVal lngQuoteID As Long) As Integer Implements IvwGetSectionByQuoteIDDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(lngQuoteID)
            Return GetInternalRecordCount(lngQuoteID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Uses the same join and WHERE text as executePrivate but wraps it in COUNT(*), so the result
    ''' matches an unpaged Fill under the same Filter.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal lngQuoteID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim whereString As String = " WHERE " & filterString & "  TM1.[QuoteID] = @lngQuoteID"
        scmdbuf = "SELECT COUNT(*) FROM ([qQuoteItem] TM1 LEFT JOIN [qQuoteSection] T2 ON T2.[QuoteSectionID] = TM1.[QuoteSectionID])" & whereString & "  "
        cmqQuoteItemSelect1 = connDefault.GetCommand(scmdbuf, False)
        If cmqQuoteItemSelect1.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngQuoteID", System.Data.DbType.Int64))
        End If
        cmqQuoteItemSelect1.SetParameter(0, lngQuoteID)
        cmqQuoteItemSelect1.ErrorMask = cmqQuoteItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.FetchNoRows
        qQuoteItemSelect1 = cmqQuoteItemSelect1.FetchData

        ' Ordinal 0 is read with no Read call first, relying on FetchData to leave the reader on
        ' its single row; a NULL count becomes 0.
        If qQuoteItemSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qQuoteItemSelect1.GetInt32(0)
        End If
        qQuoteItemSelect1.Close()
        Return m_RecordCount
    End Function
    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a fresh typed set filled with the
    ''' previously stored quote id, which is then merged in, and the returned count is the typed
    ''' set's.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwGetSectionByQuoteIDDataAdapter.Fill
        vwGetSectionByQuoteIDSet = TryCast(dataSet, vwGetSectionByQuoteIDDataSet)
        If vwGetSectionByQuoteIDSet IsNot Nothing Then
            Return Fill(vwGetSectionByQuoteIDSet)
        Else
            vwGetSectionByQuoteIDSet = New vwGetSectionByQuoteIDDataSet
            Dim rowsAdded As Integer = Me.Fill(vwGetSectionByQuoteIDSet)
            dataSet.Merge(vwGetSectionByQuoteIDSet)
            Return rowsAdded
        End If
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetSectionByQuoteIDDataAdapter.FillPage
        vwGetSectionByQuoteIDSet = TryCast(dataSet, vwGetSectionByQuoteIDDataSet)
        If vwGetSectionByQuoteIDSet IsNot Nothing Then
            Return FillPage(vwGetSectionByQuoteIDSet, startRow, maxRows)
        Else
            vwGetSectionByQuoteIDSet = New vwGetSectionByQuoteIDDataSet
            Me.FillPage(vwGetSectionByQuoteIDSet, startRow, maxRows)
            dataSet.Merge(vwGetSectionByQuoteIDSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Repeats the query for the quote id stored in the fill parameter by an earlier call. It
    ''' throws ArgumentException when no parameter array exists yet.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwGetSectionByQuoteIDDataSet) As Integer Implements IvwGetSectionByQuoteIDDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwGetSectionByQuoteIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetSectionByQuoteIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Chooses one of three SQL shapes. When maxRows is below 0 it fetches everything, when
    ''' startRow is 0 it uses TOP, and otherwise it numbers the rows with ROW_NUMBER over the same
    ''' order.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " & filterString & "  TM1.[QuoteID] = @lngQuoteID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' For example, startRow 0 and maxRows 10 gives "SELECT TOP 10 …", followed by the
                ' WHERE and ORDER BY text.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[QuoteItemID], TM1.[QuoteSectionID], T2.[QuoteSectionCode], T2.[QuoteSectionDesc], T2.[QuoteSectionSubTotal], TM1.[QuoteID]  FROM ([qQuoteItem] TM1 LEFT JOIN [qQuoteSection] T2 ON T2.[QuoteSectionID] = TM1.[QuoteSectionID])" & m_WhereString & "" & orderString & ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "

                End If
                ' The window is 1-based: startRow 20 and maxRows 10 keeps DK_PAGENUM 21 to 30. The
                ' ordering sits inside OVER, so the page follows Order.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[QuoteItemID], TM1.[QuoteSectionID], T2.[QuoteSectionCode], T2.[QuoteSectionDesc], T2.[QuoteSectionSubTotal], TM1.[QuoteID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM ([qQuoteItem] TM1 LEFT JOIN [qQuoteSection] T2 ON T2.[QuoteSectionID] = TM1.[QuoteSectionID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT TM1.[QuoteItemID], TM1.[QuoteSectionID], T2.[QuoteSectionCode], T2.[QuoteSectionDesc], T2.[QuoteSectionSubTotal], TM1.[QuoteID] FROM ([qQuoteItem] TM1 LEFT JOIN [qQuoteSection] T2 ON T2.[QuoteSectionID] = TM1.[QuoteSectionID])" & m_WhereString & "" & orderString & " "
        End If

        cmqQuoteItemSelect2 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so it holds exactly one, at index
        ' 0, which SetParameter(0, …) then fills.
        If cmqQuoteItemSelect2.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngQuoteID", System.Data.DbType.Int64))
        End If
        cmqQuoteItemSelect2.SetParameter(0, AV8lngQuot)
        cmqQuoteItemSelect2.ErrorMask = cmqQuoteItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.FetchNoRows
        qQuoteItemSelect2 = cmqQuoteItemSelect2.FetchData
        Dim i As Integer = 0

        ' The loop stops at the end of the rows or after maxRows rows. With maxRows at -1, i
        ' counts up from 0 and never equals it, so every row is read.
        While cmqQuoteItemSelect2.HasMoreRows AndAlso i <> maxRows
            m_QuoteSectionID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 1, m__QuoteSectionIDIsNull)
            m_QuoteSectionCode = dsDefault.Db.GetString(qQuoteItemSelect2, 2, m__QuoteSectionCodeIsNull)
            m_QuoteSectionDesc = dsDefault.Db.GetString(qQuoteItemSelect2, 3, m__QuoteSectionDescIsNull)
            m_QuoteSectionSubTotal = dsDefault.Db.GetDecimal(qQuoteItemSelect2, 4, m__QuoteSectionSubTotalIsNull)
            m_QuoteID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 5, m__QuoteIDIsNull)
            m_QuoteSectionCode = dsDefault.Db.GetString(qQuoteItemSelect2, 2, m__QuoteSectionCodeIsNull)
            m_QuoteSectionDesc = dsDefault.Db.GetString(qQuoteItemSelect2, 3, m__QuoteSectionDescIsNull)
            m_QuoteSectionSubTotal = dsDefault.Db.GetDecimal(qQuoteItemSelect2, 4, m__QuoteSectionSubTotalIsNull)
            rowqQuoteItem = vwGetSectionByQuoteIDSet.qQuoteItem.NewqQuoteItemRow
            ' The values and null flags were already read above, so IIf evaluating both branches
            ' has no side effect here.
            rowqQuoteItem("QuoteSectionID") = IIf(m__QuoteSectionIDIsNull, CType(Convert.DBNull, Object), m_QuoteSectionID)
            rowqQuoteItem("QuoteSectionCode") = IIf(m__QuoteSectionCodeIsNull, CType(Convert.DBNull, Object), m_QuoteSectionCode)
            rowqQuoteItem("QuoteSectionDesc") = IIf(m__QuoteSectionDescIsNull, CType(Convert.DBNull, Object), m_QuoteSectionDesc)
            rowqQuoteItem("QuoteSectionSubTotal") = IIf(m__QuoteSectionSubTotalIsNull, CType(Convert.DBNull, Object), m_QuoteSectionSubTotal)
            rowqQuoteItem("QuoteID") = IIf(m__QuoteIDIsNull, CType(Convert.DBNull, Object), m_QuoteID)
            Me.AddRowQquoteitem()
            i += 1
            ' HasMoreRows is advanced only after the current row has been copied, which is why the
            ' loop reads its first row without calling Read.
            cmqQuoteItemSelect2.HasMoreRows = qQuoteItemSelect2.Read()
        End While
        qQuoteItemSelect2.Close()
        Cleanup()
    End Sub


    ''' <summary>
    ''' Disposes the DataStore created in the constructor; Fill, FillPage and GetRecordCount call it
    ''' in Finally, so the store is released even when the query throws.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()


    End Sub

    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so the filled rows do not appear as pending
    ''' inserts in the set.
    ''' </summary>
    Private Sub AddRowQquoteitem()
        vwGetSectionByQuoteIDSet.qQuoteItem.AddqQuoteItemRow(rowqQuoteItem)
        rowqQuoteItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Setting the filter also rebuilds filterString through AddFilterString, so the next fill or
    ''' count uses it.
    ''' </summary>
    Public Property Filter() As String Implements IvwGetSectionByQuoteIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Each value is an index into attributeNames, so the two must stay in the same order; for
    ''' example, QuoteID = 4 maps to "TM1.[QuoteID]".
    ''' </summary>
    Public Enum Attribute
        QuoteSectionID = 0
        QuoteSectionCode = 1
        QuoteSectionDesc = 2
        QuoteSectionSubTotal = 3
        QuoteID = 4
    End Enum
    ''' <summary>
    ''' An entry of the Order list. Its column text is resolved once in the constructor, and a value
    ''' outside the enum fails there with an index error.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class
    ''' <summary>
    ''' Qualified column names used in ORDER BY; TM1 is qQuoteItem and T2 is the left-joined
    ''' qQuoteSection.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[QuoteSectionID]", _
        "T2.[QuoteSectionCode]", _
        "T2.[QuoteSectionDesc]", _
        "T2.[QuoteSectionSubTotal]", _
        "TM1.[QuoteID]"}

    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(attributeValue)
    End Function


    ''' <summary>
    ''' Default order of QuoteID ascending. Replacing Order later discards this list.
    ''' </summary>
    Private Sub Init_order_Qquoteitem()
        Order = New ArrayList

        Order.Add(New vwGetSectionByQuoteIDDataAdapter.OrderAttribute(vwGetSectionByQuoteIDDataAdapter.Attribute.QuoteID, True))


    End Sub

    ''' <summary>
    ''' Resets every per-call field so that no values from an earlier fill leak into the next one.
    ''' </summary>
    Private Sub Initialize()

        defaultResourceManager = Deklarit.Utils.ResourceManager.Instance

        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8lngQuot = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__QuoteSectionIDIsNull = False
        m_QuoteSectionID = 0
        m__QuoteSectionCodeIsNull = False
        m_QuoteSectionCode = ""
        m__QuoteSectionDescIsNull = False
        m_QuoteSectionDesc = ""
        m__QuoteSectionSubTotalIsNull = False
        m_QuoteSectionSubTotal = 0
        m__QuoteIDIsNull = False
        m_QuoteID = 0

        ' An explicitly set transaction wins while it is live. When none is set, or the one held
        ' has ended, the one stored in the thread's named data slot is picked up.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If

    End Sub
End Class
#End Region
#Region " DataReader: vwGetSectionByQuoteIDDataReader "

''' <summary>
''' Runs the same joined query for one quote and returns the open IDataReader. Only one result is
''' live per instance: the next Open or Close releases it.
''' </summary>
Public Class vwGetSectionByQuoteIDDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmqQuoteItemSelect3 As ReadWriteCommand
    Dim qQuoteItemSelect3 As IDataReader

    ''' <summary>
    ''' No DataStore is made here; init_reader creates a new one on each Open.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Qquoteitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    ''' <summary>
    ''' On the first Open, m_Disposed is still False, so Dispose runs with nothing set; it finds no
    ''' reader or connection and Cleanup skips the missing store.
    ''' </summary>
    Private Sub init_reader()
        ' Releases what an earlier Open on this instance still holds.
        If m_Disposed = False Then Dispose()
        qQuoteItemSelect3 = Nothing
        connDefault = Nothing
        Me.Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Init_reader sets these flags again after Initialize has already done so, leaving a fresh
        ' instance not disposed and ready for Open.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value

        End Set
    End Property

    ''' <summary>
    ''' Builds the SELECT from the current Filter and Order and binds lngQuoteID. The returned
    ''' reader stays owned by this instance, so the caller ends it with Close or Dispose rather than
    ''' only closing the reader.
    ''' </summary>
    Public Function Open(ByVal lngQuoteID As Long) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " & filterString & "  TM1.[QuoteID] = @lngQuoteID"
        scmdbuf = "SELECT TM1.[QuoteItemID], TM1.[QuoteSectionID], T2.[QuoteSectionCode], T2.[QuoteSectionDesc], T2.[QuoteSectionSubTotal], TM1.[QuoteID] FROM ([qQuoteItem] TM1 LEFT JOIN [qQuoteSection] T2 ON T2.[QuoteSectionID] = TM1.[QuoteSectionID])" & m_WhereString & " " & orderString & "  "
        cmqQuoteItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmqQuoteItemSelect3.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngQuoteID", System.Data.DbType.Int64))
        End If
        cmqQuoteItemSelect3.SetParameter(0, lngQuoteID)
        cmqQuoteItemSelect3.ErrorMask = cmqQuoteItemSelect3.ErrorMask Or Deklarit.Data.ErrorMask.FetchNoRows
        ' Inside a transaction it uses CommandBehavior.Default, so closing the reader leaves the
        ' transaction's connection open; without one, the behavior set in Configuration applies.
        qQuoteItemSelect3 = cmqQuoteItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return qQuoteItemSelect3
    End Function

    ''' <summary>
    ''' m_Disposed is set first, so repeated calls do nothing. The nested Finally blocks mean that
    ''' the connection close and Cleanup still run if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True
            Try
                If qQuoteItemSelect3 IsNot Nothing Then qQuoteItemSelect3.Close()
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
    ''' Close and Dispose release the same things; either one ends the reader returned by Open.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same as the adapter's GetOrderString; Open uses only the ascending form built in
    ''' init_reader.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim OrderAttribute As OrderAttribute
        Dim fullOrderString As String
        Dim tmpSep As String

        fullOrderString = ""
        tmpSep = ""
        If ListOrder.Count > 0 Then
            tmpSep = " ORDER BY "
        End If

        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                fullOrderString = fullOrderString & tmpSep & " " & OrderAttribute.OrderAttributeString
            Else
                fullOrderString = fullOrderString & tmpSep & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            tmpSep = ", "
        Next

        GetOrderString = fullOrderString
    End Function

    ''' <summary>
    ''' Takes effect on the next Open, when the WHERE text is rebuilt.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = AddFilterString(filterCondition)
        End Set
    End Property

    Public Enum Attribute
        QuoteSectionID = 0
        QuoteSectionCode = 1
        QuoteSectionDesc = 2
        QuoteSectionSubTotal = 3
        QuoteID = 4
    End Enum
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class
    Private Shared attributeNames() As String = { _
        "TM1.[QuoteSectionID]", _
        "T2.[QuoteSectionCode]", _
        "T2.[QuoteSectionDesc]", _
        "T2.[QuoteSectionSubTotal]", _
        "TM1.[QuoteID]"}

    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(attributeValue)
    End Function


    Private Sub Init_order_Qquoteitem()
        Order = New ArrayList

        Order.Add(New vwGetSectionByQuoteIDDataReader.OrderAttribute(vwGetSectionByQuoteIDDataReader.Attribute.QuoteID, True))


    End Sub

    ''' <summary>
    ''' dsDefault is Nothing before the first Open, hence the guard.
    ''' </summary>
    Protected Sub Cleanup()

        If dsDefault IsNot Nothing Then dsDefault.Dispose()


    End Sub

    ''' <summary>
    ''' This reader's Initialize also takes the thread-slot transaction only when Transaction is
    ''' Nothing or has ended.
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If

    End Sub
End Class
#End Region
