' Loads suburb rows whose name contains a search fragment from the [xSuburbs] table into a
' vwSuburbsDataSet: all at once, one page at a time, or only as a count. Each call that takes a
' fragment first runs Initialize to reset per-call state and pick up a transaction. It then stores
' the fragment in the cached fill parameter, rebuilds the ORDER BY text from Order, and gets a
' connection from the DataStore. The query itself is built in executePrivate or
' GetInternalRecordCount. Overloads called without a fragment reuse the one stored by the last
' call.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Class vwSuburbsDataAdapter
    Implements System.Data.IDataAdapter, IvwSuburbsDataAdapter
    Private vwSuburbsSet As vwSuburbsDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' filterCondition keeps the raw Filter text as set. filterString is the derived SQL text that
    ''' is actually put into the WHERE clause.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' orderString is the ORDER BY clause rebuilt from Order before each fill. reverseOrderString
    ''' is the same list with every direction flipped.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    ''' <summary>
    ''' A one-element array created lazily by GetFillParameters. Its Value holds the last search
    ''' fragment, which the fill overloads without a fragment reuse.
    ''' </summary>
    Private fillDataParameters As Common.DbParameter()
    Private rowxSuburbs As vwSuburbsDataSet.xSuburbsRow
    Private m_RecordCount As Integer
    Private m_SuburbID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags set by the DataStore's Db getters for the current row. When a flag is set, that
    ''' column is written as DBNull instead of m_SuburbID or m_SuburbName.
    ''' </summary>
    Private m__SuburbIDIsNull As Boolean
    Private m__SuburbNameIsNull As Boolean
    Private AV8strSubu As String
    Private lV8strSubu As String
    Private m_SuburbName As String
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmxSuburbsSelect1 As Deklarit.Data.ReadWriteCommand
    Private xSuburbsSelect1 As System.Data.IDataReader
    Private cmxSuburbsSelect2 As Deklarit.Data.ReadWriteCommand
    Private xSuburbsSelect2 As System.Data.IDataReader
    Public Sub New()
        ' One DataStore per adapter, built from the SQL Server handler, the configured connection
        ' string and the named thread slot that Initialize also reads.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, _
                            "System.Data.SqlClient", _
                            Configuration.ConnectionString, _
                            DeklaritTransaction.TransactionSlotName)
        ' The default sort is SuburbName ascending, so orderString starts as " ORDER BY
        ' TM1.[SuburbName]".
        Init_order_Xsuburbs()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub
#Region " Interface IDataAdapter "
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property


    ''' <summary>
    ''' An item sorts ascending when its OrderAttributeAscending equals AscendingOrder; otherwise "
    ''' DESC" is added, so passing False reverses every key. Example: [SuburbName asc, SuburbID
    ''' desc] with True gives " ORDER BY  TM1.[SuburbName],  TM1.[SuburbID] DESC". With False it
    ''' gives " ORDER BY  TM1.[SuburbName] DESC,  TM1.[SuburbID]". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Attribute As vwSuburbsDataAdapter.OrderAttribute
        Dim Separator As String
        Dim OrderString As String = ""
        Separator = ""
        If ListOrder.Count > 0 Then
            Separator = " ORDER BY "
        End If
        For Each Attribute In ListOrder
            If Attribute.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString + Separator + " " + Attribute.OrderAttributeString
            Else
                OrderString = OrderString + Separator + " " + Attribute.OrderAttributeString + " DESC"
            End If
            ' Only the first item gets the ORDER BY keyword; later items are joined by commas.
            Separator = ", "
        Next Attribute

        Return OrderString

    End Function

    ''' <summary>
    ''' The setter discards its value, so this always reads as Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reads as Ignore, whatever is assigned.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so mappings a caller adds are neither kept
    ''' nor used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim dtm As Common.DataTableMappingCollection
            dtm = New Common.DataTableMappingCollection
            Return dtm
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in dataSet without reading any schema from the database;
    ''' schemaType is not consulted.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim astrTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(astrTables, 0)
        Return astrTables
    End Function

    ''' <summary>
    ''' The adapter is read-only: writing changes back always throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Int32 Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function
#End Region

#Region " GetFillParameters "
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter is created once through the SqlClient provider factory and then cached, so
        ' its stored fragment survives between calls.
        If (fillDataParameters Is Nothing) Then
            Dim mydbProviderFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As System.Data.Common.DbParameter = mydbProviderFactory.CreateParameter
            param0.ParameterName = "strSuburb"
            param0.DbType = System.Data.DbType.AnsiString
            fillDataParameters = New System.Data.Common.DbParameter(0) {param0}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strSuburb As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
            fillDataParameters(0).Value = strSuburb
            Exit Sub
        End If
        fillDataParameters(0).Value = strSuburb

    End Sub
#End Region

#Region " Fill "
    Public Overridable Overloads Function Fill(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String) As Int32 Implements IvwSuburbsDataAdapter.Fill
        ' Initialize must run before the fragment is stored, because it clears AV8strSubu.
        Initialize()
        vwSuburbsSet = dataSet
        SetFillParameters(strSuburb)
        AV8strSubu = strSuburb
        ' Rebuilding the order strings here makes any change to Order since construction take
        ' effect on this fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Counting rows beforehand makes the return value the number of rows added. For example, 5
        ' rows before and 12 after returns 7.
        Dim rowsBefore As Integer = dataSet.xSuburbs.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' Start row 0 with maxRows -1 means no paging: a plain SELECT is read to the end.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the DataStore is always disposed.
            Cleanup()
        End Try
        ' Returns the number of rows loaded.
        Return dataSet.xSuburbs.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Same setup as Fill, but the page bounds are passed through, and the result is always 0
    ''' rather than a row count.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IvwSuburbsDataAdapter.FillPage
        Initialize()
        vwSuburbsSet = dataSet
        SetFillParameters(strSuburb)
        AV8strSubu = strSuburb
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
    ''' Counts the rows matching the fragment and the current Filter without loading any rows.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strSuburb As String) As Integer Implements IvwSuburbsDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strSuburb)
            Return GetInternalRecordCount(strSuburb)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts on [xSuburbs] using the name match and the Filter property, as the fills do.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strSuburb As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim m_WhereString As String
        ' filterString goes directly before the name test. If Filter was never set it is Nothing,
        ' which VB string + treats as empty.
        m_WhereString = " WHERE " + filterString + "  TM1.[SuburbName] like '%' + @strSuburb + '%'"
        scmdbuf = "SELECT COUNT(*) FROM [xSuburbs] TM1" + m_WhereString + "  "
        cmxSuburbsSelect1 = connDefault.GetCommand(scmdbuf, False)
        If cmxSuburbsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSuburb", DbType.AnsiString, 50))
        End If
        ' The fragment is right-trimmed and padded with '%' to the parameter's 50 characters, so
        ' "Park " becomes "Park" followed by 46 '%'. The extra wildcards match any tail, so the
        ' LIKE stays a contains test.
        lV8strSubu = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strSuburb), 50, "%")
        cmxSuburbsSelect1.SetParameter(0, lV8strSubu)
        cmxSuburbsSelect1.ErrorMask = cmxSuburbsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.DbNullEmptyString
        xSuburbsSelect1 = cmxSuburbsSelect1.FetchData
        ' A DBNull count is read as 0.
        If xSuburbsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xSuburbsSelect1.GetInt32(0)
        End If

        xSuburbsSelect1.Close()
        Return m_RecordCount
    End Function


    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Int32 Implements System.Data.IDataAdapter.Fill, IvwSuburbsDataAdapter.Fill
        ' A typed set is filled directly. Any other DataSet is loaded through a new typed set,
        ' whose rows are then merged into the caller's set.
        vwSuburbsSet = TryCast(dataSet, vwSuburbsDataSet)
        If Not vwSuburbsSet Is Nothing Then
            Return Fill(vwSuburbsSet)
        End If
        vwSuburbsSet = New vwSuburbsDataSet
        Dim rowsLoaded As Int32 = Fill(vwSuburbsSet)
        dataSet.Merge(vwSuburbsSet)

        Return rowsLoaded

    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IvwSuburbsDataAdapter.FillPage
        ' Same dispatch as the untyped Fill, but for one page; returns 0 on both paths.
        vwSuburbsSet = TryCast(dataSet, vwSuburbsDataSet)
        If Not vwSuburbsSet Is Nothing Then
            Return FillPage(vwSuburbsSet, startRow, maxRows)
        End If
        vwSuburbsSet = New vwSuburbsDataSet
        FillPage(vwSuburbsSet, startRow, maxRows)
        dataSet.Merge(vwSuburbsSet)
        Return 0

    End Function


    Public Overridable Overloads Function Fill(ByVal dataSet As vwSuburbsDataSet) As Int32 Implements IvwSuburbsDataAdapter.Fill
        ' Throws ArgumentException when no fragment was ever stored, since there is nothing to
        ' search for.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IvwSuburbsDataAdapter.FillPage
        ' Uses the fragment stored by an earlier call, like the typed Fill above.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0

    End Function


    ''' <summary>
    ''' Requires connDefault, AV8strSubu, orderString and vwSuburbsSet to be set by the caller. A
    ''' negative maxRows loads every match. Otherwise it loads at most maxRows rows, skipping the
    ''' first startRow rows of the current order.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim iCounter As Integer

        m_WhereString = " WHERE " + filterString + "  TM1.[SuburbName] like '%' + @strSuburb + '%'"
        ' There are three query shapes: TOP n for a first page, a ROW_NUMBER window for a later
        ' page, and a plain SELECT when maxRows is negative.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[SuburbID], TM1.[SuburbName] " _
                 + " FROM [xSuburbs] TM1" + m_WhereString + "" + orderString + ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If


                ' Numbering uses the same ORDER BY and starts at 1, so startRow 20 with maxRows 10
                ' selects DK_PAGENUM 21 through 30.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[SuburbID], TM1.[SuburbName], ROW_NUMBER() OVER " _
                + " ( " + orderString + " ) AS DK_PAGENUM   FROM [xSuburbs] TM1 " + m_WhereString + _
                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT TM1.[SuburbID], TM1.[SuburbName] FROM [xSuburbs] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmxSuburbsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmxSuburbsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxSuburbsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strSuburb", DbType.AnsiString, 50))
        End If
        ' Same trimming and padding as the count query, so counts and fills match the same rows.
        lV8strSubu = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strSubu), 50, "%")
        cmxSuburbsSelect2.SetParameter(0, lV8strSubu)
        cmxSuburbsSelect2.ErrorMask = cmxSuburbsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.DbNullEmptyString

        xSuburbsSelect2 = cmxSuburbsSelect2.FetchData
        iCounter = 0
        ' iCounter starts at 0 and only grows, so a negative maxRows never stops the loop early. A
        ' maxRows of 0 stops it before the first row.
        While cmxSuburbsSelect2.HasMoreRows AndAlso iCounter <> maxRows
            m_SuburbID = dsDefault.Db.GetInt64(xSuburbsSelect2, 0, m__SuburbIDIsNull)
            m_SuburbName = dsDefault.Db.GetString(xSuburbsSelect2, 1, m__SuburbNameIsNull)
            rowxSuburbs = vwSuburbsSet.xSuburbs.NewxSuburbsRow
            rowxSuburbs.Item("SuburbID") = IIf(m__SuburbIDIsNull, Convert.DBNull, m_SuburbID)
            rowxSuburbs.Item("SuburbName") = IIf(m__SuburbNameIsNull, Convert.DBNull, m_SuburbName)
            ' The row is added and accepted, so loaded rows end up Unchanged rather than Added.
            AddRowXsuburbs()
            iCounter = iCounter + 1
            ' HasMoreRows is refreshed from Read after each row, so the loop ends with the result
            ' set.
            cmxSuburbsSelect2.HasMoreRows = xSuburbsSelect2.Read()
        End While
        xSuburbsSelect2.Close()


        ' Disposes the DataStore as soon as reading ends. The callers' Finally blocks also call
        ' Cleanup, which covers the case where the query throws.
        Cleanup()

    End Sub
#End Region
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    Private Sub AddRowXsuburbs()
        vwSuburbsSet.xSuburbs.AddxSuburbsRow(rowxSuburbs)
        rowxSuburbs.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Setting Filter also derives filterString at once, and every later count and fill uses it.
    ''' </summary>
    Public Property Filter() As String Implements IvwSuburbsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
#Region " ORDER "

    ''' <summary>
    ''' Order is read at each fill, so replacing or editing this list changes the sort of the next
    ''' call.
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' These values index attributeNames: SuburbID is 0 and SuburbName is 1.
    ''' </summary>
    Public Enum Attribute As Integer
        SuburbID
        SuburbName
    End Enum

    ''' <summary>
    ''' One sort key: the column, its direction, and the column's SQL text taken from attributeNames
    ''' when the key is built.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class


#End Region

#Region " Initialization "

    Private Sub Init_order_Xsuburbs()
        Order = New System.Collections.ArrayList
        'insert def order attribute
        Order.Add(New OrderAttribute(Attribute.SuburbName, True))
    End Sub

    ''' <summary>
    ''' The order of entries must match the Attribute enum values.
    ''' </summary>
    Private Shared attributeNames() As String = _
                {"TM1.[SuburbID]", _
                "TM1.[SuburbName]"}
    Public Shared Function GetAttributeName(ByVal [attribute] As Attribute) As String

        Return attributeNames([attribute])

    End Function

    ''' <summary>
    ''' Clears per-call fields and loads the resource managers before each fill or count.
    ''' </summary>
    Private Sub Initialize()

        Dim myAssembly As System.Reflection.Assembly
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        myAssembly = System.Reflection.Assembly.GetExecutingAssembly
        resourceManagerTables = New System.Resources.ResourceManager("Tables", myAssembly)
        AV8strSubu = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strSubu = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__SuburbIDIsNull = False
        m_SuburbID = 0
        m__SuburbNameIsNull = False
        m_SuburbName = ""
        ' An explicitly set Transaction wins while it lasts. Otherwise the one stored in the
        ' named thread slot is used.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = _
                CType( _
                    System.Threading.Thread.GetData( _
                        System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName) _
                        ), _
                    IDbTransaction _
                )
        End If

    End Sub
#End Region

End Class
