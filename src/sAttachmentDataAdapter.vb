' Loads the attachment rows for one ForeignID value from xAttachment, joined to xAttachmentType
' for the type description, into a typed sAttachmentDataSet. It also offers a forward-only reader
' over the same query. The SQL text is built from three parts: an optional Filter fragment, the
' fixed ForeignID condition bound to @intForeignID, and an ORDER BY made from the Order list of
' OrderAttribute items. Each fill resets its state in Initialize, resolves the transaction, opens
' a connection through the DataStore, runs executePrivate and ends with Cleanup. Paging uses TOP
' for the first page, and for later pages a nested NOT IN query sized by a prior COUNT.
Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Data
Imports System.Resources
Imports System.Reflection

''' <summary>
''' Read-only adapter for the attachment query. The fields below hold state for a single call, and
''' Initialize resets them at the start of each fill or count.
''' </summary>
Public Class sAttachmentDataAdapter
    Implements IDataAdapter
    Implements IsAttachmentDataAdapter
    ''' <summary>
    ''' Target typed set for the current fill; executePrivate adds its rows to this set's
    ''' xAttachment table.
    ''' </summary>
    Private sAttachmentSet As sAttachmentDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection. When it is absent or has ended, Initialize
    ''' replaces it with the one stored in the thread slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private filterCondition As String
    ''' <summary>
    ''' Filter text after QueryHelper.AddFilterString; it is placed directly in front of the
    ''' ForeignID condition in every WHERE clause.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY text, rebuilt from Order at the start of each fill, so changes to Order take effect
    ''' on the next call.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters() As DbParameter
    Private rowxAttachment As sAttachmentDataSet.xAttachmentRow

    Private m_ForeignID As System.Int16
    ''' <summary>
    ''' ForeignID of the current fill, kept so that the paging count and the row select bind the
    ''' same value.
    ''' </summary>
    Private AV8intFore As Integer
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Number of rows the requested page can hold once the total is known; zero ends the page fill
    ''' before any select.
    ''' </summary>
    Private m_TopRowCount As Integer
    Private m_AttachmentID As Long
    Private m_AttachmentTypeID As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags set by the Db getters for each column read; when a flag is set, the matching
    ''' DataRow column gets DBNull.
    ''' </summary>
    Private m__AttachmentIDIsNull As Boolean
    Private m__AttachmentFileNameIsNull As Boolean
    Private m__AttachmentTypeDescriptionIsNull As Boolean
    Private m__AttachmentTypeIDIsNull As Boolean
    Private m__ForeignIDIsNull As Boolean
    Private m_AttachmentFileName As String
    Private m_AttachmentTypeDescription As String
    ''' <summary>
    ''' One DataStore per adapter instance, bound to SQL Server through the 2005 handler, the
    ''' configured connection string and the shared transaction slot name.
    ''' </summary>
    Private dsDefault As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", WeldaTra.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Column expressions indexed by the Attribute value, so the array order must match
    ''' AttachmentID 0, AttachmentFileName 1 and AttachmentTypeDescription 2. TM1 is the attachment
    ''' table and T2 the joined type table.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[AttachmentID]", "TM1.[AttachmentFileName]", "T2.[AttachmentTypeDescription]"}
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the COUNT query used by GetRecordCount and by later pages.
    ''' </summary>
    Private cmxAttachmentSelect1 As ReadWriteCommand
    Private xAttachmentSelect1 As IDataReader
    ''' <summary>
    ''' Command and reader for the row select run by executePrivate.
    ''' </summary>
    Private cmxAttachmentSelect2 As ReadWriteCommand
    Private xAttachmentSelect2 As IDataReader

    ''' <summary>
    ''' Starts with an empty Order, so both order strings are empty and an unpaged fill leaves row
    ''' order to the database.
    ''' </summary>
    Public Sub New()
        Init_order_Xattachment()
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
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns the Order list into an ORDER BY clause, and an empty list gives an empty string. A key
    ''' whose flag equals AscendingOrder gets no suffix; any other key gets DESC. For keys [FileName
    ''' ascending, ID descending], True gives " ORDER BY  TM1.[AttachmentFileName],
    ''' TM1.[AttachmentID] DESC" and False flips both keys.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Att As OrderAttribute
        Dim retVal As String = ""
        Dim intSeparator As String = ""

        If ListOrder.Count > 0 Then
            intSeparator = " ORDER BY "
        End If
        For Each Att In ListOrder
            If Att.OrderAttributeAscending = AscendingOrder Then
                retVal &= intSeparator & " " & Att.OrderAttributeString
            Else
                retVal &= intSeparator & " " & Att.OrderAttributeString & " DESC"
            End If
            intSeparator = ", "
        Next Att
        Return retVal
    End Function

    ''' <summary>
    ''' One sort key. The constructor looks up the column expression when the key is created, so an
    ''' Attribute outside 0 to 2 fails here with IndexOutOfRangeException.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New( _
                ByVal orderAttributeName As Attribute, _
                ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' The single-argument form sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    ''' <summary>
    ''' Sortable columns; each value is an index into attributeNames.
    ''' </summary>
    Public Enum Attribute As Integer
        AttachmentID = 0
        AttachmentFileName = 1
        AttachmentTypeDescription = 2
    End Enum
    ''' <summary>
    ''' The mapping and schema actions are fixed values, and assignments to them are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            ' nothing to do
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            ' nothing to do
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on every get, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection As New DataTableMappingCollection()

            Return tableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the data set's existing tables as an array without reading any schema from the
    ''' database; schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    ''' <summary>
    ''' No write support: Update always throws InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function
    ''' <summary>
    ''' Creates the single Int32 parameter intForeignID on the first call and caches it. The same
    ''' array is returned each time, so a Value the caller sets on it is what the parameterless Fill
    ''' and FillPage overloads read.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramintForeignID As DbParameter

            paramintForeignID = dbProviderFactory.CreateParameter()
            paramintForeignID.ParameterName = "intForeignID"
            paramintForeignID.DbType = DbType.Int32

            fillDataParameters = New DbParameter() {paramintForeignID}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Makes sure the cached parameter exists and stores the ForeignID in it, so later
    ''' parameterless calls reuse that value.
    ''' </summary>
    Private Sub SetFillParameters(ByVal intForeignID As Integer)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If

        fillDataParameters(0).Value = intForeignID
    End Sub

    ''' <summary>
    ''' Main fill: resets state, stores the ForeignID, rebuilds both order strings, opens a
    ''' connection under the resolved transaction and loads every matching row. The return value is
    ''' how much xAttachment grew; with 3 rows before and 8 after it returns 5.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer) As Integer Implements IsAttachmentDataAdapter.Fill
        Initialize()
        Me.sAttachmentSet = dataSet
        SetFillParameters(intForeignID)
        AV8intFore = intForeignID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Counted before loading, so rows already in the table are not reported as added.
        Dim rowsBefore As Integer = dataSet.xAttachment.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(0, -1)
            Return dataSet.xAttachment.Rows.Count - rowsBefore
        Finally
            Cleanup()
        End Try
    End Function
    ''' <summary>
    ''' Same setup as Fill, but loads at most maxRows rows starting at startRow. It always returns
    ''' 0, so a caller that needs the row count must read the table.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAttachmentDataAdapter.FillPage
        Initialize()
        Me.sAttachmentSet = dataSet
        SetFillParameters(intForeignID)
        AV8intFore = intForeignID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
            Return 0
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Runs only the COUNT query for the ForeignID, with the current Filter applied; no rows are
    ''' loaded.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal intForeignID As Integer) As Integer Implements IsAttachmentDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(intForeignID)
            Return GetInternalRecordCount(intForeignID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Opens a connection and counts the joined rows for the ForeignID, storing the result in
    ''' m_RecordCount as well. The local m_WhereString hides the field, so the WHERE text that
    ''' executePrivate has already built is left alone.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal intForeignID As Integer) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim m_WhereString As String
        m_WhereString = " WHERE " & filterString & "  TM1.[ForeignID] = @intForeignID"
        ' The count uses the same inner join and Filter as the selects, so attachments without a
        ' matching xAttachmentType row are not counted.
        scmdbuf = "SELECT COUNT(*) FROM ([xAttachment] TM1 INNER JOIN [xAttachmentType] T2 ON T2.[AttachmentTypeID] = TM1.[AttachmentTypeID])" & m_WhereString & "  "
        cmxAttachmentSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none; in both cases its value is then
        ' set at index 0.
        If cmxAttachmentSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxAttachmentSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intForeignID", DbType.Int32))
        End If
        cmxAttachmentSelect1.SetParameter(0, intForeignID)
        cmxAttachmentSelect1.ErrorMask = cmxAttachmentSelect1.ErrorMask Or ErrorMask.ReturnError
        xAttachmentSelect1 = cmxAttachmentSelect1.FetchData
        ' A null count is treated as zero.
        If xAttachmentSelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = xAttachmentSelect1.GetInt32(0)
        End If
        xAttachmentSelect1.Close()
        Return Me.m_RecordCount
    End Function
    ''' <summary>
    ''' Untyped entry point. A typed set is filled directly. Any other DataSet gets a new typed set,
    ''' which is filled and then merged into it, and the rows added to that temporary set are
    ''' returned.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IsAttachmentDataAdapter.Fill, IDataAdapter.Fill
        Me.sAttachmentSet = TryCast(dataSet, sAttachmentDataSet)
        If Not (Me.sAttachmentSet Is Nothing) Then
            Return Fill(Me.sAttachmentSet)
        End If

        Me.sAttachmentSet = New sAttachmentDataSet()
        Dim rowsAdded As Integer = Fill(Me.sAttachmentSet)

        dataSet.Merge(Me.sAttachmentSet)

        Return rowsAdded
    End Function

    ''' <summary>
    ''' Same routing as Fill(DataSet), but for a page; it always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAttachmentDataAdapter.FillPage
        Me.sAttachmentSet = TryCast(dataSet, sAttachmentDataSet)
        If Not (Me.sAttachmentSet Is Nothing) Then
            Return FillPage(Me.sAttachmentSet, startRow, maxRows)
        End If

        Me.sAttachmentSet = New sAttachmentDataSet()
        FillPage(Me.sAttachmentSet, startRow, maxRows)

        dataSet.Merge(Me.sAttachmentSet)

        Return 0
    End Function

    ''' <summary>
    ''' Uses the ForeignID held in the cached fill parameter, set either through GetFillParameters
    ''' or by an earlier keyed fill. If no parameter exists yet, it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As sAttachmentDataSet) As Integer Implements IsAttachmentDataAdapter.Fill
        If Not (fillDataParameters Is Nothing) Then
            Return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException()
        End If

        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IsAttachmentDataAdapter.FillPage
        If Not (fillDataParameters Is Nothing) Then
            FillPage(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Builds the select for the requested range and copies each result row into xAttachment. A
    ''' maxRows of -1 means no limit: counter starts at 0 and only grows, so it never equals -1 and
    ''' the loop runs until the reader ends. The caller must set connDefault, sAttachmentSet and
    ''' AV8intFore first.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " & filterString & "  TM1.[ForeignID] = @intForeignID"
        Dim counter As Integer, recordCount As Integer

        If maxRows >= 0 Then
            ' Pages need a fixed order, so without an Order they are taken in AttachmentID order.
            Dim pageOrderString As String = orderString
            If pageOrderString = "" Then
                pageOrderString = " ORDER BY TM1.[AttachmentID]"
            End If
            ' The first page needs no skipping, so TOP maxRows is enough; a maxRows of 0 returns
            ' no rows.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & CStr(maxRows) & "  TM1.[AttachmentID], TM1.[AttachmentFileName], T2.[AttachmentTypeDescription], TM1.[AttachmentTypeID], TM1.[ForeignID] FROM ([xAttachment] TM1 INNER JOIN [xAttachmentType] T2 ON T2.[AttachmentTypeID] = TM1.[AttachmentTypeID])" & m_WhereString & "" & pageOrderString & ""
            Else
                ' m_WhereString always holds WHERE and the ForeignID condition, so it is never
                ' empty here and the separator becomes AND.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Total of matching rows, used to size the page before the nested query is built.
                recordCount = Me.GetInternalRecordCount(Me.AV8intFore)
                ' Rows left for this page. With 25 rows, startRow 20 and maxRows 10, 25 is below
                ' 30 but at least 20, which gives 5. With 15 rows the result is 0 and no select
                ' runs.
                m_TopRowCount = CInt(IIf(recordCount >= (startRow + maxRows), maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0)))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If
                ' Paging nests three selects. The innermost takes the first startRow
                ' AttachmentIDs, the middle one takes the next maxRows IDs not among them, and the
                ' outer one loads those rows. With startRow 20 and maxRows 10, IDs 21 to 30 in
                ' sort order are returned. All three levels use the same order, so the skipped
                ' rows and the page rows come from one ordering.
                scmdbuf = "SELECT TM1.[AttachmentID], TM1.[AttachmentFileName], T2.[AttachmentTypeDescription], TM1.[AttachmentTypeID], TM1.[ForeignID] FROM ([xAttachment] TM1 INNER JOIN [xAttachmentType] T2 ON T2.[AttachmentTypeID] = TM1.[AttachmentTypeID]) WHERE TM1.[AttachmentID] IN ( SELECT TOP " & CStr(maxRows) & " TM1.[AttachmentID]  FROM ([xAttachment] TM1 INNER JOIN [xAttachmentType] T2 ON T2.[AttachmentTypeID] = TM1.[AttachmentTypeID])" & m_WhereString & "" & sWhereSep & "TM1.[AttachmentID] NOT IN ( SELECT TOP " & CStr(startRow) & " TM1.[AttachmentID]  FROM ([xAttachment] TM1 INNER JOIN [xAttachmentType] T2 ON T2.[AttachmentTypeID] = TM1.[AttachmentTypeID])" & m_WhereString & "" & pageOrderString & ")" & pageOrderString & ")" & pageOrderString & ""
            End If
        Else
            'no optimization
            scmdbuf = "SELECT TM1.[AttachmentID], TM1.[AttachmentFileName], T2.[AttachmentTypeDescription], TM1.[AttachmentTypeID], TM1.[ForeignID] FROM ([xAttachment] TM1 INNER JOIN [xAttachmentType] T2 ON T2.[AttachmentTypeID] = TM1.[AttachmentTypeID])" & m_WhereString & "" & orderString & " "
        End If


        ' The SQL refers to @intForeignID at every nesting level, and all of those references are
        ' bound to the one value in AV8intFore.
        cmxAttachmentSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxAttachmentSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxAttachmentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intForeignID", DbType.Int32))
        End If
        cmxAttachmentSelect2.SetParameter(0, AV8intFore)
        cmxAttachmentSelect2.ErrorMask = cmxAttachmentSelect2.ErrorMask Or ErrorMask.ReturnError
        xAttachmentSelect2 = cmxAttachmentSelect2.FetchData
        counter = 0
        ' Each pass sets HasMoreRows from Read, which moves the reader to the next row.
        Do While cmxAttachmentSelect2.HasMoreRows
            ' Stops after maxRows rows on a paged fill, a second bound on top of the TOP in the
            ' SQL.
            If counter = maxRows Then
                Exit Do
            End If
            ' Columns are read by position in select-list order: ID, file name, description, type
            ' ID and ForeignID.
            m_AttachmentID = dsDefault.Db.GetInt64(xAttachmentSelect2, 0, Me.m__AttachmentIDIsNull)
            m_AttachmentFileName = dsDefault.Db.GetString(xAttachmentSelect2, 1, Me.m__AttachmentFileNameIsNull)
            m_AttachmentTypeDescription = dsDefault.Db.GetString(xAttachmentSelect2, 2, Me.m__AttachmentTypeDescriptionIsNull)
            m_AttachmentTypeID = dsDefault.Db.GetInt64(xAttachmentSelect2, 3, Me.m__AttachmentTypeIDIsNull)
            m_ForeignID = dsDefault.Db.GetInt16(xAttachmentSelect2, 4, Me.m__ForeignIDIsNull)
            m_AttachmentTypeDescription = dsDefault.Db.GetString(xAttachmentSelect2, 2, Me.m__AttachmentTypeDescriptionIsNull)
            ' Only the ID, file name and type description are copied into the new row.
            rowxAttachment = Me.sAttachmentSet.xAttachment.NewxAttachmentRow
            rowxAttachment("AttachmentID") = IIf(Me.m__AttachmentIDIsNull, System.Convert.DBNull, Me.m_AttachmentID)
            rowxAttachment("AttachmentFileName") = IIf(Me.m__AttachmentFileNameIsNull, System.Convert.DBNull, Me.m_AttachmentFileName)
            rowxAttachment("AttachmentTypeDescription") = IIf(Me.m__AttachmentTypeDescriptionIsNull, System.Convert.DBNull, Me.m_AttachmentTypeDescription)
            AddRowXattachment()
            counter += 1
            cmxAttachmentSelect2.HasMoreRows = xAttachmentSelect2.Read
        Loop
        ' Closes the reader, and then Cleanup disposes the DataStore; the Finally in Fill or
        ' FillPage calls Cleanup again.
        xAttachmentSelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the DataStore that was created with the adapter.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' Adds the row and accepts it, so loaded rows end up Unchanged rather than Added.
    ''' </summary>
    Private Sub AddRowXattachment()
        Me.sAttachmentSet.xAttachment.AddxAttachmentRow(Me.rowxAttachment)
        rowxAttachment.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Setting Filter converts the text once, and the stored fragment is used by every later fill
    ''' and count until it is changed.
    ''' </summary>
    Public Property Filter() As String Implements IsAttachmentDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            Me.filterString = Deklarit.Data.QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property
    Private Sub Init_order_Xattachment()
        Order = New ArrayList
    End Sub

    ''' <summary>
    ''' Maps an Attribute to its SQL column expression.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As sAttachmentDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function
    ''' <summary>
    ''' Resets every per-call field to its default before each fill or count, so values from an
    ''' earlier call do not carry into the next one.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        AV8intFore = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__AttachmentIDIsNull = False
        m_AttachmentID = 0
        m__AttachmentFileNameIsNull = False
        m_AttachmentFileName = ""
        m__AttachmentTypeDescriptionIsNull = False
        m_AttachmentTypeDescription = ""
        m__AttachmentTypeIDIsNull = False
        m_AttachmentTypeID = 0
        m__ForeignIDIsNull = False
        m_ForeignID = 0
        ' A live, explicitly set Transaction takes precedence. Otherwise (none set, or the held
        ' one has ended) the transaction stored in the thread's named data slot is used.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub
End Class
''' <summary>
''' Forward-only reader over the same joined attachment query. Each Open builds fresh state and a
''' new DataStore, and the returned IDataReader stays open until Close or Dispose releases the
''' reader, the connection and the store.
''' </summary>
Public Class sAttachmentDataReader
    Implements IDisposable
    Private daCurrentTransaction As IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' Created anew in init_reader on every Open, and disposed by Cleanup.
    ''' </summary>
    Private dsDefault As DataStore

    ''' <summary>
    ''' Same column expressions as the adapter, indexed by this class's Attribute enum.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[AttachmentID]", "TM1.[AttachmentFileName]", "T2.[AttachmentTypeDescription]"}
    Private connDefault As ReadWriteConnection
    Private cmxAttachmentSelect3 As ReadWriteCommand
    Private xAttachmentSelect3 As IDataReader

    Public Sub New()
        Init_order_Xattachment()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    ''' <summary>
    ''' Gets ready for an Open: releases any earlier one, resets fields, rebuilds the order strings
    ''' from Order and creates a new DataStore. m_Disposed is left False so the next Dispose does
    ''' its work.
    ''' </summary>
    Private Sub init_reader()
        ' A second Open first releases what the earlier one holds.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", WeldaTra.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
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
    ''' Binds intForeignID, applies the current Filter and Order, and returns the live reader. The
    ''' caller owns that reader and must call Close or Dispose on this object to free the connection
    ''' as well.
    ''' </summary>
    Public Function Open(ByVal intForeignID As Integer) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " & filterString & "  TM1.[ForeignID] = @intForeignID"
        scmdbuf = "SELECT TM1.[AttachmentID], TM1.[AttachmentFileName], T2.[AttachmentTypeDescription], TM1.[AttachmentTypeID], TM1.[ForeignID] FROM ([xAttachment] TM1 INNER JOIN [xAttachmentType] T2 ON T2.[AttachmentTypeID] = TM1.[AttachmentTypeID])" & m_WhereString & " " & orderString & "  "
        cmxAttachmentSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmxAttachmentSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxAttachmentSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intForeignID", DbType.Int32))
        End If
        cmxAttachmentSelect3.SetParameter(0, intForeignID)
        cmxAttachmentSelect3.ErrorMask = cmxAttachmentSelect3.ErrorMask Or ErrorMask.ReturnError
        ' Without a transaction the configured ReaderCommandBehavior is used; inside a transaction
        ' the Default behavior is used.
        xAttachmentSelect3 = cmxAttachmentSelect3.ExecuteReader(CType(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))
        Open = xAttachmentSelect3
    End Function

    ''' <summary>
    ''' Runs only once, because m_Disposed guards repeated calls. The nested Finally blocks make
    ''' sure the connection close and Cleanup still run if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If xAttachmentSelect3 IsNot Nothing Then xAttachmentSelect3.Close()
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
    ''' Close is the same as Dispose.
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
    ''' Same rule as the adapter: a key whose flag matches AscendingOrder gets no suffix, and the
    ''' others get DESC.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Att As OrderAttribute
        Dim retVal As String = ""
        Dim intSeparator As String = ""

        If ListOrder.Count > 0 Then
            intSeparator = " ORDER BY "
        End If

        For Each Att In ListOrder
            If Att.OrderAttributeAscending = AscendingOrder Then
                retVal &= intSeparator & " " & Att.OrderAttributeString
            Else
                retVal &= intSeparator & " " & Att.OrderAttributeString & " DESC"
            End If
            intSeparator = ", "
        Next Att

        Return retVal
    End Function

    ''' <summary>
    ''' Sort key for the reader; it takes its column expression from this class's attributeNames.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New( _
                ByVal orderAttributeName As Attribute, _
                ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    Public Enum Attribute As Integer
        AttachmentID = 0
        AttachmentFileName = 1
        AttachmentTypeDescription = 2
    End Enum

    ''' <summary>
    ''' The converted fragment is read by the next Open, not by a reader that is already open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            Me.filterString = Deklarit.Data.QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property
    Private Sub Init_order_Xattachment()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As sAttachmentDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function
    ''' <summary>
    ''' The check allows Dispose to run before any Open, when no DataStore exists yet.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the SQL buffers and resolves the transaction before init_reader creates the new
    ''' DataStore.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' This uses the same fallback as the adapter: an explicit Transaction first, otherwise the
        ' one in the thread's named data slot when none is set or the one held has ended.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
