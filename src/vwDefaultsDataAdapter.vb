' Reads rows of the xDefaults table whose DefaultKey contains a search key, either into a typed
' vwDefaultsDataSet (vwDefaultsDataAdapter) or as an open IDataReader (vwDefaultsDataReader). In
' the adapter, each Fill or FillPage calls Initialize, binds the key, rebuilds the ORDER BY text
' from Order, gets a connection for the current transaction and hands off to executePrivate.
' executePrivate builds one of three SELECT forms (all rows, first N rows, or a page), copies each
' record into a new table row and disposes the data store. Filter and Order are kept on the
' instance, so they must be set before the fill or open they should affect. When no usable
' transaction was given, both classes take one from a named thread data slot.
Option Strict Off
Option Explicit On 

Imports System
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Configuration
Imports System.Runtime.Remoting.Contexts
Imports System.Threading
Imports System.Data.SqlClient

' Generated code : do not modify.
Public Class vwDefaultsDataAdapter
    Implements System.Data.IDataAdapter, IvwDefaultsDataAdapter

    ''' <summary>
    ''' Typed set that executePrivate and AddRowXdefaults add rows to; each typed Fill or FillPage
    ''' replaces it with the set being filled.
    ''' </summary>
    Private vwDefaultsSet As vwDefaultsDataSet    
    ''' <summary>
    ''' Caller-supplied transaction handed to GetReadWriteConnection; Initialize swaps in the
    ''' thread-slot transaction when this is Nothing or has no connection.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private filterCondition As String
    ''' <summary>
    ''' Result of QueryHelper.AddFilterString for the Filter value, pasted between WHERE and the key
    ''' match in every query; until Filter is set it is Nothing, which concatenates as an empty
    ''' string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY text built from Order; it is rebuilt at the start of each fill, so a change to
    ''' Order applies to the next call.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Single-element strKey parameter array, created on first use; GetFillParameters always
    ''' returns this same array, so a value set on it is what the parameterless Fill and FillPage
    ''' overloads search for.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
  
    ''' <summary>
    ''' Row being built for the current record; it is attached to the table only when
    ''' AddRowXdefaults runs.
    ''' </summary>
    Private rowxDefaults As vwDefaultsDataSet.xDefaultsRow
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer


    ''' <summary>
    ''' Column values of the current record; the IsNull flags below decide whether DBNull is stored
    ''' in the row instead.
    ''' </summary>
    Private m_DefaultID As Long

    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__DefaultKeyIsNull As Boolean
    Private m__DefaultValueIsNull As Boolean
    Private m__DefaultIDIsNull As Boolean    
    Private AV8strKey As String
    Private lV8strKey As String
    Private m_DefaultKey As String
    Private m_DefaultValue As String
    ''' <summary>
    ''' Created once in the constructor with the SQL Server 2005 handler and the configured
    ''' connection string; connections and commands for every query come from it.
    ''' </summary>
    Dim dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    Private cmxDefaultsSelect1 As ReadWriteCommand
    Private xDefaultsSelect1 As IDataReader
    Private cmxDefaultsSelect2 As ReadWriteCommand
    Private xDefaultsSelect2 As IDataReader
    
    ''' <summary>
    ''' Each member's numeric value indexes attributeNames, so members and array entries must stay
    ''' in the same order.
    ''' </summary>
    Public Enum Attribute
        [DefaultKey]
        [DefaultValue]
        [DefaultID]
    End Enum
    Private Shared attributeNames As String() = New String() { _
       "TM1.[DefaultKey]", _
       "TM1.[DefaultValue]", _
       "TM1.[DefaultID]" _
    }
    
    ''' <summary>
    ''' One sort column for Order; the column text is resolved from attributeNames at construction,
    ''' and the one-argument form sorts ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, _
                       ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Order starts as an empty list, so both order strings are empty: full and top-N reads carry
    ''' no ORDER BY, while paged reads fall back to DefaultID.
    ''' </summary>
    Public Sub New()
        
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xdefaults()       
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)
    End Sub

    ' Property used to give the transaction to be in before fetching the data.
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
        End Set
    End Property

    ' Property used to give the list of program attributes
    ' to use for sorting the rows of DataAdapter.
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ' Shared function used to build the ORDER BY clause
    ' of the SELECT statements.
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                          ByVal AscendingOrder As Boolean) As String

        Dim ar_Temp As OrderAttribute
        Dim OrderString As String = ""
        Dim SelectOrderBy As String = ""
        
        ' With an empty list no prefix is set and the result is ""; a Nothing list throws here,
        ' since Count is read first.
        If ListOrder.Count > 0 Then SelectOrderBy = " ORDER BY "
        Dim enum_Temp As IEnumerator = ListOrder.GetEnumerator()
        While enum_Temp.MoveNext()
            
            ar_Temp = CType(enum_Temp.Current, OrderAttribute)
            
            ' DESC is added when the item's direction differs from the requested one, so passing
            ' False flips every column and yields the reverse order.
            If ar_Temp.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & SelectOrderBy & " " & ar_Temp.OrderAttributeString
            Else
                OrderString = OrderString & SelectOrderBy & " " & ar_Temp.OrderAttributeString & " DESC"
            End If
            
            ' Only the first column gets " ORDER BY "; each later one is joined with a comma.
            SelectOrderBy = ", "
        End While
        
        Return OrderString
        
    End Function

    '
    ' IDataAdapter Interface Implementation
    '
    ' variables
    Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter discards its value, so Passthrough is always reported;
            ' MissingSchemaAction below does the same with Ignore.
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

    ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every call, so mappings added to it are not
            ' kept and no fill reads them.
            Dim table As New System.Data.Common.DataTableMappingCollection
            Return table
        End Get
    End Property

    ' functions
    Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, _
                                    ByVal schemaType As System.Data.SchemaType) _
                                    As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        
        ' Returns the tables the set already holds, unchanged; nothing is read from the database
        ' and schemaType is unused. An empty set gives an empty array.
        Dim tables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so every Update call throws.
        Throw New System.InvalidOperationException()
    End Function

    Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        
        ' The parameter is built through the SqlClient provider factory, named strKey and typed
        ' AnsiString; its Value stays unset until SetFillParameters or the caller assigns it.
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param_0 As System.Data.Common.DbParameter = factory.CreateParameter()
            param_0.ParameterName = "strKey"
            param_0.DbType = DbType.AnsiString
            fillDataParameters = New System.Data.Common.DbParameter() {param_0}
        End If
        
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the key in the shared parameter array so later parameterless Fill or FillPage calls
    ''' reuse the same key.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strKey As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If        
        fillDataParameters(0).Value = strKey
    End Sub  
  
    ''' <summary>
    ''' Returns the number of rows this call added, measured against the table's row count before
    ''' the fill, so rows already present are not counted.
    ''' </summary>
    Overridable Function Fill(ByVal dataSet As vwDefaultsDataSet, _
                             ByVal strKey As String) As Integer Implements IvwDefaultsDataAdapter.Fill
        Initialize()
        vwDefaultsSet = dataSet
        SetFillParameters(strKey)
        AV8strKey = strKey
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.xDefaults.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' Start 0 with maxRows -1 selects the unlimited branch of executePrivate, which reads
            ' every matching row.
            executePrivate(0, -1)
        Finally
            ' Runs even if the query throws, so the data store is always disposed after a fill.
            Cleanup()
        End Try
        Return dataSet.xDefaults.Rows.Count - rowsBefore
    End Function
    Overridable Function FillPage(ByVal dataSet As vwDefaultsDataSet, _
                             ByVal strKey As String, _
                             ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage
        Initialize()
        vwDefaultsSet = dataSet
        SetFillParameters(strKey)
        AV8strKey = strKey
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always returns 0, however many rows were added; callers needing a count must look at the
        ' table.
        Return 0
    End Function

    ''' <summary>
    ''' Counts matching rows without filling anything, applying the same Filter and key match as the
    ''' fill queries.
    ''' </summary>
    Overridable Function GetRecordCount(ByVal strKey As String) As Integer Implements IvwDefaultsDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strKey)

            ' Uses the same key match and Filter as the fill queries.
            Return GetInternalRecordCount(strKey)
            
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Takes its own connection, replacing connDefault, and uses cmxDefaultsSelect1 so it does not
    ''' disturb the command executePrivate is about to build.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strKey As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sWhere As String
        sWhere = " WHERE " & filterString & "  [DefaultKey] like '%' + @strKey + '%'"
        Me.scmdbuf = "SELECT COUNT(*) " & _
                     "FROM [xDefaults] TM1" & _
                     sWhere & "  "
        cmxDefaultsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a command object that is
        ' handed out again is not given a second @strKey.
        If cmxDefaultsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxDefaultsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
        End If
        Me.lV8strKey = StringUtil.PadRight(StringUtil.RTrim(strKey), 50, "%")
        cmxDefaultsSelect1.SetParameter(0, lV8strKey)
        cmxDefaultsSelect1.ErrorMask = cmxDefaultsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NotFoundAllowed
        xDefaultsSelect1 = cmxDefaultsSelect1.FetchData()

        ' COUNT(*) yields a single value; a DBNull result is treated as 0.
        If xDefaultsSelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = xDefaultsSelect1.GetInt32(0)
        End If

        xDefaultsSelect1.Close()
        Return (m_RecordCount)

    End Function

    ' Fill:
    ' - Cast datatable into child typed datatable.
    ' - If already this type then fill it.
    ' - If not empty the typed datatable then fill it using child Fill.
    '   Then merge result into incoming datatable.
    Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, _
                                                                               IvwDefaultsDataAdapter.Fill

        ' A typed set is filled directly. Any other DataSet is filled through a fresh typed set
        ' whose rows are then merged into it, and the count of added rows is returned.
        vwDefaultsSet = TryCast(dataSet, vwDefaultsDataSet)
        If (vwDefaultsSet IsNot Nothing) Then Return Fill(vwDefaultsSet)
        vwDefaultsSet = New vwDefaultsDataSet()
        Dim rowsAdded As Integer = Me.Fill(vwDefaultsSet)
        ' Merge copies the typed xDefaults table and its rows into the caller's set, creating the
        ' table there when it is missing.
        dataSet.Merge(vwDefaultsSet)
        Return rowsAdded
    End Function

    Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, _
                                  ByVal startRow As Integer, _
                                  ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage
        vwDefaultsSet = TryCast(dataSet, vwDefaultsDataSet)
        If (vwDefaultsSet IsNot Nothing) Then Return FillPage(vwDefaultsSet, startRow, maxRows)
        vwDefaultsSet = New vwDefaultsDataSet()
        FillPage(vwDefaultsSet, startRow, maxRows)
        dataSet.Merge(vwDefaultsSet)
        Return 0
    End Function

    Overridable Function Fill(ByVal dataSet As vwDefaultsDataSet) As Integer Implements IvwDefaultsDataAdapter.Fill

        ' Needs the shared parameter array to exist, which happens after a keyed fill, a count or
        ' a GetFillParameters call; otherwise ArgumentException is thrown.
        If fillDataParameters IsNot Nothing Then
            Return Me.Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException()
        End If

        Return 0
    End Function
    
    Overridable Function FillPage(ByVal dataSet As vwDefaultsDataSet, _
                                  ByVal startRow As Integer, _
                                  ByVal maxRows As Integer) As Integer Implements IvwDefaultsDataAdapter.FillPage

        ' Same rule as the parameterless Fill: the key comes from the shared parameter array, and
        ' without that array ArgumentException is thrown.
        If fillDataParameters IsNot Nothing Then
            Me.FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If

        Return 0
    End Function
    
    'Aggiungo ordinamento su chiavi
    Public Sub executePrivate(ByVal startRow As Integer, _
                              ByVal maxRows As Integer)

        Dim RowsCounter As Integer
        Dim RowsCount1 As Integer

        ' Both sides of the LIKE pattern get '%', so a key of "abc" matches any DefaultKey
        ' containing abc, such as "xabcx".
        Me.m_WhereString = " WHERE " & filterString & "  TM1.[DefaultKey] like '%' + @strKey + '%'"

        ' maxRows -1 reads everything; a non-negative maxRows limits the row count, using TOP
        ' alone when startRow is 0 and the nested page query otherwise.
        If maxRows >= 0 Then  ' RowCount is used ("TOP ..." or "RowCount = ...")
            If startRow = 0 Then
                ' With startRow 0 the first maxRows rows in Order come back; maxRows 0 gives TOP 0
                ' and no rows.
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[DefaultKey], TM1.[DefaultValue], TM1.[DefaultID] " & _
                             "FROM [xDefaults] TM1" & _
                 m_WhereString & "" & _
                 orderString & ""
            Else
                ' m_WhereString was just set to a non-empty WHERE clause, so this test gives " AND
                ' " and the NOT IN condition is joined to it.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' The count applies the key match and Filter, as the page query does.
                RowsCount1 = GetInternalRecordCount(Me.AV8strKey)                

                ' Example: with 25 matching rows, startRow 20 and maxRows 10, 25 is below 30 but
                ' at least 20, so 5 rows remain. With 15 rows the result is 0, and with 40 rows it
                ' is 10.
                Me.m_TopRowCount = IIf(RowsCount1 >= startRow + maxRows, maxRows, IIf(RowsCount1 >= startRow, RowsCount1 - startRow, 0))
                ' When the page starts past the last row, no page query is run. The Cleanup at the
                ' end of this method is then skipped, but the caller's Finally still runs it.
                If Me.m_TopRowCount = 0 Then Exit Sub

                ' The innermost SELECT takes the first startRow IDs. The middle SELECT takes the
                ' next maxRows IDs outside that set, and the outer SELECT reorders them. All three
                ' use the same order, so every level ranks rows in the same sequence; with Order
                ' empty that order is DefaultID. This relies on DefaultID identifying a row.
                Dim pageOrder As String = orderString
                If pageOrder = "" Then pageOrder = " ORDER BY TM1.[DefaultID]"
                Me.scmdbuf = "SELECT TM1.[DefaultKey], TM1.[DefaultValue], TM1.[DefaultID] " & _
                                "FROM [xDefaults] TM1" & _
                                " WHERE TM1.[DefaultID] IN (" & _
                                                " SELECT TOP " & maxRows.ToString & " TM1.[DefaultID] " & _
                                                " FROM [xDefaults] TM1" & _
                                                    m_WhereString & "" & _
                                                    sWhereSep & "TM1.[DefaultID] NOT IN (" & _
                                                            " SELECT TOP " & startRow.ToString & " TM1.[DefaultID] " & _
                                                            " FROM [xDefaults] TM1" & _
                                                                m_WhereString & "" & _
                                                                pageOrder & ")" & _
                                                    pageOrder & ")" & _
                                pageOrder & ""
            End If
        Else            ' RowCount not used : get all rows
            Me.scmdbuf = "SELECT TM1.[DefaultKey], TM1.[DefaultValue], TM1.[DefaultID] " & _
                         "FROM [xDefaults] TM1" & _
                         m_WhereString & "" & _
                         orderString & " "
        End If

        ' Builds the command for the chosen SQL text and adds @strKey only when the command has no
        ' parameters yet.
        cmxDefaultsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxDefaultsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxDefaultsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
        End If
        ' Binds AV8strKey, which the calling Fill or FillPage set from its key argument.
        Me.lV8strKey = StringUtil.PadRight(StringUtil.RTrim(AV8strKey), 50, "%")
        cmxDefaultsSelect2.SetParameter(0, lV8strKey)
        cmxDefaultsSelect2.ErrorMask = cmxDefaultsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NotFoundAllowed
        xDefaultsSelect2 = cmxDefaultsSelect2.FetchData()

        RowsCounter = 0
        ' A maxRows of -1 is never reached by the counter, so all rows are read. The first row is
        ' taken as FetchData left the reader; each later row comes from the Read at the end of the
        ' loop, whose result is stored back in HasMoreRows.
        While cmxDefaultsSelect2.HasMoreRows AndAlso RowsCounter <> maxRows

            Me.m_DefaultKey = dsDefault.Db.GetString(xDefaultsSelect2, 0, Me.m__DefaultKeyIsNull)

            Me.m_DefaultValue = dsDefault.Db.GetString(xDefaultsSelect2, 1, Me.m__DefaultValueIsNull)

            Me.m_DefaultID = dsDefault.Db.GetInt64(xDefaultsSelect2, 2, Me.m__DefaultIDIsNull)

            Me.rowxDefaults = vwDefaultsSet.xDefaults.NewxDefaultsRow

            ' IIf evaluates both branches, but the null flags set by the Db getters decide which
            ' value is stored.
            Me.rowxDefaults("DefaultKey") = IIf(m__DefaultKeyIsNull, DBNull.Value, Me.m_DefaultKey)
            Me.rowxDefaults("DefaultValue") = IIf(m__DefaultValueIsNull, DBNull.Value, Me.m_DefaultValue)
            Me.rowxDefaults("DefaultID") = IIf(m__DefaultIDIsNull, DBNull.Value, Me.m_DefaultID)

            AddRowXdefaults()
            RowsCounter = RowsCounter + 1

            cmxDefaultsSelect2.HasMoreRows = xDefaultsSelect2.Read()
        End While

        xDefaultsSelect2.Close()

        ' The data store is disposed here and again by the caller's Finally.
        Cleanup()

    End Sub

    ''' <summary>
    ''' Disposes the data store that the adapter created once in its constructor.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXdefaults()

        ' AcceptChanges marks the new row Unchanged, so after a fill the table reports no pending
        ' changes.
        vwDefaultsSet.xDefaults.AddxDefaultsRow(rowxDefaults)
        rowxDefaults.AcceptChanges()

    End Sub

    ' Properties to set filter condition and program order.
    Public Property Filter() As String Implements IvwDefaultsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' The converted filter text is what the queries use; the getter returns the raw
            ' condition as it was set.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ' Property to set program order.
    Private Sub Init_order_Xdefaults()
        Me.Order = New ArrayList()        
    End Sub

    ''' <summary>
    ''' Maps an Attribute value to its qualified column text, the same text OrderAttribute stores.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    ''' <summary>
    ''' Resets every per-call field so values from an earlier fill cannot leak into the next query's
    ''' text or parameters.
    ''' </summary>
    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        
        AV8strKey = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strKey = ""
        m_RecordCount = 0

        sWhereSep = ""
        m_TopRowCount = 0
        
        m__DefaultKeyIsNull = False
        m_DefaultKey = ""
        m__DefaultValueIsNull = False
        m_DefaultValue = ""

        m__DefaultIDIsNull = False

        m_DefaultID = 0

        ' The thread-slot transaction is used when none was set or the one held has ended.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
        

    End Sub


End Class

''' <summary>
''' Opens a forward-only reader over the same keyed, filtered and ordered query as the adapter's
''' full fill. Each Open discards what the previous Open held, and Dispose or Close releases the
''' reader, the connection and the data store.
''' </summary>
Public Class vwDefaultsDataReader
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
    Private lV8strKey As String    
    Dim dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmxDefaultsSelect3 As ReadWriteCommand
    Private xDefaultsSelect3 As IDataReader
    
        
    Public Enum Attribute
        [DefaultKey]
        [DefaultValue]
        [DefaultID]
    End Enum
    Private Shared attributeNames As String() = New String() { _
       "TM1.[DefaultKey]", _
       "TM1.[DefaultValue]", _
       "TM1.[DefaultID]" _
    }
       
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, _
                       ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    Public Sub New()
        
        Init_order_Xdefaults()       
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' On the very first Open, m_Disposed is False and every handle is Nothing, so the Dispose call
    ''' here only runs the guarded Cleanup.
    ''' </summary>
    Private Sub init_reader()
        ' Releases what an earlier Open on this instance still holds.
        If Not m_Disposed Then Dispose()
        xDefaultsSelect3 = Nothing
        connDefault = Nothing
        Initialize() 

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' A new data store is made for each Open, because Dispose released the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    ' Property used to give the transaction to be in before fetching the data.
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
        End Set
    End Property


    ''' <summary>
    ''' The caller must finish with the returned reader and then call Close or Dispose on this
    ''' object, which closes the reader and its connection.
    ''' </summary>
    Function Open(ByVal strKey As String) As IDataReader

        init_reader() 

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The same substring match as the adapter: the key is bound with '%' on both sides, and
        ' the Filter text precedes it.
        Me.m_WhereString = " WHERE " & filterString & "  TM1.[DefaultKey] like '%' + @strKey + '%'"

        Me.scmdbuf = "SELECT TM1.[DefaultKey], TM1.[DefaultValue], TM1.[DefaultID] FROM [xDefaults] TM1" & _
                     Me.m_WhereString & " " & Me.orderString & "  "
        cmxDefaultsSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmxDefaultsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxDefaultsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strKey", DbType.AnsiString, 50))
        End If
        Me.lV8strKey = StringUtil.PadRight(StringUtil.RTrim(strKey), 50, "%")
        cmxDefaultsSelect3.SetParameter(0, lV8strKey)
        cmxDefaultsSelect3.ErrorMask = cmxDefaultsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NotFoundAllowed
        ' With no transaction, the behavior comes from Configuration.ReaderCommandBehavior; inside
        ' a transaction CommandBehavior.Default is used.
        Me.xDefaultsSelect3 = cmxDefaultsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, _
                                                                   Configuration.ReaderCommandBehavior, _
                                                                   CommandBehavior.Default))

        Return xDefaultsSelect3
    End Function
       
    ''' <summary>
    ''' m_Disposed makes repeat calls do nothing until the next Open resets it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed Then Exit Sub
        m_Disposed = True

        ' The nested Finally blocks close the reader, then the connection, then dispose the data
        ' store, and each step runs even if an earlier one throws.
        Try
            If xDefaultsSelect3 IsNot Nothing Then xDefaultsSelect3.Close()
        Finally
            Try
                If connDefault IsNot Nothing Then connDefault.Close()
            Finally
                Cleanup()
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Close and Dispose do the same thing.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    ' Property to set program order.
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ' Shared function used to build the ORDER BY clause
    ' of the SELECT statements.
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                          ByVal AscendingOrder As Boolean) As String

        Dim ar_Temp As OrderAttribute
        Dim OrderString As String = ""
        Dim SelectOrderBy As String = ""
        
        If ListOrder.Count > 0 Then SelectOrderBy = " ORDER BY "
        Dim enum_Temp As IEnumerator = ListOrder.GetEnumerator()
        While enum_Temp.MoveNext()
            
            ar_Temp = CType(enum_Temp.Current, OrderAttribute)
            
            If ar_Temp.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & SelectOrderBy & " " & ar_Temp.OrderAttributeString
            Else
                OrderString = OrderString & SelectOrderBy & " " & ar_Temp.OrderAttributeString & " DESC"
            End If
            
            SelectOrderBy = ", "
        End While
        
        Return OrderString
        
    End Function

    ' Properties to set filter condition and program order.
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ' Property to set program order.
    Private Sub Init_order_Xdefaults()
        Me.Order = New ArrayList()        
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    Protected Sub Cleanup()
        ' The guard allows Dispose before any Open, when no data store exists yet.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the query text and bound key left by any earlier Open, then applies the thread-slot
    ''' transaction fallback.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False        

        scmdbuf = ""
        m_WhereString = ""
        lV8strKey = ""

        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If        

    End Sub

End Class
