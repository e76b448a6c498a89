Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.Common

Public Class vwLeadTimeDataAdapter
    Implements IDataAdapter, IvwLeadTimeDataAdapter

#Region "Definitions"

    ''' <summary>
    ''' The typed data set that the current Fill or FillPage writes into. Each call replaces it, so
    ''' one adapter instance fills one set at a time.
    ''' </summary>
    Private vwLeadTimeSet As vwLeadTimeDataSet
    ''' <summary>
    ''' Explicit transaction for the queries. Initialize replaces it with the transaction stored in
    ''' the thread's named data slot when it is Nothing or its Connection is Nothing.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private filterCondition As String
    ''' <summary>
    ''' Filter text as returned by QueryHelper.AddFilterString, placed directly in front of the
    ''' active-row condition in every WHERE clause. It stays Nothing until Filter is assigned, and
    ''' VB concatenates Nothing as empty text, so the clause is then just the active-row test.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Sort clause with each Order entry in its own direction. reverseOrderString holds the same
    ''' columns with every direction flipped.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Scratch row. executePrivate creates a fresh one for each record it copies, so the row made
    ''' at the start of Fill is never added.
    ''' </summary>
    Private rowqLeadTime As vwLeadTimeDataSet.qLeadTimeRow
    Private m_RecordCount As Integer
    ''' <summary>
    ''' How many rows a mid-set page can still return. It is only tested for zero, to end the page
    ''' before any query runs.
    ''' </summary>
    Private m_TopRowCount As Integer
    ' attribute definition for queries on qleadtime
    Private m_LeadTimeID As Long
    ' global dim statements
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__LeadTimeIDIsNull As Boolean
    Private m__LeadTimeDescriptionIsNull As Boolean
    Private m__LeadTimeIsActiveIsNull As Boolean
    Private m_LeadTimeIsActive As Boolean
    Private m_LeadTimeDescription As String
    ' attributedefinitions
    Private m_ResourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    '   Database objects
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    ' Command and Data Reader objects
    ' Query 1
    Private cmqLeadTimeSelect1 As ReadWriteCommand
    Private qLeadTimeSelect1 As IDataReader
    ' Query 2
    Private cmqLeadTimeSelect2 As ReadWriteCommand
    Private qLeadTimeSelect2 As IDataReader

#End Region

#Region "Constructor"

    ''' <summary>
    ''' One DataStore is built per adapter instance. It uses the SQL Server 2005 handler, the
    ''' SqlClient provider, the configured connection string and the transaction slot name, so it
    ''' can join the per-thread transaction that Initialize also reads.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), _
                                    "System.Data.SqlClient", _
                                    Configuration.ConnectionString, _
                                    DeklaritTransaction.TransactionSlotName)

        ' Order must exist before GetOrderString runs, because that method reads its Count.
        Init_order_Qleadtime()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#End Region

#Region " Properties "

    Public Property Transaction() As IDbTransaction
        Get
            Return (Me.daCurrentTransaction)
        End Get

        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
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

#End Region

#Region " Helper Methods "

    ''' <summary>
    ''' Builds an ORDER BY clause from OrderAttribute entries. An entry whose direction matches
    ''' AscendingOrder is written plain, and any other entry gets DESC. For example, Description
    ''' ascending then ID descending, with True, gives " ORDER BY  TM1.[LeadTimeDescription],
    ''' TM1.[LeadTimeID] DESC". With False it gives the reverse directions.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim fieldOrder As OrderAttribute
        Dim stringOrder As String = ""
        Dim stringOrderBy As String = ""

        ' An empty list yields an empty string, so the queries then carry no sort clause, apart
        ' from the paging default in executePrivate.
        If ListOrder.Count > 0 Then
            stringOrderBy = " ORDER BY "
        End If

        For Each fieldOrder In ListOrder
            If fieldOrder.OrderAttributeAscending = AscendingOrder Then
                stringOrder = stringOrder + stringOrderBy + " " + fieldOrder.OrderAttributeString
            Else
                stringOrder = stringOrder + stringOrderBy + " " + fieldOrder.OrderAttributeString + " DESC"
            End If
            ' From the second entry on, the separator becomes a comma instead of the ORDER BY
            ' keyword.
            stringOrderBy = ", "
        Next

        Return (stringOrder)
    End Function

#End Region

#Region " IDataAdapter "

    ' IDataAdapter (incomplete functionality)

    ' Controls how missing source tables are handled.
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value. The setter ignores what it is given.
            Return (System.Data.MissingMappingAction.Passthrough)
        End Get

        Set(ByVal Value As MissingMappingAction)
            ' not implemented
        End Set
    End Property

    ' Controls how missing source columns are handled.
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return (System.Data.MissingSchemaAction.Ignore)
        End Get

        Set(ByVal Value As MissingSchemaAction)
            ' not implemented
        End Set
    End Property

    ' Collection provides the master mapping between a source table and a DataTable.
    Public ReadOnly Property TableMappings() As _
                    ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' Returns a new, empty collection on every call, so mappings added to it have no
            ' effect on filling.
            Dim atm As DataTableMappingCollection
            atm = New DataTableMappingCollection()
            Return (atm)
        End Get
    End Property

    'Updates the schema of a DataSet according to SchemaType. 
    Public Overridable Overloads Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal _
    schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' schemaType is ignored. The set is not changed, and the result is the array of tables it
        ' already holds.
        Dim newTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(newTables, 0)
        Return (newTables)
    End Function

    ' Updates the rows of a DataSet.
    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads. Any Update call throws.
        Throw New InvalidOperationException()
    End Function

#End Region

#Region " IDbDataAdapter "

    ' Gets the parameters set by the user when executing an SQL SELECT statement

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Built once as an empty array and cached. The filter is put into the SQL as text, so no
        ' fill parameters exist.
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            ReDim fillDataParameters(-1)
        End If
        Return (fillDataParameters)
    End Function

    ' specifies the SqlDataSet or DataAdapter
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer _
    Implements System.Data.IDataAdapter.Fill, IvwLeadTimeDataAdapter.Fill
        ' A typed set is filled in place. Any other set receives a new typed set through Merge, so
        ' it gains the qLeadTime table and its rows.
        vwLeadTimeSet = TryCast(dataSet, vwLeadTimeDataSet)
        If Not vwLeadTimeSet Is Nothing Then
            Return (Fill(vwLeadTimeSet))
        End If

        vwLeadTimeSet = New vwLeadTimeDataSet()
        Dim rowsAdded As Integer = Fill(vwLeadTimeSet)
        dataSet.Merge(vwLeadTimeSet)
        Return (rowsAdded)
    End Function

    ''' <summary>
    ''' Same dispatch as Fill. The result is 0 in both branches, so row totals come from
    ''' GetRecordCount.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IvwLeadTimeDataAdapter.FillPage
        vwLeadTimeSet = TryCast(dataSet, vwLeadTimeDataSet)
        If Not vwLeadTimeSet Is Nothing Then
            Return (FillPage(vwLeadTimeSet, startRow, maxRows))
        End If

        vwLeadTimeSet = New vwLeadTimeDataSet()
        FillPage(vwLeadTimeSet, startRow, maxRows)
        dataSet.Merge(vwLeadTimeSet)
        Return (0)
    End Function

    ' retrieves data for the vwLeadTimeDataSet object
    Public Overridable Overloads Function Fill(ByVal dataSet As vwLeadTimeDataSet) As Integer _
    Implements IvwLeadTimeDataAdapter.Fill

        ' Resets the per-query fields and resolves the transaction before a connection is taken.
        Initialize()

        vwLeadTimeSet = dataSet
        rowqLeadTime = vwLeadTimeSet.qLeadTime.NewqLeadTimeRow

        ' ensures that an order-clause is initialized
        orderString = vwLeadTimeDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwLeadTimeDataAdapter.GetOrderString(Order, False)

        ' The count is taken before reading, so the result is only the rows this call added. For
        ' example, 5 rows already present and 12 read returns 12.
        Dim rowsBefore As Integer = dataSet.qLeadTime.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged branch, so every active row matching
            ' the filter is read.
            executePrivate(0, -1)
        Finally
            ' Runs on success and on failure, so the DataStore is disposed even when the query
            ' throws.
            Cleanup()
        End Try
        Return (dataSet.qLeadTime.Rows.Count - rowsBefore)

    End Function

    ''' <summary>
    ''' startRow is a zero-based offset into the sorted active rows, and maxRows is the page size. A
    ''' negative maxRows reads everything from the start.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwLeadTimeDataSet, ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IvwLeadTimeDataAdapter.FillPage
        Initialize()

        vwLeadTimeSet = dataSet
        rowqLeadTime = vwLeadTimeSet.qLeadTime.NewqLeadTimeRow

        ' ensures that an order-clause is initialized
        orderString = vwLeadTimeDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwLeadTimeDataAdapter.GetOrderString(Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return (0)
    End Function


    ''' <summary>
    ''' Counts the active rows that match Filter. Order and paging are ignored.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IvwLeadTimeDataAdapter.GetRecordCount

        Try
            Initialize()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount() As Integer
        ' Takes its own connection, so it works both standalone and in the middle of
        ' executePrivate's paging.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses the same filter and active-row condition as the data query, so the count agrees
        ' with what a full Fill would return.
        Dim strWhere As String = " WHERE " + filterString + "  [LeadTimeIsActive] = 1"
        scmdbuf = "SELECT COUNT(*) FROM [qLeadTime] TM1" + strWhere + "  "

        cmqLeadTimeSelect1 = connDefault.GetCommand(scmdbuf, False) 'Optimized for more efficient data return.
        cmqLeadTimeSelect1.ErrorMask = cmqLeadTimeSelect1.ErrorMask Or _
        ErrorMask.IgnoreInvalidCursor
        qLeadTimeSelect1 = cmqLeadTimeSelect1.FetchData()
        ' A NULL count is treated as 0.
        If (qLeadTimeSelect1.IsDBNull(0) = True) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qLeadTimeSelect1.GetInt32(0)
        End If
        ' The reader is closed before executePrivate sends its page query on the same store.
        qLeadTimeSelect1.Close()

        Return (m_RecordCount)

    End Function

    ' retrieves data for the vwLeadTimeDataSet object
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim RowCount As Integer
        Dim RowCounter As Integer
        ' using iso-sql_92 syntax
        m_WhereString = " WHERE " + filterString + "  TM1.[LeadTimeIsActive] = 1"

        ' A negative maxRows means no limit and takes the plain SELECT branch.
        If maxRows >= 0 Then
            ' user wants less rows than equals the whole result
            If startRow = 0 Then
                ' user wants the topmost maxRows-rows -> standard SELECT TOP clause
                scmdbuf = "SELECT TOP " + (maxRows.ToString()) + _
                "  TM1.[LeadTimeID], " + _
                "TM1.[LeadTimeDescription], " + _
                "TM1.[LeadTimeIsActive]" + _
                " FROM [qLeadTime] TM1" + m_WhereString + _
                "" + orderString + ""
            Else

                ' m_WhereString is compared to blank text. A blank clause would start the NOT IN
                ' test with WHERE. Otherwise it is joined to the active-row condition with AND.
                If (m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c)) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                'Execute a SELECT command to determine how many rows could be returned.
                RowCount = GetInternalRecordCount()

                'The number of rows to be returned is the total less the starting position.
                m_TopRowCount = CType( _
                IIf(RowCount >= startRow + maxRows, maxRows, _
                    IIf(RowCount >= startRow, RowCount - startRow, 0)) _
                     , Integer)

                If m_TopRowCount = 0 Then
                    ' if user wants rows beyond the selected row set, exit
                    Exit Sub
                End If

                'If the first row is not the prime row, user wants data in the middle of the set -> SELECT WHERE NOT IN SELECT TOP StartRows syntax.
                ' With Order empty the page is sorted by LeadTimeID, so TOP picks the same rows at
                ' every level.
                Dim pageOrder As String = orderString
                If pageOrder = "" Then pageOrder = " ORDER BY TM1.[LeadTimeID]"
                ' Takes the IDs of the first startRow rows in pageOrder, then the next maxRows IDs
                ' not among them, and returns those rows sorted again. For example, startRow 20
                ' and maxRows 10 skip 20 IDs and return the 21st to the 30th.
                scmdbuf = "SELECT " + _
                "TM1.[LeadTimeID], TM1.[LeadTimeDescription], TM1.[LeadTimeIsActive]" + _
                " FROM [qLeadTime] TM1" + _
                 " WHERE " + _
                "TM1.[LeadTimeID] IN ( SELECT TOP " + (maxRows.ToString()) + "" + _
                " TM1.[LeadTimeID] " + _
                " FROM [qLeadTime] TM1" + m_WhereString + _
                "" + _
                 sWhereSep + "TM1.[LeadTimeID] NOT IN ( SELECT TOP " + (startRow.ToString()) + "" + _
                " TM1.[LeadTimeID] " + _
                " FROM [qLeadTime] TM1" + m_WhereString + _
                "" + pageOrder + "" + _
                ")" + _
                "" + pageOrder + "" + _
                ")" + _
                "" + pageOrder + ""
            End If
        Else
            ' Unpaged query. orderString may be empty, in which case the database decides the row
            ' order.
            scmdbuf = "SELECT " + _
           "TM1.[LeadTimeID], " + _
           "TM1.[LeadTimeDescription], " + _
           "TM1.[LeadTimeIsActive]" + _
           " FROM [qLeadTime] TM1" + m_WhereString + _
           "" + orderString + " "
        End If

        cmqLeadTimeSelect2 = connDefault.GetCommand(scmdbuf, False) 'Optimized for more efficient data return.
        cmqLeadTimeSelect2.ErrorMask = cmqLeadTimeSelect2.ErrorMask Or _
        ErrorMask.IgnoreInvalidCursor
        qLeadTimeSelect2 = cmqLeadTimeSelect2.FetchData()
        RowCounter = 0

        ' Read is only called after a row is copied, so FetchData must leave the reader on its
        ' first row with HasMoreRows set. With maxRows -1 the counter never matches, so the loop
        ' runs until the rows are exhausted.
        While cmqLeadTimeSelect2.HasMoreRows = True AndAlso Not (RowCounter = maxRows)

            ' Each Db getter returns the column value and sets the matching IsNull flag, which the
            ' row assignments below test.
            m_LeadTimeID = dsDefault.Db.GetInt64(qLeadTimeSelect2, 0, m__LeadTimeIDIsNull)
            m_LeadTimeDescription = dsDefault.Db.GetString(qLeadTimeSelect2, 1, m__LeadTimeDescriptionIsNull)
            m_LeadTimeIsActive = dsDefault.Db.GetBoolean(qLeadTimeSelect2, 2, m__LeadTimeIsActiveIsNull)

            rowqLeadTime = vwLeadTimeSet.qLeadTime.NewqLeadTimeRow()
            ' IIf evaluates both branches. The flag only chooses between DBNull and the value that
            ' was read.
            rowqLeadTime("LeadTimeID") = IIf(m__LeadTimeIDIsNull, _
            Convert.DBNull, m_LeadTimeID)
            rowqLeadTime("LeadTimeDescription") = IIf(m__LeadTimeDescriptionIsNull, _
            Convert.DBNull, m_LeadTimeDescription)

            AddRowQleadtime()
            RowCounter = RowCounter + 1
            ' Moves to the next row only after the current one is stored. Its result becomes the
            ' loop condition.
            cmqLeadTimeSelect2.HasMoreRows = qLeadTimeSelect2.Read()
        End While
        qLeadTimeSelect2.Close()

        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the shared DataStore. The adapter does not recreate it afterwards.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' AcceptChanges marks each added row Unchanged, so loaded rows are not seen as pending
    ''' inserts.
    ''' </summary>
    Private Sub AddRowQleadtime()

        vwLeadTimeSet.qLeadTime.AddqLeadTimeRow(rowqLeadTime)
        rowqLeadTime.AcceptChanges()

    End Sub

#End Region

#Region " State Handling "

    ' attribute definitions for order
    Public Property Filter() As String Implements IvwLeadTimeDataAdapter.Filter
        Get
            Return (filterCondition)
        End Get

        Set(ByVal Value As String)

            ' Keeps the raw condition for the getter and the derived text that the SQL builders
            ' use.
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)

        End Set
    End Property

    Private Sub Init_order_Qleadtime()

        ' An empty list means no ORDER BY clause, except the LeadTimeID default used for mid-set
        ' pages.
        Order = New ArrayList

    End Sub

#End Region

#Region " Attribute Name Handling "

    ''' <summary>
    ''' Each value is an index into attributeNames, so the two lists must stay in the same order.
    ''' LeadTimeIsActive has no entry and cannot be sorted on.
    ''' </summary>
    Public Enum Attribute
        LeadTimeID
        LeadTimeDescription

    End Enum

    ''' <summary>
    ''' Returns the TM1-qualified column that a caller can use in filter text.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwLeadTimeDataAdapter.Attribute) As String
        Return (attributeNames(attribute))
    End Function

    Private Shared attributeNames() As String = { _
                        "TM1.[LeadTimeID]", _
                        "TM1.[LeadTimeDescription]"}

    ' to handle order as enums
    Public Class OrderAttribute
        ' Constructors
        Public Sub New(ByVal attributeName As vwLeadTimeDataAdapter.Attribute, _
                                ByVal ascending As Boolean)
            ' The column text is resolved once here, and GetOrderString only concatenates it.
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = vwLeadTimeDataAdapter.attributeNames(OrderAttributeName)
        End Sub

        ''' <summary>
        ''' A single-argument OrderAttribute sorts ascending.
        ''' </summary>
        Public Sub New(ByVal attributeName As vwLeadTimeDataAdapter.Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = vwLeadTimeDataAdapter.attributeNames(OrderAttributeName)
        End Sub

        ' Fields
        Public OrderAttributeName As vwLeadTimeDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class

#End Region

#Region " Initialize -- common for all cases"

    ''' <summary>
    ''' Clears every value left by an earlier query, so a reused adapter does not carry old null
    ''' flags or SQL text.
    ''' </summary>
    Private Sub Initialize()

        m_ResourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Both resource managers are looked up again on every call.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())


        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__LeadTimeIDIsNull = False
        m_LeadTimeID = 0
        m__LeadTimeDescriptionIsNull = False
        m_LeadTimeDescription = ""
        m__LeadTimeIsActiveIsNull = False
        m_LeadTimeIsActive = False

        ' The thread slot is only consulted when no usable transaction was set, so an explicit
        ' transaction with a live connection takes precedence.
        If (Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing) Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot( _
                                            DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

#End Region

End Class
