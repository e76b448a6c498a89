' Loads rows from the qUserContact table joined to xContacts into a vwUserContactDataSet, either
' all at once or one page at a time, and can count the matching rows. The Filter and Order
' properties are turned into SQL text and spliced into every query this adapter builds. The row
' count, the unpaged fill and both paging variants share one FROM clause and one filter, so the
' counts and pages match the full fill. Each public call first runs Initialize, which resets
' per-query fields and picks up a transaction from the thread slot if none is usable. It then
' opens a connection through the shared data store, runs its query, and disposes the data store in
' Cleanup. Writes are refused: Update throws.
Option Strict On
Option Explicit On 

''' <summary>
''' Read-only adapter over qUserContact joined to xContacts, loading rows into
''' vwUserContactDataSet. Fill returns the number of rows loaded; FillPage returns 0.
''' </summary>
Public Class vwUserContactDataAdapter
    Implements System.Data.IDataAdapter, IvwUserContactDataAdapter


    'Private members which will be used by the property wrappers.
    Private vwUserContactSet As vwUserContactDataSet
    ''' <summary>
    ''' Set directly by the caller, or filled in by Initialize from the thread slot; it is passed to
    ''' every GetReadWriteConnection call.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' A list of OrderAttribute items; GetOrderString expects every element to be one, and the list
    ''' must not be Nothing.
    ''' </summary>
    Private orderArray As ArrayList

    Private fillDataParameters() As System.Data.Common.DbParameter

    Private rowqUserContact As vwUserContactDataSet.qUserContactRow
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_UserContactID As Int64
    Private m_ContactID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__UserContactIDIsNull As Boolean
    Private m__ContactIDIsNull As Boolean
    Private m__ContactFirstNameIsNull As Boolean
    Private m__ContactLastNameIsNull As Boolean
    Private m_ContactFirstName As String
    Private m_ContactLastName As String

    'Data access members.
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager


    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmqUserContactSelect1 As Deklarit.Data.ReadWriteCommand
    Private qUserContactSelect1 As System.Data.IDataReader
    Private cmqUserContactSelect2 As Deklarit.Data.ReadWriteCommand
    Private qUserContactSelect2 As System.Data.IDataReader

    'Attribute names.
    Private Shared attributeNames() As String = {"TM1.[UserContactID]", "TM1.[ContactID]", "T2.[ContactFirstName]", "T2.[ContactLastName]"}


    'Constructor of the adapter.
    Public Sub New()
        MyBase.New()
        ' The data store is created once per adapter instance, using the configured connection
        ' string and the same slot name that Initialize reads the ambient transaction from.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Order starts as an empty list, so both order strings built next are empty until the
        ' caller adds items.
        Init_order_Qusercontact()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    'Order definition. Attributes are stored as a collection.
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds an ORDER BY clause by joining the SQL column text of each item; an empty list gives
    ''' "". An item gets DESC when its own direction differs from AscendingOrder. For example,
    ''' [ContactLastName ascending, UserContactID descending] with True gives " ORDER BY
    ''' T2.[ContactLastName],  TM1.[UserContactID] DESC", and with False each direction flips.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttribute As OrderAttribute
        Dim orderStr As String = ""
        Dim orderBy As String = ""
        If ListOrder.Count > 0 Then
            orderBy = " ORDER BY "
        End If
        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                orderStr = orderStr & orderBy & " " & OrderAttribute.OrderAttributeString
            Else
                orderStr = orderStr & orderBy & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            ' After the first item, later items are joined with commas instead of repeating ORDER
            ' BY.
            orderBy = ", "
        Next

        Return orderStr
    End Function


    ''' <summary>
    ''' Holds one sort key; its SQL column text is looked up in attributeNames when the object is
    ''' built, so an enum value outside 0 to 3 throws here.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Each value is a position in attributeNames; adding a column means extending both in step.
    ''' </summary>
    Public Enum Attribute
        UserContactID = 0
        ContactID = 1
        ContactFirstName = 2
        ContactLastName = 3
    End Enum


    ''' <summary>
    ''' Changes no schema: it returns a copy of the list of tables the DataSet already holds.
    ''' </summary>
    Public Overridable Function [FillSchema](ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dt(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(dt, 0)

        Return dt
    End Function


    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException
    End Function

    ''' <summary>
    ''' The setter discards the value, so the getter always reports Passthrough.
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
    ''' Each read returns a new, empty collection, so mappings added to it are lost.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter array is built only on the first call and then reused; with ReDim to -1 it
        ' holds zero elements.
        If (fillDataParameters Is Nothing) Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            ReDim fillDataParameters(-1)
        End If

        Return fillDataParameters
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwUserContactDataAdapter.Fill
        ' TryCast returns Nothing for a DataSet of any other type, which is then filled through
        ' a new vwUserContactDataSet merged into it.
        vwUserContactSet = TryCast(dataSet, vwUserContactDataSet)

        If Not vwUserContactSet Is Nothing Then
            Return Me.Fill(vwUserContactSet)
        Else
            vwUserContactSet = New vwUserContactDataSet()

            Dim rowsLoaded As Integer = Me.Fill(vwUserContactSet)

            dataSet.Merge(vwUserContactSet)

            Return rowsLoaded
        End If
    End Function

    ''' <summary>
    ''' Whichever branch runs, the result is 0, because the typed FillPage always returns 0; callers
    ''' must count the rows themselves.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUserContactDataAdapter.FillPage
        vwUserContactSet = TryCast(dataSet, vwUserContactDataSet)

        If Not vwUserContactSet Is Nothing Then
            Return Me.FillPage(vwUserContactSet, startRow, maxRows)
        Else
            vwUserContactSet = New vwUserContactDataSet()

            Me.FillPage(vwUserContactSet, startRow, maxRows)

            dataSet.Merge(vwUserContactSet)

            Return 0
        End If
    End Function


    ''' <summary>
    ''' Rebuilds the order strings from the current Order on every call, so changing Order between
    ''' fills takes effect. The result is the count after minus the count before; for example, 3
    ''' rows before and 7 after gives 4. Passing -1 as maxRows asks executePrivate for every row.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwUserContactDataSet) As Integer Implements IvwUserContactDataAdapter.Fill

        Initialize()
        vwUserContactSet = dataSet
        rowqUserContact = vwUserContactSet.qUserContact.NewqUserContactRow
        orderString = vwUserContactDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwUserContactDataAdapter.GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.qUserContact.Rows.Count
        Try
            ' Taken inside the Try so the Finally still disposes the data store if getting the
            ' connection fails.
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            executePrivate(0, -1)
        Finally
            Me.Cleanup()
        End Try
        Return dataSet.qUserContact.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' Works like Fill but passes startRow and maxRows through; startRow counts from 0 in the sort
    ''' order.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwUserContactDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUserContactDataAdapter.FillPage

        Initialize()
        vwUserContactSet = dataSet
        rowqUserContact = vwUserContactSet.qUserContact.NewqUserContactRow
        orderString = vwUserContactDataAdapter.GetOrderString(Order, True)
        reverseOrderString = vwUserContactDataAdapter.GetOrderString(Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Initialize runs first so the count uses the same transaction lookup as the fills; the
    ''' connection is opened inside GetInternalRecordCount.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IvwUserContactDataAdapter.GetRecordCount
        Try
            Initialize()
            Return GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows of the join that pass Filter, as the fills do. The caller disposes the
    ''' data store afterwards.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        Dim otherTablesStr As String

        'Create the connection.
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        otherTablesStr = ""

        ' Uses the same join and filterString as the fill queries, so the count equals the number
        ' of rows an unpaged fill would return.
        scmdbuf = "SELECT COUNT(*) FROM ([qUserContact] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + filterString + otherTablesStr + "  "

        'Create the command.
        cmqUserContactSelect1 = connDefault.GetCommand(scmdbuf, False)

        cmqUserContactSelect1.ErrorMask = cmqUserContactSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsFetched

        'Execute query and extract returned values.
        qUserContactSelect1 = cmqUserContactSelect1.FetchData()

        ' The code reads column 0 at once and relies on COUNT(*) returning a single row; a null
        ' value is treated as 0.
        If qUserContactSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = CType(qUserContactSelect1.GetInt32(0), Integer)
        End If

        qUserContactSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A maxRows below 0 means no paging. Otherwise startRow 0 uses a single TOP query, and a later
    ''' startRow uses a count plus a nested key query.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim idx As Integer

        ' The two trailing spaces keep the filter text apart from the ORDER BY or separator
        ' appended after it.
        m_WhereString = filterString + "  "

        'If a number of rows is specified, retrieve only those from a certain position.
        If maxRows >= 0 Then
            ' Paging needs a fixed order, so an empty Order pages by UserContactID.
            Dim pageOrderString As String = orderString
            If pageOrderString = "" Then
                pageOrderString = " ORDER BY TM1.[UserContactID]"
            End If

            If startRow = 0 Then  'No count needed to get the first rows.
                ' For example, maxRows 10 gives TOP 10 of the sorted join; maxRows 0 gives an
                ' empty result, and the read loop below stops at once.
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[UserContactID], TM1.[ContactID], T2.[ContactFirstName], T2.[ContactLastName] FROM ([qUserContact] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" & m_WhereString & "" & pageOrderString + ""
            Else 'Need to compute and filter field list.
                ' When the filter adds nothing, the NOT IN condition must open the WHERE clause
                ' itself; otherwise it is joined to the filter with AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                'Get total count of rows.
                m_TopRowCount = GetInternalRecordCount()
                'Get number of rows to be returned.
                m_TopRowCount = CInt(IIf(m_TopRowCount >= startRow + maxRows, maxRows, IIf(m_TopRowCount >= startRow, m_TopRowCount - startRow, 0)))
                'Check number of rows to be returned.
                If m_TopRowCount = 0 Then
                    ' The method returns before any command is created, so no rows are added and
                    ' the Fill's Finally still disposes the data store.
                    Exit Sub
                End If

                ' The innermost query takes the first startRow keys in sort order, and the
                ' middle one takes the next maxRows keys not among them. The outer query
                ' fetches those rows and sorts them again. UserContactID must be unique for
                ' this to work. Pages only line up when the sort is stable; with an empty
                ' Order they are sorted by UserContactID.
                scmdbuf = "SELECT TM1.[UserContactID], TM1.[ContactID], T2.[ContactFirstName], T2.[ContactLastName] FROM ([qUserContact] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) WHERE TM1.[UserContactID] IN ( SELECT TOP " + maxRows.ToString + " TM1.[UserContactID]  FROM ([qUserContact] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" & m_WhereString & "" & sWhereSep & "TM1.[UserContactID] NOT IN ( SELECT TOP " + startRow.ToString + " TM1.[UserContactID]  FROM ([qUserContact] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" & m_WhereString & "" & pageOrderString + ")" + pageOrderString + ")" + pageOrderString + ""
            End If
        Else
            ' In an unpaged fill, orderString may be empty, in which case the rows come back in
            ' whatever order the server returns them.
            scmdbuf = "SELECT TM1.[UserContactID], TM1.[ContactID], T2.[ContactFirstName], T2.[ContactLastName] FROM ([qUserContact] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" & m_WhereString & "" & orderString + " "
        End If

        'Create the command.
        cmqUserContactSelect2 = connDefault.GetCommand(scmdbuf, False)

        cmqUserContactSelect2.ErrorMask = cmqUserContactSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsFetched

        'Execute query and extract returned values.
        qUserContactSelect2 = cmqUserContactSelect2.FetchData()

        'Checking data and processing the first row.
        idx = 0

        'As long as there is new data to read and the number of rows is
        'not reached, continue to fill the dataset.
        Do While cmqUserContactSelect2.HasMoreRows AndAlso idx <> maxRows
            ' Each Db getter also reports through its last argument whether the column was null;
            ' those flags choose DBNull in the assignments below.
            m_UserContactID = dsDefault.Db.GetInt64(qUserContactSelect2, 0, m__UserContactIDIsNull)
            m_ContactID = dsDefault.Db.GetInt64(qUserContactSelect2, 1, m__ContactIDIsNull)
            m_ContactFirstName = dsDefault.Db.GetString(qUserContactSelect2, 2, m__ContactFirstNameIsNull)
            m_ContactLastName = dsDefault.Db.GetString(qUserContactSelect2, 3, m__ContactLastNameIsNull)

            'Add a new row to the dataset.
            m_ContactFirstName = dsDefault.Db.GetString(qUserContactSelect2, 2, m__ContactFirstNameIsNull)
            m_ContactLastName = dsDefault.Db.GetString(qUserContactSelect2, 3, m__ContactLastNameIsNull)

            ' A fresh row is made for each record, because a DataRow can belong to a table only
            ' once.
            rowqUserContact = vwUserContactSet.qUserContact.NewqUserContactRow()

            rowqUserContact("UserContactID") = IIf(m__UserContactIDIsNull, System.Convert.DBNull, m_UserContactID)
            rowqUserContact("ContactID") = IIf(m__ContactIDIsNull, System.Convert.DBNull, m_ContactID)
            rowqUserContact("ContactFirstName") = IIf(m__ContactFirstNameIsNull, System.Convert.DBNull, m_ContactFirstName)
            rowqUserContact("ContactLastName") = IIf(m__ContactLastNameIsNull, System.Convert.DBNull, m_ContactLastName)

            ' The row is added to the target table and then marked as unchanged.
            AddRowQusercontact()

            idx = idx + 1

            ' Advancing at the end of the loop keeps HasMoreRows in step with the reader, for the
            ' test at the top of the loop.
            cmqUserContactSelect2.HasMoreRows = qUserContactSelect2.Read()
        Loop

        qUserContactSelect2.Close()
        Me.Cleanup()
    End Sub


    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowQusercontact()
        vwUserContactSet.qUserContact.AddqUserContactRow(rowqUserContact)
        ' AcceptChanges leaves the loaded row in the Unchanged state, so the DataSet does not
        ' report fetched data as pending inserts.
        rowqUserContact.AcceptChanges()
    End Sub


    ''' <summary>
    ''' The raw condition is kept for the getter, while the text derived by QueryHelper is what the
    ''' count and fill queries splice in. Set the filter before calling Fill, FillPage or
    ''' GetRecordCount.
    ''' </summary>
    Public Property Filter() As String Implements IvwUserContactDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.GetFilterString(filterCondition)
            filterStringCond = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Starts empty, so unpaged queries carry no ORDER BY until the caller adds OrderAttribute
    ''' items.
    ''' </summary>
    Private Sub Init_order_Qusercontact()
        Order = New ArrayList
    End Sub


    Public Overloads Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function


    ''' <summary>
    ''' Resets the per-query SQL text, counters and column buffers so nothing from an earlier call
    ''' carries over into this one.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0

        m__UserContactIDIsNull = False
        m_UserContactID = 0

        m__ContactIDIsNull = False
        m_ContactID = 0

        m__ContactFirstNameIsNull = False
        m_ContactFirstName = ""

        m__ContactLastNameIsNull = False
        m_ContactLastName = ""

        ' A transaction whose Connection is Nothing is treated the same as no transaction at all.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            ' Taken from the slot when none is set or the one held has ended, so later fills
            ' do not run on a finished transaction.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub


End Class
