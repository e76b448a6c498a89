' Loads rows of the qQuoteSection table whose QuoteSectionCode equals a given code into the
' qQuoteSection table of a vwSectionByCodeDataSet, either all at once or one page at a time, and
' counts such rows. Each Fill and FillPage first resets state with Initialize, stores the code and
' rebuilds the ORDER BY text from Order. It then opens a connection and hands off to
' executePrivate, which builds the SELECT, reads each record into a new row and adds it. The
' optional Filter text and the Order list are kept on the instance and go into every query, the
' count included. The IDataAdapter members other than Fill are fixed or inert, and Update always
' throws.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.Reflection
Imports Deklarit.Data

Public Class vwSectionByCodeDataAdapter
    Implements IDataAdapter, IvwSectionByCodeDataAdapter

    ''' <summary>
    ''' Target DataSet of the current fill; executePrivate and AddRowQquotesection add rows to its
    ''' qQuoteSection table.
    ''' </summary>
    Private vwSectionByCodeSet As vwSectionByCodeDataSet
    Private daCurrentTransaction As IDbTransaction

    ''' <summary>
    ''' filterCondition holds the raw Filter text; filterString is derived from it and is placed
    ''' right after WHERE in every query.
    ''' </summary>
    Private filterCondition, filterString, filterStringCond As String

    Private orderString, reverseOrderString As String

    Private orderArray As ArrayList

    ''' <summary>
    ''' Built lazily by GetFillParameters with one entry holding the section code; the Fill and
    ''' FillPage overloads that take no code read their code back from it.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()

    Private rowqQuoteSection As vwSectionByCodeDataSet.qQuoteSectionRow

    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' Column values of the record being read, with the IsNull flags below set by each Db.Get call;
    ''' they are copied into rowqQuoteSection as either DBNull or the value.
    ''' </summary>
    Private m_QuoteSectionID As Int64
    Private m_QuoteSectionSubTotal As Decimal
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__QuoteSectionIDIsNull As Boolean
    Private m__QuoteSectionCodeIsNull As Boolean
    Private m__QuoteSectionDescIsNull As Boolean
    Private m__QuoteSectionSubTotalIsNull As Boolean
    Private m_QuoteSectionDesc As String
    Private AV8strSect As String
    Private m_QuoteSectionCode As String

    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection
    Private cmqQuoteSectionSelect1 As ReadWriteCommand
    Private qQuoteSectionSelect1 As IDataReader
    Private cmqQuoteSectionSelect2 As ReadWriteCommand
    Private qQuoteSectionSelect2 As IDataReader

#Region "Enum Attribute"


    ''' <summary>
    ''' Member positions index attributeNames, so the enum and that array must stay in the same
    ''' order.
    ''' </summary>
    Public Enum Attribute
        QuoteSectionID
        QuoteSectionCode
        QuoteSectionDesc
        QuoteSectionSubTotal
    End Enum
#End Region

#Region "Constructors"

    Public Sub New()
        ' The DataStore is created once here; Cleanup disposes it at the end of each fill and
        ' count.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        init_order_Qquotesection()

        ' Order is an empty list at this point, so both strings start out empty.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#End Region

#Region "IvwSectionByCodeDataAdapter implementation"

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
    ''' Builds an ORDER BY clause from OrderAttribute items of this class. With AscendingOrder True
    ''' each item keeps its direction; with False every direction is flipped. Example: items
    ''' (QuoteSectionCode ascending, QuoteSectionID descending) give ' ORDER BY
    ''' TM1.[QuoteSectionCode],  TM1.[QuoteSectionID] DESC' for True and ' ORDER BY
    ''' TM1.[QuoteSectionCode] DESC,  TM1.[QuoteSectionID]' for False. An empty list yields an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim singleAttribute As OrderAttribute
        Dim Result As String = ""
        Dim seperator As String = ""
        If ListOrder.Count > 0 Then
            seperator = " ORDER BY "
        End If
        For Each singleAttribute In ListOrder
            If singleAttribute.OrderAttributeAscending = AscendingOrder Then
                Result = Result & seperator & " " & singleAttribute.OrderAttributeString
            Else
                Result = Result & seperator & " " & singleAttribute.OrderAttributeString & " DESC"
            End If
            seperator = ", "
        Next

        Return Result
    End Function
#End Region

#Region "IDataAdapter implementation"

    ''' <summary>
    ''' Fixed at Passthrough; assignments are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; assignments are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Builds no schema; it returns the DataSet's existing tables as an array and ignores
    ''' schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim resultTables As DataTable()

        ReDim resultTables(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(resultTables, 0)
        Return resultTables
    End Function

    ''' <summary>
    ''' Writing back is not supported; every call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException
    End Function

#End Region

#Region "Fill methods nonstub with parameters"

    ''' <summary>
    ''' Creates a single AnsiString parameter named strSectionCode through the SqlClient provider
    ''' factory on the first call, then returns that cached array on later calls.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As DbParameter = factory.CreateParameter
            param0.ParameterName = "strSectionCode"
            param0.DbType = DbType.AnsiString
            Me.fillDataParameters = New DbParameter(0) {param0}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the code in the cached parameter so that the overloads taking no code can reuse it on
    ''' a later call.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strSectionCode As String)

        If Me.fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = strSectionCode
    End Sub

    ''' <summary>
    ''' Returns the number of rows loaded. A maxRows of -1 loads every matching row.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwSectionByCodeDataSet, ByVal strSectionCode As String) As Integer Implements IvwSectionByCodeDataAdapter.Fill
        ' Initialize must run before AV8strSect is set, because it clears that field.
        Initialize()
        vwSectionByCodeSet = dataSet
        SetFillParameters(strSectionCode)
        AV8strSect = strSectionCode
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The count is taken before loading, so the result is only the rows this call adds, even
        ' when dataSet already holds rows.
        Dim rowsBefore As Integer = dataSet.qQuoteSection.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 takes executePrivate's unpaged branch, and its loop limit
            ' is never reached.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        Return dataSet.qQuoteSection.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Same steps as Fill, but passes the page bounds to executePrivate; it returns 0 rather than a
    ''' row count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwSectionByCodeDataSet, ByVal strSectionCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSectionByCodeDataAdapter.FillPage

        Initialize()
        vwSectionByCodeSet = dataSet
        SetFillParameters(strSectionCode)
        AV8strSect = strSectionCode
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts matching rows for the code, with Filter applied as Fill applies it.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strSectionCode As String) As Integer Implements IvwSectionByCodeDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strSectionCode)
            ' Initialize runs first, so the count uses a cleared state and may pick up the
            ' thread's transaction.
            Return GetInternalRecordCount(strSectionCode)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Opens its own connection, so it works both on its own and inside executePrivate, where it
    ''' reassigns connDefault.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strSectionCode As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sWhereString As String
        ' Uses the same WHERE text as executePrivate, so the count matches what an unpaged Fill
        ' would load.
        sWhereString = " WHERE " & filterString & "  TM1.[QuoteSectionCode] = @strSectionCode"

        scmdbuf = "SELECT COUNT(*) FROM [qQuoteSection] TM1" + sWhereString + "  "
        cmqQuoteSectionSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' @strSectionCode is not given a second one.
        If (cmqQuoteSectionSelect1.IDbCommand.Parameters.Count = 0) Then
            cmqQuoteSectionSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSectionCode", DbType.AnsiString, 50))
        End If

        cmqQuoteSectionSelect1.SetParameter(0, strSectionCode)

        cmqQuoteSectionSelect1.ErrorMask = cmqQuoteSectionSelect1.ErrorMask Or ErrorMask.OutOfRangeError
        qQuoteSectionSelect1 = cmqQuoteSectionSelect1.FetchData()

        ' A NULL count is taken as 0.
        If (qQuoteSectionSelect1.IsDBNull(0) = True) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qQuoteSectionSelect1.GetInt32(0)
        End If
        qQuoteSectionSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed DataSet is filled directly. Any other DataSet gets a new typed set, filled with the
    ''' stored code and then merged into the caller's set.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwSectionByCodeDataAdapter.Fill
        vwSectionByCodeSet = TryCast(dataSet, vwSectionByCodeDataSet)

        If (Not (vwSectionByCodeSet) Is Nothing) Then

            Return Fill(vwSectionByCodeSet)

        End If

        vwSectionByCodeSet = New vwSectionByCodeDataSet
        Dim rowsLoaded As Integer = Me.Fill(vwSectionByCodeSet)
        dataSet.Merge(vwSectionByCodeSet)
        Return rowsLoaded
    End Function

    ''' <summary>
    ''' Same dispatch as the untyped Fill, but for one page; it returns 0 in both paths.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSectionByCodeDataAdapter.FillPage

        vwSectionByCodeSet = TryCast(dataSet, vwSectionByCodeDataSet)

        If (Not (vwSectionByCodeSet) Is Nothing) Then

            Return FillPage(vwSectionByCodeSet, startRow, maxRows)

        End If

        vwSectionByCodeSet = New vwSectionByCodeDataSet
        FillPage(vwSectionByCodeSet, startRow, maxRows)
        dataSet.Merge(vwSectionByCodeSet)
        Return 0
    End Function

    ''' <summary>
    ''' Reuses the code stored by an earlier SetFillParameters; with no parameter array yet, it
    ''' throws ArgumentException.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwSectionByCodeDataSet) As Integer Implements IvwSectionByCodeDataAdapter.Fill
        If (Not (Me.fillDataParameters) Is Nothing ) Then
            Return Me.Fill(dataSet, Me.fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwSectionByCodeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwSectionByCodeDataAdapter.FillPage
        If (Not (Me.fillDataParameters) Is Nothing ) Then
            Me.FillPage(dataSet, Me.fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

#End Region

#Region "Private Execute"

    ''' <summary>
    ''' Builds one of three queries and loads the results. A maxRows below 0 selects every match in
    ''' Order; startRow 0 uses SELECT TOP maxRows; any other startRow builds a nested query that
    ''' skips the first startRow IDs. connDefault and AV8strSect must be set before the call.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim numResult As Integer
        Dim numInternSelected As Integer

        m_WhereString = " WHERE " & filterString & "  TM1.[QuoteSectionCode] = @strSectionCode"

        If maxRows >= 0 Then
            ' Pages need a defined order, so an empty Order pages by QuoteSectionID.
            Dim pageOrderString As String = orderString
            If pageOrderString = "" Then
                pageOrderString = " ORDER BY TM1.[QuoteSectionID]"
            End If
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[QuoteSectionID], " & "TM1.[QuoteSectionCode], " & "TM1.[QuoteSectionDesc], " & "TM1.[QuoteSectionSubTotal]" & " FROM [qQuoteSection] TM1" + m_WhereString + "" + pageOrderString + ""
            Else
                ' m_WhereString always begins with ' WHERE ' here, so this comparison is false and
                ' the extra condition is joined with AND.
                If m_WhereString.TrimEnd(" ") = "".TrimEnd(" ") Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                numInternSelected = GetInternalRecordCount(AV8strSect)
                ' Example: with 25 matches, startRow 20 and maxRows 10, 25 is below 30 but at
                ' least 20, so the count is 5. With 15 matches it is 0, and the method returns
                ' before any query runs; the caller's Finally still runs Cleanup.
                Me.m_TopRowCount = CInt(IIf(numInternSelected >= (startRow + maxRows), maxRows, IIf(numInternSelected >= startRow, numInternSelected - startRow, 0)))

                If m_TopRowCount = 0 Then
                    Exit Sub
                End If

                ' Example with startRow 20 and maxRows 10. The innermost query takes the first 20
                ' IDs. The middle query takes the next 10 IDs not among those. The outer query
                ' loads the full rows for those IDs and sorts them again.
                scmdbuf = "SELECT TM1.[QuoteSectionID], " & "TM1.[QuoteSectionCode], " & "TM1.[QuoteSectionDesc], " & "TM1.[QuoteSectionSubTotal]" & " FROM [qQuoteSection] TM1" & " WHERE TM1.[QuoteSectionID] IN ( " & "SELECT TOP " + maxRows.ToString + " TM1.[QuoteSectionID] " & " FROM [qQuoteSection] TM1" + m_WhereString + "" + sWhereSep + "TM1.[QuoteSectionID] NOT IN ( " & "SELECT TOP " + startRow.ToString + " TM1.[QuoteSectionID] " & " FROM [qQuoteSection] TM1" + m_WhereString + "" + pageOrderString + ")" & pageOrderString & ")" & pageOrderString + ""

            End If
        Else
            ' Unpaged load of every match, sorted by Order only when Order is not empty.
            scmdbuf = "SELECT TM1.[QuoteSectionID], " & "TM1.[QuoteSectionCode], " & "TM1.[QuoteSectionDesc], " & "TM1.[QuoteSectionSubTotal]" & " FROM [qQuoteSection] TM1" + m_WhereString + "" + orderString + " "
        End If

        cmqQuoteSectionSelect2 = connDefault.GetCommand(scmdbuf, False)

        If (cmqQuoteSectionSelect2.IDbCommand.Parameters.Count = 0) Then
            cmqQuoteSectionSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSectionCode", DbType.AnsiString, 50))
        End If

        ' Binds AV8strSect, not the parameter array, so the caller must have set that field.
        cmqQuoteSectionSelect2.SetParameter(0, AV8strSect)

        cmqQuoteSectionSelect2.ErrorMask = cmqQuoteSectionSelect2.ErrorMask Or ErrorMask.OutOfRangeError


        qQuoteSectionSelect2 = cmqQuoteSectionSelect2.FetchData()
        numResult = 0
        ' A maxRows of -1 never equals the counter, so the unpaged case reads until the reader
        ' runs out; otherwise at most maxRows rows are added.
        Do While cmqQuoteSectionSelect2.HasMoreRows AndAlso (numResult <> maxRows)

            m_QuoteSectionID = dsDefault.Db.GetInt64(qQuoteSectionSelect2, 0, m__QuoteSectionIDIsNull)
            m_QuoteSectionCode = dsDefault.Db.GetString(qQuoteSectionSelect2, 1, m__QuoteSectionCodeIsNull)
            m_QuoteSectionDesc = dsDefault.Db.GetString(qQuoteSectionSelect2, 2, m__QuoteSectionDescIsNull)
            m_QuoteSectionSubTotal = dsDefault.Db.GetDecimal(qQuoteSectionSelect2, 3, m__QuoteSectionSubTotalIsNull)

            rowqQuoteSection = vwSectionByCodeSet.qQuoteSection.NewqQuoteSectionRow

            ' Each column goes in as DBNull when the reader call above set its IsNull flag.
            rowqQuoteSection("QuoteSectionID") = IIf(m__QuoteSectionIDIsNull, System.Convert.DBNull, m_QuoteSectionID)
            rowqQuoteSection("QuoteSectionCode") = IIf(m__QuoteSectionCodeIsNull, System.Convert.DBNull, m_QuoteSectionCode)
            rowqQuoteSection("QuoteSectionDesc") = IIf(m__QuoteSectionDescIsNull, System.Convert.DBNull, m_QuoteSectionDesc)
            rowqQuoteSection("QuoteSectionSubTotal") = IIf(m__QuoteSectionSubTotalIsNull, System.Convert.DBNull, m_QuoteSectionSubTotal)

            Me.AddRowQquotesection()

            numResult = numResult + 1
            cmqQuoteSectionSelect2.HasMoreRows = qQuoteSectionSelect2.Read
        Loop
        qQuoteSectionSelect2.Close()

        ' Disposes the DataStore here as well as in the caller's Finally.
        Cleanup()
    End Sub

#End Region

#Region "Private Helpers"

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so loaded rows do not show up as pending inserts.
    ''' </summary>
    Private Sub AddRowQquotesection()
        vwSectionByCodeSet.qQuoteSection.AddqQuoteSectionRow(rowqQuoteSection)
        rowqQuoteSection.AcceptChanges()
    End Sub

#End Region

#Region "FilterProperty"

    ''' <summary>
    ''' Setting this affects the next Fill, FillPage or GetRecordCount on this instance, because
    ''' only the derived filterString goes into the queries.
    ''' </summary>
    Public Property Filter() As String Implements IvwSectionByCodeDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value

            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region "Initialize Order"

    ''' <summary>
    ''' Starts with an empty Order; callers add OrderAttribute items to sort the results.
    ''' </summary>
    Private Sub init_order_Qquotesection()
        Me.Order = New ArrayList


    End Sub

#End Region

#Region "AttributeMapping"

    ''' <summary>
    ''' Column text in Attribute order; OrderAttribute and GetAttributeName look columns up here by
    ''' enum value.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[QuoteSectionID]", "TM1.[QuoteSectionCode]", "TM1.[QuoteSectionDesc]", "TM1.[QuoteSectionSubTotal]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return vwSectionByCodeDataAdapter.attributeNames(CInt(attribute))
    End Function

#End Region

#Region "Initialize"

    ''' <summary>
    ''' Clears the per-fill fields and loads the resource managers before each fill or count.
    ''' </summary>
    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        Me.AV8strSect = ""
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.m_RecordCount = 0
        Me.sWhereSep = ""
        Me.m_TopRowCount = 0

        Me.m__QuoteSectionIDIsNull = False
        Me.m_QuoteSectionID = 0
        Me.m__QuoteSectionCodeIsNull = False
        Me.m_QuoteSectionCode = ""
        Me.m__QuoteSectionDescIsNull = False
        Me.m_QuoteSectionDesc = ""
        Me.m__QuoteSectionSubTotalIsNull = False
        Me.m_QuoteSectionSubTotal = 0

        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            ' When no transaction was set, or the one held has ended, the one stored in the thread's
            ' named data slot is used; it may still be Nothing.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

#End Region
    ''' <summary>
    ''' Pairs an Attribute with a direction and resolves its column text once, when it is
    ''' constructed; GetOrderString reads OrderAttributeString and OrderAttributeAscending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwSectionByCodeDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwSectionByCodeDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class
End Class
