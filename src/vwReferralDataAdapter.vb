' Loads rows of the qReferral view into the qReferral table of a vwReferralDataSet, keeping only
' active referrals whose description contains a search text, and also counts such rows. Each Fill,
' FillPage or GetRecordCount call resets state through Initialize and stores the search text as
' the single fill parameter. It then gets a connection from the shared DataStore under the current
' transaction and builds the SQL text from the Filter and Order properties before running it. Fill
' reads all matching rows and FillPage reads one page, and both end by disposing the DataStore
' through Cleanup. The adapter never writes back, because Update always throws.
#Region "Imports statements"

Option Strict On

Imports System
Imports System.Resources
Imports System.Globalization

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

#End Region

Public Class vwReferralDataAdapter
    Implements System.Data.IDataAdapter, IvwReferralDataAdapter

    'View Attributes
    Public Enum Attribute
        ReferralID
        ReferralDescription
    End Enum

    ' Names of attributes. The order must correspond to the Attribute enumeration
    Private Shared attributeNames As String() = _
        {"TM1.[ReferralID]", _
        "TM1.[ReferralDescription]"}

    ''' <summary>
    ''' Target data set of the current fill; executePrivate adds its rows here, so it must be set
    ''' before that call.
    ''' </summary>
    Private vwReferralSet As vwReferralDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    Private fillDataParameters() As System.Data.Common.DbParameter
    Private rowqReferral As vwReferralDataSet.qReferralRow
    ''' <summary>
    ''' Column values and their null flags for the row being read; each flag is passed to the
    ''' matching dsDefault.Db getter and then chooses between DBNull and the value.
    ''' </summary>
    Private m_RecordCount As Integer
    Private m_ReferralID As Int64
    Dim scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__ReferralIDIsNull As Boolean
    Private m__ReferralDescriptionIsNull As Boolean
    Private m__ReferralIsActiveIsNull As Boolean
    Private m_ReferralIsActive As Boolean
    Dim AV8strRefe As String
    Dim lV8strRefe As String
    Private m_ReferralDescription As String
    ''' <summary>
    ''' One DataStore for the adapter's lifetime, built for the SqlClient provider with the
    ''' configured connection string; Cleanup disposes it at the end of every call.
    ''' </summary>
    Private dsDefault As DataStore = New Deklarit.Data.DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, WeldaTra.DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    Private cmqReferralSelect1 As ReadWriteCommand
    Private qReferralSelect1 As System.Data.IDataReader
    Private cmqReferralSelect2 As ReadWriteCommand
    Private qReferralSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' The default order, ReferralDescription ascending, is set here, so both order strings hold
    ''' valid text even before any Fill.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Qreferral()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' One ORDER BY entry; the column text is looked up in attributeNames at construction, so the
    ''' enum value must be a valid index into that array.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Changes to this list take effect on the next Fill or FillPage, because both rebuild the
    ''' order strings from it.
    ''' </summary>
    Public Property Order As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Joins the entries after ' ORDER BY ' with ', '. An entry whose own direction equals
    ''' AscendingOrder gets no suffix; any other entry gets ' DESC'. With the default single
    ''' ascending entry, True gives ' ORDER BY  TM1.[ReferralDescription]' and False gives the same
    ''' text followed by ' DESC'. An empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim attribute As OrderAttribute
        Dim orderString As String = ""
        Dim separator As String = ""
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        For Each attribute In ListOrder
            If attribute.OrderAttributeAscending = AscendingOrder Then
                orderString &= separator & " " & attribute.OrderAttributeString
            Else
                orderString &= separator & " " & attribute.OrderAttributeString & " DESC"
            End If
            separator = ", "
        Next
        Return orderString
    End Function

    ''' <summary>
    ''' The mapping and schema actions are fixed, and any value assigned to them is discarded.
    ''' </summary>
    Property MissingMappingAction() As System.Data.MissingMappingAction _
        Implements System.Data.IDataAdapter.MissingMappingAction

        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Property MissingSchemaAction() As System.Data.MissingSchemaAction _
         Implements System.Data.IDataAdapter.MissingSchemaAction

        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Each read returns a new empty collection, so mappings added to it are not kept.
    ''' </summary>
    ReadOnly Property TableMappings() As System.Data.ITableMappingCollection _
        Implements System.Data.IDataAdapter.TableMappings

        Get
            TableMappings = New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property


    ''' <summary>
    ''' Returns the tables already in dataSet without touching the database or changing their
    ''' schema; schemaType is not used.
    ''' </summary>
    Function FillSchema(ByVal dataSet As System.Data.DataSet, _
        ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() _
        Implements System.Data.IDataAdapter.FillSchema

        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Any update request through this adapter fails with InvalidOperationException.
    ''' </summary>
    Function Update(ByVal dataSet As System.Data.DataSet) As Integer _
        Implements System.Data.IDataAdapter.Update

        Throw New InvalidOperationException
    End Function

    'GetFillParameters 
    Function GetFillParameters() As System.Data.IDataParameter() _
        Implements System.Data.IDataAdapter.GetFillParameters

        ' The single parameter is created on first use and then reused, so its Value carries the
        ' last search text from one call to the next.
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim fillDataParameter1 As System.Data.Common.DbParameter = factory.CreateParameter
            fillDataParameter1.ParameterName = "strReferralDescription"
            fillDataParameter1.DbType = System.Data.DbType.AnsiString

            fillDataParameters = New System.Data.Common.DbParameter() { _
                  fillDataParameter1}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters( _
        ByVal strReferralDescription As String _
        )
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Index 0 is the only parameter; the Fill and FillPage overloads that take no search text
        ' read it back from here.
        fillDataParameters(0).Value = strReferralDescription

    End Sub

    ''' <summary>
    ''' Loads every matching row, because maxRows -1 turns off paging. Returns the number of rows
    ''' loaded.
    ''' </summary>
    Public Function Fill(ByVal dataSet As vwReferralDataSet _
        , ByVal strReferralDescription As String _
        ) As Integer _
        Implements IvwReferralDataAdapter.Fill

        ' Initialize runs first so field state from a previous call does not carry over, and it
        ' may pick up the thread's transaction before the connection is requested below.
        Initialize()
        vwReferralSet = dataSet
        SetFillParameters(strReferralDescription)
        AV8strRefe = strReferralDescription
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Counting before the load makes the return value only the rows this call added, not rows
        ' already in the table.
        Dim rowsBefore As Integer = dataSet.qReferral.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' A startRow of 0 with a maxRows of -1 selects the unpaged query in executePrivate.
            executePrivate(0, -1)
        Finally
            Me.Cleanup()
        End Try

        Return dataSet.qReferral.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' Loads at most maxRows rows after skipping startRow rows in Order; returns 0 whatever was
    ''' loaded, so callers must count the rows themselves.
    ''' </summary>
    Public Function FillPage(ByVal dataSet As vwReferralDataSet _
        , ByVal strReferralDescription As String _
        , ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
        Implements IvwReferralDataAdapter.FillPage


        Initialize()
        vwReferralSet = dataSet
        SetFillParameters(strReferralDescription)
        AV8strRefe = strReferralDescription
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            executePrivate(startRow, maxRows)

        Finally
            Me.Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Uses the same two conditions and Filter as Fill; Order plays no part.
    ''' </summary>
    Public Function GetRecordCount( _
        ByVal strReferralDescription As String _
        ) As Integer _
        Implements IvwReferralDataAdapter.GetRecordCount
        ' search the number of records that verify the preselection conditions

        Try
            Initialize()

            Me.SetFillParameters(strReferralDescription)
            ' The count query binds the search text itself, so the fill parameter set above is
            ' only kept for later parameterless calls.
            Return GetInternalRecordCount(strReferralDescription)

        Finally
            Me.Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount( _
        ByVal strReferralDescription As String _
        ) As Integer
        ' search the number of records that verify the preselection conditions

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT COUNT(*) "
        ' Uses the same conditions as executePrivate so the count matches an unpaged Fill; a count
        ' needs no ORDER BY.
        scmdbuf = scmdbuf & "FROM [qReferral] TM1" & " WHERE " & filterString & "  (TM1.[ReferralDescription] like '%' + @strReferralDescription + '%') AND (TM1.[ReferralIsActive] = 1)"
        scmdbuf = scmdbuf & "  "
        cmqReferralSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none yet, so a command that already
        ' carries it does not get a second one.
        If cmqReferralSelect1.IDbCommand.Parameters.Count() = 0 Then
            cmqReferralSelect1.IDbCommand.Parameters.Add( _
            dsDefault.GetDbParameter("@strReferralDescription", System.Data.DbType.AnsiString, 50) _
            )
        End If

        ' The trimmed text is padded with '%' to 50 characters, the declared parameter size. For
        ' 'weld  ' the bound value is 'weld' followed by 46 '%' signs, which LIKE treats as
        ' wildcards, so the match still means "contains weld".
        lV8strRefe = StringUtil.PadRight(StringUtil.RTrim(strReferralDescription), 50, "%")
        cmqReferralSelect1.SetParameter(0, lV8strRefe)
        cmqReferralSelect1.ErrorMask = cmqReferralSelect1.ErrorMask Or ErrorMask.ReturnNull

        qReferralSelect1 = cmqReferralSelect1.FetchData()

        ' A null count result is read as 0.
        If qReferralSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = qReferralSelect1.GetInt32(0)
        End If

        qReferralSelect1.Close()

        Return m_RecordCount

    End Function


    ''' <summary>
    ''' A plain DataSet is filled through a new typed set that is then merged in, so the caller's
    ''' set receives the qReferral table and its rows; the number of loaded rows is still returned.
    ''' </summary>
    Public Function Fill(ByVal dataSet As System.Data.DataSet) As Integer _
        Implements System.Data.IDataAdapter.Fill, IvwReferralDataAdapter.Fill

        vwReferralSet = TryCast(dataSet, vwReferralDataSet)

        If Not vwReferralSet Is Nothing Then
            Return Me.Fill(vwReferralSet)
        Else
            vwReferralSet = New vwReferralDataSet()
            Dim rowsLoaded As Integer = Me.Fill(vwReferralSet)
            dataSet.Merge(vwReferralSet)
            Return rowsLoaded
        End If

    End Function

    ''' <summary>
    ''' Works like the untyped Fill, but returns 0 in both branches.
    ''' </summary>
    Public Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer _
        Implements IvwReferralDataAdapter.FillPage
        vwReferralSet = TryCast(dataSet, vwReferralDataSet)

        If Not vwReferralSet Is Nothing Then
            Return Me.FillPage(vwReferralSet, startRow, maxRows)
        Else
            vwReferralSet = New vwReferralDataSet()
            Me.FillPage(vwReferralSet, startRow, maxRows)
            dataSet.Merge(vwReferralSet)
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Reuses the search text held in the fill parameter from an earlier call; if no parameter
    ''' exists yet, ArgumentException is thrown.
    ''' </summary>
    Public Function Fill(ByVal dataSet As vwReferralDataSet) As Integer _
        Implements IvwReferralDataAdapter.Fill


        If Not fillDataParameters Is Nothing Then
            Return Me.Fill(dataSet _
                , fillDataParameters(0).Value.ToString())

        Else
            Throw New System.ArgumentException()
        End If

        Return 0
    End Function

    Public Function FillPage(ByVal dataSet As vwReferralDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
        Implements IvwReferralDataAdapter.FillPage

        If Not fillDataParameters Is Nothing Then
            Call Me.FillPage(dataSet _
                , fillDataParameters(0).Value.ToString() _
                , startRow, maxRows)
        Else
            Throw New System.ArgumentException()
        End If

        Return 0
    End Function

    Public Sub executePrivate _
        (ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Filter text comes before the fixed conditions, which match those of the count query.
        m_WhereString = " WHERE " & filterString & "  (TM1.[ReferralDescription] like '%' + @strReferralDescription + '%') AND (TM1.[ReferralIsActive] = 1)"

        Dim iCounter As Integer

        ' There are three query shapes. When maxRows >= 0 and startRow is 0, the query uses TOP. A
        ' later page numbers the rows with ROW_NUMBER over the same order and keeps one range; for
        ' startRow 20 and maxRows 10 that range is BETWEEN 21 AND 30. When maxRows is negative,
        ' every matching row is read.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[ReferralID], TM1.[ReferralDescription], TM1.[ReferralIsActive] "
                scmdbuf = scmdbuf & " FROM [qReferral] TM1" & m_WhereString & "" & orderString & ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                scmdbuf = " SELECT * FROM ( "
                scmdbuf = scmdbuf & "SELECT  TM1.[ReferralID], TM1.[ReferralDescription], TM1.[ReferralIsActive], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM  " _
                    & " FROM [qReferral] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                    & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT TM1.[ReferralID], TM1.[ReferralDescription], TM1.[ReferralIsActive] "
            scmdbuf = scmdbuf & "FROM [qReferral] TM1" & m_WhereString & "" & orderString & " "
        End If

        cmqReferralSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmqReferralSelect2.IDbCommand.Parameters.Count() = 0 Then
            cmqReferralSelect2.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@strReferralDescription", System.Data.DbType.AnsiString, 50) _
                )
        End If

        lV8strRefe = StringUtil.PadRight(StringUtil.RTrim(AV8strRefe), 50, "%")
        cmqReferralSelect2.SetParameter(0, lV8strRefe)
        cmqReferralSelect2.ErrorMask = cmqReferralSelect2.ErrorMask Or ErrorMask.ReturnNull

        qReferralSelect2 = cmqReferralSelect2.FetchData()

        iCounter = 0
        ' The counter also caps the rows read. With maxRows -1 it never equals maxRows, so reading
        ' stops only when the rows run out; with maxRows 0 no row is added.
        While cmqReferralSelect2.HasMoreRows AndAlso iCounter <> maxRows


            m_ReferralID = dsDefault.Db.GetInt64(qReferralSelect2, 0, m__ReferralIDIsNull)


            m_ReferralDescription = dsDefault.Db.GetString(qReferralSelect2, 1, m__ReferralDescriptionIsNull)


            m_ReferralIsActive = dsDefault.Db.GetBoolean(qReferralSelect2, 2, m__ReferralIsActiveIsNull)

            ' Only ReferralID and ReferralDescription are copied into the new row; the query has
            ' already limited ReferralIsActive to 1.
            rowqReferral = vwReferralSet.qReferral.NewqReferralRow()

            ' IIf returns Object, so each null flag picks either DBNull.Value or the boxed value
            ' for the untyped column assignment.
            rowqReferral("ReferralID") = IIf(m__ReferralIDIsNull, DBNull.Value, m_ReferralID)
            rowqReferral("ReferralDescription") = IIf(m__ReferralDescriptionIsNull, DBNull.Value, m_ReferralDescription)
            Call AddRowQreferral()
            iCounter += 1
            cmqReferralSelect2.HasMoreRows = qReferralSelect2.Read()
        End While
        qReferralSelect2.Close()

        Cleanup()

    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' AcceptChanges marks each loaded row as Unchanged, so the data set reports no pending changes
    ''' after a fill.
    ''' </summary>
    Private Sub AddRowQreferral()
        vwReferralSet.qReferral.AddqReferralRow(rowqReferral)

        rowqReferral.AcceptChanges()

    End Sub

    ''' <summary>
    ''' The filter text is converted once when assigned and then inserted after WHERE in every
    ''' query; if it is never set, it concatenates as an empty string.
    ''' </summary>
    Public Property Filter() As String Implements IvwReferralDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qreferral()
        Order = New System.Collections.ArrayList()
        Order.Add(New OrderAttribute(Attribute.ReferralDescription, True))
    End Sub

    ''' <summary>
    ''' Casting the enum to an index requires attributeNames to keep the same order as the enum.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    Private Sub Initialize()
        ' The Tables resource manager is rebuilt from the executing assembly on every call.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8strRefe = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strRefe = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__ReferralIDIsNull = False
        m_ReferralID = 0

        m__ReferralDescriptionIsNull = False
        m_ReferralDescription = ""

        m__ReferralIsActiveIsNull = False
        m_ReferralIsActive = False

        ' With no explicit transaction, or one that has ended, the one stored in the thread's
        ' named data slot is used, so the read joins that transaction.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub

End Class
