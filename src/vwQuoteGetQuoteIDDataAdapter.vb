Option Strict Off
Option Explicit On

Imports System
Imports System.Reflection
Imports System.Diagnostics
Imports System.Globalization
Imports System.Resources
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Threading
Imports System.Configuration

Imports Deklarit.Data
Imports Deklarit.Utils


Public Class vwQuoteGetQuoteIDDataAdapter
    Implements System.Data.IDataAdapter, IvwQuoteGetQuoteIDDataAdapter


#Region " Private declaration "

    ' The typed DataSet to fill.
    Private vwQuoteGetQuoteIDSet As vwQuoteGetQuoteIDDataSet
    ' The current transaction object.
    Private daCurrentTransaction As IDbTransaction

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ' Dataset Generic parameters
    Private fillDataParameters As DbParameter()

    ' The current row.
    Private rowqQuote As vwQuoteGetQuoteIDDataSet.qQuoteRow

    Private scmdbuf As String
    Private m_WhereString As String
    Private m_RecordCount As Integer
    Private sWhereSep As String
    Private m_TopRowCount As Integer

    Private AV8dtFrom As Date
    Private AV9dtTo As Date

    Private m_QuoteID As Int64
    Private m_QuoteDateTime As Date

    Private m__QuoteIDIsNull As Boolean
    Private m__QuoteDateTimeIsNull As Boolean


    ' DataStore for the data connection
    Private dsDefault As DataStore
    ' Resource manager which loads the language specific ressource files
    Private resourceManager As System.Resources.ResourceManager
    ' Resource manager for the database table schema
    Private resourceManagerTables As System.Resources.ResourceManager
    ' Database connection
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ' DL statement
    Private cmqQuoteSelect1 As Deklarit.Data.ReadWriteCommand
    ' Data reader
    Private qQuoteSelect1 As IDataReader
    ' DL statement
    Private cmqQuoteSelect2 As Deklarit.Data.ReadWriteCommand
    ' Data reader
    Private qQuoteSelect2 As IDataReader

#End Region


#Region " Constructor "

    ''' <summary>
    ''' The DataStore is created once per instance here, whereas the reader creates one on every
    ''' Open.
    ''' </summary>
    Public Sub New()
        ' Instantiate a new DataStore
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Qquote()
        orderString = GetOrderString(Order, true)
        reverseOrderString = GetOrderString(Order, false)
    End Sub

#End Region


#Region " Read fields "

    ''' <Summary>
    ''' The current transaction.
    ''' </Summary>
    Public Property Transaction As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set
            daCurrentTransaction = Value
        End Set
    End Property

#End Region


#Region " Read order "

    ''' <Summary>
    ''' Gets or Sets the order of a key/descendingOrder pair.
    ''' </Summary>
    Public Property Order As ArrayList
        Get
            Order = orderArray
        End Get
        Set
            orderArray = Value
        End Set
    End Property

    ''' <Summary>
    ''' Utility function to build the order string.
    ''' </Summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
        Dim Att As OrderAttribute

        Dim sOrder As String = ""
        Dim sSeparator As String = ""
        If ListOrder.Count > 0 Then
            sSeparator = " ORDER BY "
        End If

        ' Every item must be an OrderAttribute of this class; any other type, including the
        ' reader's OrderAttribute, fails the cast. An empty list gives an empty string, and a
        ' Nothing list throws at Count.
        For Each Att In ListOrder
            If Att.OrderAttributeAscending = AscendingOrder Then
                sOrder += sSeparator + " " + Att.OrderAttributeString
            Else
                sOrder += sSeparator + " " + Att.OrderAttributeString + " DESC"
            End If
            sSeparator = ", "
        Next

        Return sOrder
    End Function

#End Region


#Region "IDataAdapter Interface"

    ''' <Summary>
    ''' Gets or sets a value that specifies whether columns (for which no mapping
    ''' exists) pass through with their original names.
    ''' </Summary>
    Public Property MissingMappingAction As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Returns the default value
            Return MissingMappingAction.Passthrough
        End Get
        Set
            ' Ignores the Set operation
        End Set
    End Property

    ''' <Summary>
    ''' Gets or sets a value that specifies whether tables and columns (other than
    ''' those contained in the requested DataSet) are ignored, or cause an error to be generated.
    ''' </Summary>
    Public Property MissingSchemaAction As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            ' Returns the default value
            Return MissingSchemaAction.Ignore
        End Get
        Set
            ' Ignores the Set operation
        End Set
    End Property

    ''' <Summary>
    ''' Not implemented: Gets a collection that provides the master mapping between
    ''' a returned DataTable and a DataSet.
    ''' </Summary>
    Public ReadOnly Property TableMappings As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each call, so mappings added to it are lost.
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    ' Fill a DataTable from the passed command
    Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema

        Dim tables As DataTable()

        ' Create an array that Includes the current tables
        ReDim tables(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <Summary>
    ''' <para>Calls the respective INSERT, UPDATE or DELETE statements for each row
    ''' in the DataSet, according to the value of the RowState method.</para>
    ''' </Summary>
    Public Overridable Function Update(dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' This adapter only reads, so Update always throws.
        Throw (New InvalidOperationException)
    End Function

    ''' <Summary>
    ''' Creates the parameters used for the FILL SQL command.
    ''' </Summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then
            Dim provider As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim dtFrom As System.Data.Common.DbParameter = provider.CreateParameter
            dtFrom.ParameterName = "dtFrom"
            dtFrom.DbType = System.Data.DbType.DateTime
            Dim dtTo As System.Data.Common.DbParameter = provider.CreateParameter
            dtTo.ParameterName = "dtTo"
            dtTo.DbType = System.Data.DbType.DateTime

            ' These parameters are never attached to a command. They only hold dates for the
            ' overloads that take none, and the commands bind their own @dtFrom and @dtTo.
            fillDataParameters = New System.Data.Common.DbParameter() {dtFrom, dtTo}
        End If

        Return fillDataParameters
    End Function

    ''' <Summary>
    ''' Set the default parameters values to use in the FILL statement.
    ''' </Summary>
    Private Sub SetFillParameters(dtFrom As Date, dtTo As Date)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = dtFrom
        fillDataParameters(1).Value = dtTo
    End Sub

#End Region


#Region "Typed Read methods"

    ''' <Summary>
    ''' Populates a table from the database, using Command values as parameters.
    ''' </Summary>
    Public Overridable Function Fill(dataSet As vwQuoteGetQuoteIDDataSet, dtFrom As Date, dtTo As Date) As Integer Implements IvwQuoteGetQuoteIDDataAdapter.Fill
        Initialize()

        vwQuoteGetQuoteIDSet = dataSet
        SetFillParameters(dtFrom, dtTo)

        ' The queries bind the values returned by DateTimeUtil.ResetMilliseconds, not dtFrom and
        ' dtTo as passed.
        AV8dtFrom = DateTimeUtil.ResetMilliseconds(dtFrom)
        AV9dtTo = DateTimeUtil.ResetMilliseconds(dtTo)

        ' Initialize Order by string
        orderString = GetOrderString(Order, true)
        reverseOrderString = GetOrderString(Order, false)
        ' Cleanup runs even when the query throws. executePrivate also calls it on its normal
        ' path.
        Dim rowsBefore As Integer = dataSet.qQuote.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return dataSet.qQuote.Rows.Count - rowsBefore
    End Function

    ''' <Summary>
    ''' Populates a table from the database, using Command values as parameters.
    ''' </Summary>
    Public Overridable Function FillPage(dataSet As vwQuoteGetQuoteIDDataSet, dtFrom As Date, dtTo As Date, startRow As Integer, maxRows As Integer) As Integer Implements IvwQuoteGetQuoteIDDataAdapter.FillPage
        Initialize()

        vwQuoteGetQuoteIDSet = dataSet
        SetFillParameters(dtFrom, dtTo)

        AV8dtFrom = DateTimeUtil.ResetMilliseconds(dtFrom)
        AV9dtTo = DateTimeUtil.ResetMilliseconds(dtTo)

        ' Initialize Order by string
        orderString = GetOrderString(Order, true)
        reverseOrderString = GetOrderString(Order, false)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ' Get record count without rowset to fill. Using the default parameters.  This is
    ' useful for getting the total record count so you can set paging variables accordingly.
    Public Overridable Function GetRecordCount(dtFrom As Date, dtTo As Date) As Integer Implements IvwQuoteGetQuoteIDDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(dtFrom, dtTo)

            Return GetInternalRecordCount(dtFrom, dtTo)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <Summary>
    ''' Get record count without rowset to fill (Internal)
    ''' </Summary>
    Private Function GetInternalRecordCount(dtFrom As Date, dtTo As Date) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim sWhere As String
        sWhere = " WHERE " & filterString & "  TM1.[QuoteDateTime] >= @dtFrom and TM1.[QuoteDateTime] <= @dtTo"

        scmdbuf = "SELECT COUNT(*) FROM [qQuote] TM1" & sWhere & "  "

        ' Create command if doesn't exist already
        cmqQuoteSelect1 = connDefault.GetCommand(scmdbuf, false)
        If cmqQuoteSelect1.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtFrom", System.Data.DbType.DateTime))
            cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtTo", System.Data.DbType.DateTime))
        End If
        cmqQuoteSelect1.SetParameterDateTimeObject(0, dtFrom)
        cmqQuoteSelect1.SetParameterDateTimeObject(1, dtTo)

        ' Execute DL cursor

        cmqQuoteSelect1.ErrorMask = cmqQuoteSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoWarning
        qQuoteSelect1 = cmqQuoteSelect1.FetchData()

        ' A NULL result counts as 0. Column 0 is read without a Read call, so FetchData must leave
        ' the reader on the first row.
        If qQuoteSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qQuoteSelect1.GetInt32(0)
        End If
        ' Closed here so the connection is free when executePrivate runs the page query on it
        ' right after.
        qQuoteSelect1.Close()
        Return m_RecordCount
    End Function

#End Region


#Region "Typed DataSet Read methods"

    ''' <Summary>
    ''' Populates a DataSet with the default name of "Table1" and the startRow and maxRows parameters.
    ''' </Summary>
    Public Overridable Function Fill(dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwQuoteGetQuoteIDDataAdapter.Fill
        ' A typed dataset is filled directly. Any other DataSet receives a filled typed copy
        ' through Merge.
        vwQuoteGetQuoteIDSet = TryCast(dataSet, vwQuoteGetQuoteIDDataSet)

        ' if it is a typed dataset, call the typed Fill method
        If Not (vwQuoteGetQuoteIDSet Is Nothing) Then
            Return Fill(vwQuoteGetQuoteIDSet)
        End If

        ' if it is not (like in the web services case), create a typed dataset
        ' and merge it with the existing passed dataset
        vwQuoteGetQuoteIDSet = New vwQuoteGetQuoteIDDataSet
        Dim rowsLoaded As Integer = Fill(vwQuoteGetQuoteIDSet)
        ' merge the filled typed dataset with the untyped (generic) dataset
        dataSet.Merge(vwQuoteGetQuoteIDSet)
        Return rowsLoaded
    End Function

    ''' <Summary>
    ''' Populates a DataSet with the default name of "Table1" and the startRow and maxRows parameters.
    ''' </Summary>
    Public Overridable Function FillPage(dataSet As System.Data.DataSet, startRow As Integer, maxRows As Integer) As Integer Implements IvwQuoteGetQuoteIDDataAdapter.FillPage
        vwQuoteGetQuoteIDSet = TryCast(dataSet, vwQuoteGetQuoteIDDataSet)

        ' if it is a typed dataset, call the typed Fill method
        If Not (vwQuoteGetQuoteIDSet Is Nothing) Then
            Return FillPage(vwQuoteGetQuoteIDSet, startRow, maxRows)
        End If

        ' if it is not (like in the web services case), create a typed dataset
        ' and merge it with the existing passed dataset
        vwQuoteGetQuoteIDSet = New vwQuoteGetQuoteIDDataSet
        FillPage(vwQuoteGetQuoteIDSet, startRow, maxRows)
        ' merge the filled typed dataset with the untyped (generic) dataset
        dataSet.Merge(vwQuoteGetQuoteIDSet)
        Return 0
    End Function

    ''' <Summary>
    ''' Populates a table from the database.
    ''' </Summary>
    Public Overridable Function Fill(dataSet As vwQuoteGetQuoteIDDataSet) As Integer Implements IvwQuoteGetQuoteIDDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            ' The dates come back from the stored parameter values through ToString and
            ' Date.Parse, both under the current culture. Without stored dates, from a prior dated
            ' call or set through GetFillParameters, ArgumentException is thrown.
            Return Fill(dataSet, Date.Parse(fillDataParameters(0).Value.ToString), Date.Parse(fillDataParameters(1).Value.ToString))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <Summary>
    ''' Populates a table from the database.
    ''' </Summary>
    Public Overridable Function FillPage(dataSet As vwQuoteGetQuoteIDDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IvwQuoteGetQuoteIDDataAdapter.FillPage
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            FillPage(dataSet, Date.Parse(fillDataParameters(0).Value.ToString), Date.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

#End Region


    Public Sub executePrivate(startRow As Integer, maxRows As Integer)
        Dim i As Integer
        Dim I_COUNT As Integer

        ' filterString sits directly in front of the date condition, so it must be empty or end
        ' with a connector. When it is Nothing, & treats it as an empty string.
        m_WhereString = " WHERE " & filterString & "  TM1.[QuoteDateTime] >= @dtFrom and TM1.[QuoteDateTime] <= @dtTo"
        ' A negative maxRows, as Fill passes with -1, means no limit. A startRow of 0 needs only
        ' TOP.
        If maxRows >= 0 Then
            ' Pages need a defined order, so an empty Order pages by QuoteID.
            Dim pageOrderString As String = orderString
            If pageOrderString = "" Then
                pageOrderString = " ORDER BY TM1.[QuoteID]"
            End If
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[QuoteID], TM1.[QuoteDateTime] FROM [qQuote] TM1" & m_WhereString & "" & pageOrderString & ""
            Else
                ' m_WhereString is built above with a WHERE clause, so the NOT IN condition is
                ' joined with AND.
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Get Total number of rows
                I_COUNT = GetInternalRecordCount(AV8dtFrom, AV9dtTo)
                ' Rows left on the requested page. Example: 25 matching rows with startRow 20 and
                ' maxRows 10 give 5; 15 rows give 0, and the method returns before running the
                ' page query. If startRow + maxRows exceeds Integer.MaxValue, this throws
                ' OverflowException.
                m_TopRowCount = IIf((I_COUNT >= startRow + maxRows), maxRows, (IIf((I_COUNT >= startRow), I_COUNT - startRow, 0)))
                If m_TopRowCount = 0 Then
                    ' The early return skips the Close and Cleanup below; the caller's Finally
                    ' still runs Cleanup.
                    Return ' No rows to process
                End If
                ' The innermost query takes the first startRow IDs, the middle one the next
                ' maxRows IDs not among them, and the outer query reads those rows and sorts them
                ' again. Example: startRow 20 and maxRows 10 return rows 21 to 30 in Order.
                ' QuoteID must identify one row.
                scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteDateTime] FROM [qQuote] TM1 " & _
                          "WHERE TM1.[QuoteID] IN ( " & _
                          "SELECT TOP " & maxRows.ToString() & " TM1.[QuoteID]  FROM [qQuote] TM1" & m_WhereString & "" & sWhereSep & "TM1.[QuoteID] NOT IN ( " & _
                          "SELECT TOP " & startRow.ToString() & " TM1.[QuoteID]  FROM [qQuote] TM1" & m_WhereString & "" & pageOrderString & ")" & pageOrderString & ")" & pageOrderString & ""

            End If
        Else
            scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteDateTime] FROM [qQuote] TM1" & m_WhereString & "" & orderString & " "
        End If

        ' Create command if doesn't exist already
        cmqQuoteSelect2 = connDefault.GetCommand(scmdbuf, false)
        ' GetCommand can return an existing command for the same SQL text, so parameters are added
        ' only once.
        If cmqQuoteSelect2.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtFrom", System.Data.DbType.DateTime))
            cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtTo", System.Data.DbType.DateTime))
        End If
        ' Values are set by position, so @dtFrom must stay at index 0 and @dtTo at index 1.
        cmqQuoteSelect2.SetParameterDateTimeObject(0, AV8dtFrom)
        cmqQuoteSelect2.SetParameterDateTimeObject(1, AV9dtTo)

        ' Execute DL cursor

        cmqQuoteSelect2.ErrorMask = cmqQuoteSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoWarning
        qQuoteSelect2 = cmqQuoteSelect2.FetchData()
        i = 0
        ' The first row is read before any Read call, so FetchData must leave the reader on that
        ' row with HasMoreRows set. With maxRows -1 the counter never matches and every row is
        ' read; maxRows 0 reads none.
        Do While cmqQuoteSelect2.HasMoreRows AndAlso (Not i = maxRows)
            m_QuoteID = dsDefault.Db.GetInt64(qQuoteSelect2, 0, m__QuoteIDIsNull)
            m_QuoteDateTime = dsDefault.Db.GetDateTime(qQuoteSelect2, 1, m__QuoteDateTimeIsNull)

            rowqQuote = vwQuoteGetQuoteIDSet.qQuote.NewqQuoteRow()
            ' Null columns are stored as DBNull. The flags set by the Get calls above decide this,
            ' not the values.
            rowqQuote("QuoteID") = IIf(m__QuoteIDIsNull, System.Convert.DBNull, m_QuoteID)
            rowqQuote("QuoteDateTime") = IIf(m__QuoteDateTimeIsNull, System.Convert.DBNull, m_QuoteDateTime)
            AddRowQquote()
            i = i + 1
            cmqQuoteSelect2.HasMoreRows = qQuoteSelect2.Read
        Loop
        qQuoteSelect2.Close()
        Cleanup()
    End Sub

#Region " Destructor "

    ' Instance cleanup
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

#End Region

#Region " Read filter "

    ''' <Summary>
    ''' Gets or Sets the current filter condition.
    ''' </Summary>
    Public Property Filter As String Implements IvwQuoteGetQuoteIDDataAdapter.Filter
        Get
            Filter = filterCondition
        End Get
        Set
            filterCondition = Value
            ' The filter becomes part of the SQL text rather than a parameter, so each distinct
            ' filter produces a different command text.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region " Typed DataAccess helper method "

    ' Add record to dataset
    Private Sub AddRowQquote()
        vwQuoteGetQuoteIDSet.qQuote.AddqQuoteRow(rowqQuote)
        ' Rows are added as Unchanged, so the dataset reports no pending additions after a fill.
        rowqQuote.AcceptChanges()
    End Sub

#End Region

#Region " Initialize order by arrays "

    ' Add key to qQuote.
    Private Sub Init_order_Qquote()
        Order = New ArrayList()
    End Sub

#End Region

#Region " Order Attributes external class"

    ''' <Summary>
    '''Define internal OrderAttribute to help GetOrderString return right order.
    ''' </Summary>
    Public Class OrderAttribute
        Public OrderAttributeName As vwQuoteGetQuoteIDDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwQuoteGetQuoteIDDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' attributeNames is indexed by the enum value. A value outside 0 to 1 throws
            ' IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As vwQuoteGetQuoteIDDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

#End Region


#Region " Enumerator "

    ''' <Summary>
    ''' Enumeration of the field names.
    ''' </Summary>
    Public Enum Attribute
        QuoteID
        QuoteDateTime
    End Enum

    ''' <summary>
    ''' Indexed by Attribute value, so the order here must match the enum.
    ''' </summary>
    Private Shared attributeNames As String() = { _
        "TM1.[QuoteID]", _
        "TM1.[QuoteDateTime]" _
        }

#End Region


#Region " Read attributes description "

    ''' <Summary>
    ''' Builds and return the attribute names corresponding to members of the attribute enumeration.
    ''' </Summary>
    Public Shared Function GetAttributeName(attribute As vwQuoteGetQuoteIDDataAdapter.Attribute) As String
        GetAttributeName = attributeNames(attribute)
    End Function

#End Region


    ''' <summary>
    ''' Resets per-call state so values from an earlier fill do not carry into this one. A
    ''' transaction already assigned is kept while it is active.
    ''' </summary>
    Private Sub Initialize()
        ' Initialize the resource managers
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8dtFrom = Nothing
        AV9dtTo = Nothing
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__QuoteIDIsNull = False
        m_QuoteID = 0
        m__QuoteDateTimeIsNull = False
        m_QuoteDateTime = Nothing


        ' Initialize transaction to the current transaction associated with the thread
        If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then
            ' The thread-slot transaction is used when none was assigned or the one held has
            ' ended.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub


  End Class
