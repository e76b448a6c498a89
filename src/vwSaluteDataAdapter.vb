' Reads rows from the xSalutation table whose SalutationName contains a search text.
' vwSaluteDataAdapter loads them into a typed vwSaluteDataSet, and vwSaluteDataReader returns them
' as an open IDataReader. Both classes build their SQL from the same three pieces: an optional
' Filter fragment, a LIKE condition bound to a 50-character AnsiString parameter, and an ORDER BY
' clause that GetOrderString makes from the Order list, which defaults to SalutationName
' ascending. Each adapter fill calls Initialize, stores the search text, gets a connection for the
' current or thread-slot transaction, runs executePrivate and then Cleanup. The reader's Open
' returns a live reader, so the caller must Dispose or Close the vwSaluteDataReader to release it
' and its connection.
Option Strict Off

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Resources
Imports System.Math
Imports Deklarit.Translation
Imports Deklarit.Utils
Imports Deklarit.Security
Imports Deklarit.Data

''' <summary>
''' Implements IDataAdapter in read-only form: Update throws, and the schema and mapping members
''' return fixed values. The target set, search text and command buffers are kept in fields, so
''' concurrent calls on one instance would share that state.
''' </summary>
Public Class vwSaluteDataAdapter
    Implements System.Data.IDataAdapter, IvwSaluteDataAdapter


#Region "Properties and Fields"

    ''' <summary>
    ''' Target set for the running fill. Every Fill and FillPage assigns it before executePrivate
    ''' adds rows to its xSalutation table.
    ''' </summary>
    Private vwSaluteSet As vwSaluteDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection. When it is Nothing or has ended, Initialize replaces it
    ''' with the transaction in the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction

    ' filtri
    Private filterCondition As String
    ''' <summary>
    ''' Starts as Nothing, which the &amp; operator in the WHERE builders treats as an empty string,
    ''' so no filter applies until Filter is set.
    ''' </summary>
    Private filterString As String 'filtri predefiniti della view
    Private filterStringCond As String 'filtri predefiniti della view (inserito nella clausola where (insieme ad AND)
    Private orderString As String
    Private reverseOrderString As String

    ' Ordinamento
    Private orderArray As ArrayList
    ''' <summary>
    ''' Cached parameter array with one element. Element 0 holds the last search text, and the
    ''' overloads that take no search text reuse it.
    ''' </summary>
    Private fillDataParameters() As DbParameter


    Dim rowxSalutation As vwSaluteDataSet.xSalutationRow
    ''' <summary>
    ''' Result of the last COUNT query; Initialize resets it to 0.
    ''' </summary>
    Private m_RecordCount As Int32


    Dim m_SalutationID As Int64
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    ''' <summary>
    ''' Set by Db.GetInt64 and Db.GetString for the current row; executePrivate turns a set flag
    ''' into DBNull in the new row.
    ''' </summary>
    Dim m__SalutationIDIsNull As Boolean

    Dim m__SalutationNameIsNull As Boolean

    ''' <summary>
    ''' Search text of the running fill; executePrivate reads it when binding the LIKE parameter.
    ''' </summary>
    Dim AV8strSalu as String

    ''' <summary>
    ''' Bound LIKE value: the search text with trailing spaces removed, then padded with '%' to 50
    ''' characters.
    ''' </summary>
    Dim lV8strSalu as String
    Dim m_SalutationName As String


      ''' <summary>
      ''' Each member's numeric value indexes attributeNames, so the members and the array entries
      ''' must stay in the same order.
      ''' </summary>
      Public Enum Attribute
        SalutationID
        SalutationName
        
      End Enum

        ''' <summary>
        ''' SQL column text for each Attribute, qualified with the TM1 alias that every FROM clause
        ''' here uses.
        ''' </summary>
        Private Shared attributeNames() As String = {"TM1.[SalutationID]", "TM1.[SalutationName]"}
''' <summary>
''' One ORDER BY entry. The constructor looks up the column text once, so changing
''' OrderAttributeName later does not change OrderAttributeString.
''' </summary>
Public class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String
    Public Sub New (ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = orderAttributeAscending
        OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
    Public Sub New (ByVal orderAttributeName As Attribute)
        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = True
        OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
End Class


    'Datastore
    Dim dsDefault As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    'Database connections
    Dim connDefault As ReadWriteConnection
    ' Commands for database connection connDefault
    Dim cmxSalutationSelect1 As ReadWriteCommand
    Dim xSalutationSelect1 As IDataReader


    Dim cmxSalutationSelect2 As ReadWriteCommand
    Dim xSalutationSelect2 As IDataReader


#End Region

    ''' <summary>
    ''' Sets the default order, SalutationName ascending, and precomputes both order strings.
    ''' </summary>
    Public Sub New()
        Init_order_Xsalutation()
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
    ''' Joins the Order entries into an ORDER BY clause. An entry gets DESC when its ascending flag
    ''' differs from AscendingOrder, so passing False reverses every direction. For the default
    ''' list, True gives " ORDER BY  TM1.[SalutationName]" and False gives the same text ending in "
    ''' DESC". For SalutationID descending followed by SalutationName ascending, True gives " ORDER
    ''' BY  TM1.[SalutationID] DESC,  TM1.[SalutationName]". An empty list gives an empty string,
    ''' and a Nothing list raises an exception at Count.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim CurrentOrderAttribute As OrderAttribute
        Dim OrderString As String = ""
        Dim SepString As String = ""
        If ListOrder.Count > 0 Then
            SepString = " ORDER BY "
        End If
        For Each CurrentOrderAttribute In ListOrder
            If CurrentOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString + SepString + " " + CurrentOrderAttribute.OrderAttributeString
            Else
                OrderString = OrderString + SepString + " " + CurrentOrderAttribute.OrderAttributeString + " DESC"
            End If
            ' Only the first entry gets the " ORDER BY " prefix; each later entry is preceded by a
            ' comma.
            SepString = ", "
        Next CurrentOrderAttribute
        Return OrderString
    End Function

    ''' <summary>
    ''' The getter always returns Passthrough, and the setter discards the value;
    ''' MissingSchemaAction below works the same way with Ignore.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Each read creates a new empty collection, so mappings added to it are not kept and Fill
    ''' never consults them.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection As System.Data.ITableMappingCollection
            tableMappingCollection = New DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property


    ''' <summary>
    ''' Adds no schema and ignores schemaType; it returns the tables already present in dataSet.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' The adapter only reads, so any Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Created on first use through the SqlClient provider factory and then cached. Its Value stays
    ''' Nothing until SetFillParameters runs.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As DbParameter
            parameter = factory.CreateParameter
            parameter.ParameterName = "strSalute"
            parameter.DbType = DbType.AnsiString

            fillDataParameters = New DbParameter() {parameter} 
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The parameter array is created on the first call, and every call stores the latest
    ''' value.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strSalute As String)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strSalute
    End Sub

    ''' <summary>
    ''' Initialize must run before AV8strSalu is assigned, because Initialize clears it. The return
    ''' value is the change in xSalutation's row count. For example, a table holding 3 rows before
    ''' the fill and 8 after returns 5.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwSaluteDataSet, ByVal strSalute As String) As Integer Implements IvwSaluteDataAdapter.Fill
        Initialize()
        vwSaluteSet = dataSet
        SetFillParameters(strSalute)
        AV8strSalu = strSalute

        ' The order strings are rebuilt on every fill, so changes to the Order list after
        ' construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Dim rowsBefore As Integer = dataSet.xSalutation.Rows.Count
        Try
            ' The Finally block disposes the DataStore even when the connection or the query
            ' throws.
            connDefault =  dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' A startRow of 0 with maxRows of -1 selects every matching row, with no TOP and no
            ' paging.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.xSalutation.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Loads rows startRow+1 through startRow+maxRows, where startRow is zero-based, in Order
    ''' sequence. It returns 0 however many rows were added.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwSaluteDataSet, ByVal strSalute As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaluteDataAdapter.FillPage
        Initialize()
        vwSaluteSet = dataSet
        SetFillParameters(strSalute)
        AV8strSalu = strSalute

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            connDefault =  dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Initialize resets state and picks up the ambient transaction before counting, and Cleanup
    ''' runs even if the count fails. The search text is also stored as the fill parameter, so a
    ''' later Fill(dataSet) reuses it.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strSalute As String) As Integer Implements IvwSaluteDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strSalute)
            Return GetInternalRecordCount(strSalute)
        Finally
            Cleanup()
        End Try
    End Function


    ''' <summary>
    ''' The count uses the Filter and the name condition, as the fill does.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strSalute As String) As Integer
        connDefault =  dsDefault.GetReadWriteConnection(daCurrentTransaction)

            Dim Sqlwhere As String
            ' The Filter fragment sits directly between WHERE and the name condition, so it must
            ' be empty or end with a connective such as AND for the SQL to parse.
            Sqlwhere = " WHERE " & filterString & "  TM1.[SalutationName] like '%' + @strSalute + '%'"

        ' There is no ORDER BY here, because ordering does not change a count.
        scmdbuf = "SELECT COUNT(*) FROM [xSalutation] TM1" + sqlwhere + "  "


            cmxSalutationSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, in case GetCommand returns a
        ' command that already carries one.
        If cmxSalutationSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxSalutationSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSalute", DbType.AnsiString,50))
        End If

        ' Example: "Sig " becomes "Sig" followed by 47 '%'. Trailing '%' characters match any
        ' text, so the padding does not narrow the contains match. An empty search text gives 50
        ' '%', which matches every non-null name.
        lV8strSalu = StringUtil.PadRight(StringUtil.RTrim(strSalute), 50, "%")
        cmxSalutationSelect1.SetParameter(0, lV8strSalu)

        cmxSalutationSelect1.ErrorMask = cmxSalutationSelect1.ErrorMask Or ErrorMask.NotFound
            xSalutationSelect1 = cmxSalutationSelect1.FetchData()
            If (xSalutationSelect1.IsDBNull(0)) Then
                m_RecordCount = 0
            Else
                m_RecordCount = xSalutationSelect1.GetInt32(0)
            End If
            xSalutationSelect1.Close()
        
        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A vwSaluteDataSet is filled directly. A DataSet of another type is filled through a new
    ''' vwSaluteDataSet merged into it.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwSaluteDataAdapter.Fill
        ' Because the variable is typed, the inner Fill call resolves to the vwSaluteDataSet
        ' overload instead of recursing into this one.
        vwSaluteSet = TryCast(dataSet, vwSaluteDataSet)
        If Not vwSaluteSet Is Nothing Then
            Return Fill(vwSaluteSet)
        Else
            vwSaluteSet = New vwSaluteDataSet
            Dim rowsLoaded As Integer = Fill(vwSaluteSet)
            ' Merge copies the loaded rows into the caller's set. The return value is the count
            ' loaded into the temporary set, not the number of rows that changed in dataSet.
            dataSet.Merge(vwSaluteSet)
            Return rowsLoaded
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaluteDataAdapter.FillPage
        vwSaluteSet = TryCast(dataSet, vwSaluteDataSet)
        If Not vwSaluteSet Is Nothing Then
            Return FillPage(vwSaluteSet, startRow, maxRows)
        Else
            vwSaluteSet = New vwSaluteDataSet
            FillPage(vwSaluteSet, startRow, maxRows)
            dataSet.Merge(vwSaluteSet)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Reuses the search text stored by an earlier fill, count or SetFillParameters, and throws
    ''' ArgumentException when no parameter array exists. If only GetFillParameters created the
    ''' array, Value is Nothing and the ToString call raises NullReferenceException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwSaluteDataSet) As Integer Implements IvwSaluteDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwSaluteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSaluteDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds the SELECT for the requested window, binds the search parameter and copies each
    ''' fetched row into vwSaluteSet. The caller must set connDefault, vwSaluteSet, AV8strSalu and
    ''' orderString first. A negative maxRows means no limit.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = " WHERE " & filterString & _
"  TM1.[SalutationName] like '%' + @strSalute + '%'"
    Dim i As Integer
if maxRows >= 0 then
' The first page uses TOP. For example, startRow 0 with maxRows 10 gives SELECT TOP 10 ... ORDER
' BY TM1.[SalutationName].
If startRow = 0 then
scmdbuf = "SELECT TOP " & maxRows.ToString & _
"  TM1.[SalutationID], TM1.[SalutationName]  FROM [xSalutation] TM1" & m_WhereString & _
"" & orderString & ""
else
if String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 then
sWhereSep = " WHERE "
else
sWhereSep = " AND "
end if
' Later pages number the rows with ROW_NUMBER over orderString and keep one window. For example,
' startRow 20 with maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30. The OVER clause needs
' orderString to contain an ORDER BY, so Order must not be empty on this path.
scmdbuf = " SELECT * FROM ( SELECT " & _
" TM1.[SalutationID], TM1.[SalutationName], ROW_NUMBER() OVER " & _
" ( " & orderString & " ) AS DK_PAGENUM " & "  FROM [xSalutation] TM1 " & m_WhereString & _
" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
end if
else
' Unlimited case: every matching row, in Order sequence.
scmdbuf = "SELECT TM1.[SalutationID], TM1.[SalutationName]" & _
" FROM [xSalutation] TM1" & _
m_WhereString & _
"" & orderString & " "


end if

        cmxSalutationSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxSalutationSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxSalutationSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSalute", DbType.AnsiString,50))
        End If

        ' The value comes from AV8strSalu rather than from a method argument, so the caller must
        ' assign that field after Initialize.
        lV8strSalu = StringUtil.PadRight(StringUtil.RTrim(AV8strSalu), 50, "%")
        cmxSalutationSelect2.SetParameter(0, lV8strSalu)

        cmxSalutationSelect2.ErrorMask = cmxSalutationSelect2.ErrorMask Or ErrorMask.NotFound



        xSalutationSelect2 = cmxSalutationSelect2.FetchData()

        i = 0
        ' The loop reads columns before the first Read call, so it depends on FetchData leaving
        ' the reader on the first row with HasMoreRows set. The i = maxRows test stops the loop
        ' after maxRows rows. With maxRows -1 the test is never true, because i starts at 0 and
        ' only grows.
        Do While cmxSalutationSelect2.HasMoreRows AndAlso Not (i = maxRows)
            m_SalutationID = dsDefault.Db.GetInt64(xSalutationSelect2, 0, m__SalutationIDIsNull)
            m_SalutationName = dsDefault.Db.GetString(xSalutationSelect2, 1, m__SalutationNameIsNull)
                    rowxSalutation = vwSaluteSet.xSalutation.NewxSalutationRow()
                    ' A null column is stored as DBNull, not as the 0 or empty string left in the
                    ' field.
                    rowxSalutation("SalutationID") = IIf(m__SalutationIDIsNull, DBNull.Value, m_SalutationID)
                    rowxSalutation("SalutationName") = IIf(m__SalutationNameIsNull, DBNull.Value, m_SalutationName)

                    AddRowXsalutation()
            i = i + 1
             cmxSalutationSelect2.HasMoreRows  = xSalutationSelect2.Read()
             Loop
        
        xSalutationSelect2.Close()
        ' The callers' Finally blocks also call Cleanup, which covers the case where an exception
        ' skips this line.
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the DataStore created with this adapter. Every public fill and count ends here.
    ''' </summary>
    Protected Sub Cleanup()
           dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' AcceptChanges marks the row Unchanged, so loaded rows do not show up as pending additions in
    ''' GetChanges.
    ''' </summary>
    Private Sub AddRowXsalutation()
    vwSaluteSet.xSalutation.AddxSalutationRow(rowxSalutation)
    rowxSalutation.AcceptChanges

    End Sub


    'Metodo che imposta la stringa del reader che rappresenta "filtro della view"
    Public Property Filter() As String Implements IvwSaluteDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


    Private Sub Init_order_Xsalutation()
        Order = New ArrayList
        Order.Add(New vwSaluteDataAdapter.OrderAttribute(vwSaluteDataAdapter.Attribute.SalutationName, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As vwSaluteDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets every per-call field so values from a previous fill or count cannot leak into this
    ''' one. The resource managers are recreated on each call.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
                AV8strSalu = ""
        scmdbuf = ""
        m_WhereString = ""


        lV8strSalu = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__SalutationIDIsNull = False
        m_SalutationID = 0
        m__SalutationNameIsNull = False
        m_SalutationName = ""
        ' A committed or rolled-back transaction reports Connection as Nothing, which is how an
        ' ended transaction is detected and replaced here.
        If ((Transaction Is Nothing OrElse Transaction.Connection Is Nothing)) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)

        End If

    End Sub


End Class



''' <summary>
''' Runs the same salutation search as the adapter but returns the open IDataReader instead of
''' filling a DataSet. Each Open tears down the previous reader, connection and DataStore before
''' building new ones. Dispose or Close releases them, and the instance can be reopened afterwards.
''' </summary>
Public Class vwSaluteDataReader
    Implements IDisposable

    Public Sub New()
        Init_order_Xsalutation()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Disposes anything left by a previous Open, resets the fields and creates a new DataStore,
    ''' because Cleanup disposed the old one. On a fresh instance every field is Nothing, so Dispose
    ''' only sets m_Disposed. It is cleared again here so that the next Dispose does its work.
    ''' </summary>
    Private Sub init_reader()
        Dispose()
        xSalutationSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault =  New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

#Region "Fields, Properties and Constructors"

    Private daCurrentTransaction As IDbTransaction

    ' filtri
    Private filterCondition As String
    Private filterString As String  'filtri predefiniti della view
    Private filterStringCond As String  'filtri predefiniti della view (inserito nella clausola where (insieme ad AND)
    Private orderString As String
    Private reverseOrderString As String

    ' Ordinamento
    Private orderArray As ArrayList


        Dim scmdbuf As String
        Dim m_WhereString As String
        ''' <summary>
        ''' Guards Dispose against running twice; init_reader clears it for each Open.
        ''' </summary>
        Dim m_Disposed As Boolean
        Dim m_Closed As Boolean
        Dim lV8strSalu as String

      Public Enum Attribute
        SalutationID
        SalutationName
        
      End Enum

        Private Shared attributeNames() As String = {"TM1.[SalutationID]", "TM1.[SalutationName]"}
Public class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String
    Public Sub New (ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = orderAttributeAscending
        OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
    Public Sub New (ByVal orderAttributeName As Attribute)
        Me.OrderAttributeName = orderAttributeName
        Me.OrderAttributeAscending = True
        OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
End Class

    'Datastore
    Dim dsDefault As DataStore
    'Database connections
    Dim connDefault As ReadWriteConnection

    ' Commands for database connection connDefault
        Dim cmxSalutationSelect3 As ReadWriteCommand
        ''' <summary>
        ''' The live reader returned to the caller by Open. Dispose closes it, so it cannot be used
        ''' after that.
        ''' </summary>
        Dim xSalutationSelect3 As IDataReader

#End Region

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    'Ritorna il datareader impostato con la SELECT dei dati della tabella (filtrati) 
    Public Function Open(ByVal strSalute As String) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        m_WhereString = " WHERE " & filterString & _
"  TM1.[SalutationName] like '%' + @strSalute + '%'"
        scmdbuf = "SELECT TM1.[SalutationID], TM1.[SalutationName] FROM [xSalutation] TM1" & _
m_WhereString & _
" " & orderString & _
"  "


            cmxSalutationSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmxSalutationSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxSalutationSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSalute", DbType.AnsiString,50))
        End If

        lV8strSalu = StringUtil.PadRight(StringUtil.RTrim(strSalute), 50, "%")
        cmxSalutationSelect3.SetParameter(0, lV8strSalu)

        cmxSalutationSelect3.ErrorMask = cmxSalutationSelect3.ErrorMask Or ErrorMask.NotFound


            ' Without a transaction the behavior comes from Configuration.ReaderCommandBehavior.
            ' With one, Default is used, which leaves the connection open when the reader closes,
            ' so the transaction's connection stays usable.
            xSalutationSelect3 = cmxSalutationSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, CType(Configuration.ReaderCommandBehavior, CommandBehavior), CommandBehavior.Default))

        Return xSalutationSelect3
    End Function

    ''' <summary>
    ''' Closes the reader, then the connection, then disposes the DataStore. The nested Finally
    ''' blocks run the later steps even if an earlier Close throws. m_Disposed is set first, so a
    ''' second call does nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_Disposed) Then
            m_Disposed = True
            Try

                If xSalutationSelect3 IsNot Nothing Then xSalutationSelect3.Close()

            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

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
    ''' Builds the clause the same way as vwSaluteDataAdapter.GetOrderString, but the loop casts
    ''' each entry to vwSaluteDataReader.OrderAttribute. An adapter OrderAttribute placed in this
    ''' list raises an InvalidCastException.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim CurrentOrderAttribute As OrderAttribute
        Dim OrderString As String = ""
        Dim SepString As String = ""
        If ListOrder.Count > 0 Then
            SepString = " ORDER BY "
        End If
        For Each CurrentOrderAttribute In ListOrder
            If CurrentOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString + SepString + " " + CurrentOrderAttribute.OrderAttributeString
            Else
                OrderString = OrderString + SepString + " " + CurrentOrderAttribute.OrderAttributeString + " DESC"
            End If
            SepString = ", "
        Next CurrentOrderAttribute
        Return OrderString
    End Function

    'Metodo che imposta la stringa del reader che rappresenta "filtro della view" 
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            ' Must be set before Open, which reads filterString when it builds the query.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Xsalutation()
        Order = New ArrayList
        Order.Add(New vwSaluteDataReader.OrderAttribute(vwSaluteDataReader.Attribute.SalutationName, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As vwSaluteDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
           ' dsDefault is Nothing until the first Open creates it.
           If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strSalu = ""
        ' A transaction found in the thread's named data slot is used only when none was set
        ' explicitly or the one held has ended.
        If ((Transaction Is Nothing OrElse Transaction.Connection Is Nothing)) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)

        End If

    End Sub

End Class
