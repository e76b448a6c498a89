' Reads the rows of the xStatus table whose StatusName contains a search text. The rows go either
' into a typed vwStatusDataSet through an adapter, or out as a live IDataReader. Each adapter Fill
' and FillPage overload ends in the overload that takes the search text. That overload resets
' state in Initialize, stores the text, rebuilds the ORDER BY strings from Order, opens a
' connection and calls executePrivate, which builds the SQL and copies the rows into xStatus.
' GetRecordCount runs a COUNT(*) with the same WHERE, and the reader class builds the same unpaged
' query in Open and keeps it open until Dispose or Close.
Option Strict Off

#Region "Imports"
Imports system.data.SqlClient
Imports system.data
Imports System.Data.Common
Imports Microsoft.VisualBasic
Imports System.Configuration
Imports Deklarit.Utils
Imports Deklarit.Data
#End Region

''' <summary>
''' Implements IDataAdapter for reading only: Update throws, and the schema, mapping and
''' table-mapping members return fixed values.
''' </summary>
Public Class vwStatusDataAdapter
    Implements IDataAdapter
    Implements IvwStatusDataAdapter

    ''' <summary>
    ''' One DataStore per adapter instance serves every fill and count, and Cleanup disposes it
    ''' after each of them.
    ''' </summary>
    Dim dsDefault As New DataStore ( New SqlServer2005Handler ( ), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName )
    Dim vwStatusSet As vwStatusDataSet
    Private resManager As Resources.ResourceManager
    Private resourceManagerTables As Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    Dim cmxStatusSelect1 As ReadWriteCommand
    ''' <summary>
    ''' Reader for the COUNT query in GetInternalRecordCount.
    ''' </summary>
    Dim xStatusSelect1 As IDataReader
    Dim daCurrentTransaction As IDbTransaction
    Dim filterCondition, filterString, filterStringCond, orderString, reverseOrderString As String
    Dim orderArray As ArrayList
    ''' <summary>
    ''' Holds a single parameter whose Value is the last search text, and the parameterless Fill and
    ''' FillPage overloads read it back from here.
    ''' </summary>
    Dim fillDataParameters() As DbParameter
    ''' <summary>
    ''' The row being built between NewxStatusRow in executePrivate and AddRowXstatus.
    ''' </summary>
    Dim rowxStatus As vwStatusDataSet.xStatusRow
    'Declarations for COUNT
    Dim m_RecordCount As Int32

    ''' <summary>
    ''' The default Order sorts by StatusName ascending, and both order strings are computed from it
    ''' before any call.
    ''' </summary>
    Public Sub New ( )
        Init_order_Xstatus ( )
        orderString = GetOrderString ( Order, True )
        reverseOrderString = GetOrderString ( Order, False )
    End Sub

    ''' <summary>
    ''' The getter always reports Passthrough and the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction ( ) As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set ( ByVal Value As System.Data.MissingMappingAction )

        End Set
    End Property

    ''' <summary>
    ''' The getter always reports Ignore and the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction ( ) As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set ( ByVal Value As System.Data.MissingSchemaAction )

        End Set
    End Property

    Public ReadOnly Property TableMappings ( ) As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each call, so mappings added to it are not
            ' kept.
            Dim collection As New Common.DataTableMappingCollection ( )
            Return collection
        End Get
    End Property

    Public Overridable Function FillSchema ( ByVal dataSet As DataSet, ByVal schemaType As SchemaType ) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the data set's existing tables without reading any schema, and schemaType is not
        ' used; an empty data set gives a zero-length array.
        Dim result ( dataSet.Tables.Count - 1 ) As DataTable
        dataSet.Tables.CopyTo ( result, 0 )
        Return result
    End Function

    Public Overridable Function Update ( ByVal dataSet As DataSet ) As Integer Implements System.Data.IDataAdapter.Update
        ' Rows are only read here, so writing them back through this adapter always throws.
        Throw New InvalidOperationException ( )
    End Function

    Public Overridable Function GetFillParameters ( ) As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' Created on first use and never attached to a command; it only carries the last
            ' search text, while the commands get their own @strStatus parameter.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory ( "System.Data.SqlClient" )
            Dim strStatusParam As DbParameter = factory.CreateParameter ( )
            strStatusParam.ParameterName = "strStatus"
            strStatusParam.DbType = DbType.AnsiString
            fillDataParameters = New DbParameter ( ) {strStatusParam}
        End If

        Return fillDataParameters
    End Function

    Private Sub SetFillParameters ( ByVal strStatus As String )
        If fillDataParameters Is Nothing Then
            GetFillParameters ( )
        End If
        ' Index 0 is the only entry GetFillParameters creates.
        fillDataParameters ( 0 ).Value = strStatus
    End Sub

    Public Overridable Overloads Function Fill ( ByVal dataSet As vwStatusDataSet, ByVal strStatus As String ) As Integer Implements IvwStatusDataAdapter.Fill
        ' Initialize clears AV8strStat, so it must run before the search text is stored two lines
        ' below, or the query would search for an empty text.
        Initialize ( )

        Me.vwStatusSet = dataSet

        SetFillParameters ( strStatus )
        AV8strStat = strStatus
        ' Recomputed on each call because Order may have been replaced after construction.
        orderString = GetOrderString ( Order, True )
        reverseOrderString = GetOrderString ( Order, False )
        ' Rows already in the table are counted first, so the return value covers only this call:
        ' for example 3 rows before and 10 after returns 7.
        Dim rowsBefore As Integer = dataSet.xStatus.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection ( daCurrentTransaction )
            ' startRow 0 with maxRows -1 selects the unpaged query and lets the read loop run to
            ' the last row.
            executePrivate ( 0, -1 )
        Finally
            ' Runs even when the query throws, so the DataStore is disposed on every path.
            Cleanup ( )
        End Try

        ' The number of rows added to the dataset's xStatus table.
        Return dataSet.xStatus.Rows.Count - rowsBefore
    End Function

    Public Overridable Overloads Function FillPage ( ByVal dataSet As vwStatusDataSet, ByVal strStatus As String, ByVal startRow As Int32, ByVal maxRows As Int32 ) As Integer Implements IvwStatusDataAdapter.FillPage
        Initialize ( )

        Me.vwStatusSet = dataSet

        SetFillParameters ( strStatus )
        AV8strStat = strStatus
        orderString = GetOrderString ( Order, True )
        reverseOrderString = GetOrderString ( Order, False )
        Try
            connDefault = dsDefault.GetReadWriteConnection ( daCurrentTransaction )
            executePrivate ( startRow, maxRows )
        Finally
            Cleanup ( )
        End Try
        ' Always returns 0, unlike Fill, which returns the number of rows added.
        Return 0
    End Function

    Public Overridable Overloads Function GetRecordCount ( ByVal strStatus As String ) As Integer Implements IvwStatusDataAdapter.GetRecordCount
        Try
            Initialize ( )
            ' Storing the text here means a later parameterless Fill reuses it.
            SetFillParameters ( strStatus )
            Return GetInternalRecordCount ( strStatus )
        Finally
            Cleanup ( )
        End Try
    End Function

    Private Overloads Function GetInternalRecordCount ( ByVal strStatus As String ) As Integer

        connDefault = dsDefault.GetReadWriteConnection ( daCurrentTransaction )

        Dim localWhere As String
        ' Built like the WHERE in executePrivate, so the count matches what an unpaged Fill
        ' returns for the same Filter and search text.
        localWhere = " WHERE " & filterString & "  TM1.[StatusName] like '%' + @strStatus + '%'"

        ' Filter applies as in Fill; Order does not affect the count.
        scmdbuf = "SELECT COUNT(*) FROM [xStatus] TM1" & localWhere & "  "

        cmxStatusSelect1 = connDefault.GetCommand ( scmdbuf, False )

        ' The guard keeps @strStatus from being added twice if GetCommand hands back a command
        ' that already carries it.
        If cmxStatusSelect1.IDbCommand.Parameters.Count = 0 Then ' Setting the parameters
            cmxStatusSelect1.IDbCommand.Parameters.Add ( dsDefault.GetDbParameter ( "@strStatus", DbType.AnsiString, 50 ) )
        End If
        ' Trailing spaces are trimmed and the value is padded to the 50-character parameter size
        ' with '%'. Because '%' is itself a LIKE wildcard, the padding still matches any tail.
        lV8strStat = StringUtil.PadRight ( StringUtil.RTrim ( strStatus ), 50, "%" )

        cmxStatusSelect1.SetParameter ( 0, lV8strStat )
        ' ORs in the ExceptionEnabled flag without clearing any bits already set in the mask.
        cmxStatusSelect1.ErrorMask = cmxStatusSelect1.ErrorMask Or ErrorMask.ExceptionEnabled

        xStatusSelect1 = cmxStatusSelect1.FetchData
        'This part is executed only when count is called
        If xStatusSelect1.IsDBNull ( 0 ) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xStatusSelect1.GetInt32 ( 0 )
        End If

        ' Only the reader is closed here; GetRecordCount's Finally disposes the DataStore.
        xStatusSelect1.Close ( )
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A vwStatusDataSet is filled directly; any other DataSet type is filled through a new
    ''' vwStatusDataSet merged into it.
    ''' </summary>
    Public Overridable Overloads Function Fill ( ByVal dataSet As DataSet ) As Integer Implements System.Data.IDataAdapter.Fill, IvwStatusDataAdapter.Fill
        Me.vwStatusSet = TryCast ( dataSet, vwStatusDataSet )
        If Me.vwStatusSet IsNot Nothing Then
            ' Resolves to the vwStatusDataSet overload, which reuses the stored search text.
            Return Fill ( Me.vwStatusSet )
        Else
            Me.vwStatusSet = New vwStatusDataSet
            Dim rowsLoaded As Integer = Fill ( Me.vwStatusSet )
            ' Merge copies the filled xStatus table into the caller's data set, adding the table
            ' there if it is missing.
            dataSet.Merge ( Me.vwStatusSet )
            Return rowsLoaded
        End If
    End Function

    Public Overridable Overloads Function FillPage ( ByVal dataSet As DataSet, ByVal startRow As Int32, ByVal maxRows As Int32 ) As Integer Implements IvwStatusDataAdapter.FillPage
        Me.vwStatusSet = TryCast ( dataSet, vwStatusDataSet )
        If Me.vwStatusSet IsNot Nothing Then
            ' Resolves to the vwStatusDataSet paging overload, which also needs a previously
            ' stored search text.
            Return FillPage ( Me.vwStatusSet, startRow, maxRows )
        Else
            Me.vwStatusSet = New vwStatusDataSet
            FillPage ( Me.vwStatusSet, startRow, maxRows )
            dataSet.Merge ( Me.vwStatusSet )
            Return 0
        End If

    End Function
  
    ''' <summary>
    ''' Reuses the search text stored by the last Fill, FillPage or GetRecordCount. Throws
    ''' ArgumentException if no search text was ever stored.
    ''' </summary>
    Public Overridable Overloads Function Fill ( ByVal dataSet As vwStatusDataSet ) As Integer Implements IvwStatusDataAdapter.Fill
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters ( 0 ).Value IsNot Nothing Then
            Return Fill ( dataSet, fillDataParameters ( 0 ).Value.ToString )
        Else
            Throw New ArgumentException
        End If

        Return 0
    End Function

    Public Overridable Overloads Function FillPage ( ByVal dataSet As vwStatusDataSet, ByVal startRow As Int32, ByVal maxRows As Int32 ) As Integer Implements IvwStatusDataAdapter.FillPage
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters ( 0 ).Value IsNot Nothing Then
            ' Needs a search text stored by an earlier call, exactly as the matching Fill overload
            ' does.
            FillPage ( dataSet, fillDataParameters ( 0 ).Value.ToString, startRow, maxRows )
        Else
            Throw New ArgumentException
        End If

        Return 0
    End Function

    Private m_StatusID As Int64
    Private scmdbuf, m_WhereString, sWhereSep As String
    Private m__StatusIDIsNull As Boolean
    Private m__StatusNameIsNull As Boolean
    Private m_StatusName As String
    Dim cmxStatusSelect2 As ReadWriteCommand
    Dim xStatusSelect2 As IDataReader
    Dim AV8strStat, lV8strStat As String
    ''' <summary>
    ''' Chooses one of three query shapes from startRow and maxRows, binds the search text and
    ''' appends each result row to vwStatusSet.xStatus. Both connDefault and vwStatusSet must be set
    ''' before the call. For example, startRow 0 with maxRows 5 produces SELECT TOP 5 with the
    ''' current ORDER BY.
    ''' </summary>
    Public Sub executePrivate ( ByVal startRow As Integer, ByVal maxRows As Integer )


        ''FOR MULTI ORDER BY CLAUSE
        'MOST IMPORTANT LINES FOR MULTI ORDER BY 
        m_WhereString = " WHERE " & filterString & "  TM1.[StatusName] like '%' + @strStatus + '%'"
        'END OF MOST IMPORTANT LINES
        If maxRows >= 0 AndAlso startRow = 0 Then
            'CASE WITH ONLY TOP NUMBER AND NO STARTING ROW SPECIFIED
            scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[StatusID], TM1.[StatusName]  FROM [xStatus] TM1" & m_WhereString & "" & orderString & ""
        ElseIf maxRows >= 0 Then
            'CASE WITH STARTING ROW AND LAST ROW
            If String.Compare ( m_WhereString.TrimEnd ( " "c ), "".TrimEnd ( " "c ), False, System.Globalization.CultureInfo.CurrentCulture ) = 0 Then
                sWhereSep = " WHERE "
            Else
                sWhereSep = " AND "
            End If
            ' ROW_NUMBER numbers rows from 1 in the current order, so startRow 20 with maxRows 10
            ' keeps DK_PAGENUM 21 to 30.
            scmdbuf = " SELECT * FROM ( " &
                    "SELECT  TM1.[StatusID], TM1.[StatusName], ROW_NUMBER() OVER " & " ( " & orderString & " ) AS DK_PAGENUM  " & " FROM [xStatus] TM1 " &
                                            m_WhereString &
    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & ( startRow + 1 ).ToString & " AND " & ( startRow + maxRows ).ToString
        Else
            'CASE WITH NO TOP AND NO START ROW , USUAL SELECT BEHAVIOR
            scmdbuf = "SELECT TM1.[StatusID], TM1.[StatusName] FROM [xStatus] TM1" & m_WhereString & "" & orderString & " "
        End If
        cmxStatusSelect2 = connDefault.GetCommand ( scmdbuf, False )

        If cmxStatusSelect2.IDbCommand.Parameters.Count = 0 Then ' Setting the parameters
            cmxStatusSelect2.IDbCommand.Parameters.Add ( dsDefault.GetDbParameter ( "@strStatus", DbType.AnsiString, 50 ) )
        End If
        ' Reads the AV8strStat stored by the caller, so it must be assigned after Initialize and
        ' before this method runs.
        lV8strStat = StringUtil.PadRight ( StringUtil.RTrim ( AV8strStat ), 50, "%" )

        cmxStatusSelect2.SetParameter ( 0, lV8strStat )
        cmxStatusSelect2.ErrorMask = cmxStatusSelect2.ErrorMask Or ErrorMask.ExceptionEnabled

        xStatusSelect2 = cmxStatusSelect2.FetchData

        Dim i As Int32
        i = 0
        ' maxRows -1 never equals i, so the unpaged case reads every row; otherwise the loop stops
        ' after maxRows rows even if the query returned more.
        Do While cmxStatusSelect2.HasMoreRows AndAlso i <> maxRows
            ' The Db getters set the null flags, which decide below whether DBNull or the value
            ' goes into the row.
            m_StatusID = dsDefault.Db.GetInt64 ( xStatusSelect2, 0, m__StatusIDIsNull )
            m_StatusName = dsDefault.Db.GetString ( xStatusSelect2, 1, m__StatusNameIsNull )
            rowxStatus = vwStatusSet.xStatus.NewxStatusRow

            ' IIf evaluates both branches, which does no harm here because both are plain values.
            rowxStatus ( "StatusID" ) = IIf ( m__StatusIDIsNull, Convert.DBNull, m_StatusID )
            rowxStatus ( "StatusName" ) = IIf ( m__StatusNameIsNull, Convert.DBNull, m_StatusName )

            AddRowXstatus ( )
            i = i + 1
            ' Read moves to the next row, and its result becomes the next loop test.
            cmxStatusSelect2.HasMoreRows = xStatusSelect2.Read
        Loop
        xStatusSelect2.Close ( )

        ' Disposes the DataStore here as well; the caller's Finally then calls Cleanup again.
        Cleanup ( ) ' To ensure all connections are closed
    End Sub

    Protected Sub Cleanup ( )
        dsDefault.Dispose ( )
    End Sub

    Private Sub AddRowXstatus ( )
        Me.vwStatusSet.xStatus.AddxStatusRow ( rowxStatus )
        ' AcceptChanges marks the row Unchanged, so loaded rows do not appear as pending inserts
        ' in the data set.
        rowxStatus.AcceptChanges ( )
    End Sub
    ''' <summary>
    ''' If this is left Nothing, or set to a transaction whose connection is gone, Initialize
    ''' replaces it with the transaction from the thread slot.
    ''' </summary>
    Public Property Transaction ( ) As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set ( ByVal Value As IDbTransaction )
            daCurrentTransaction = Value
        End Set
    End Property


    ''' <summary>
    ''' Pairs a column with a sort direction; the column's SQL text is looked up once, at
    ''' construction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New ( ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean )
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames ( Me.OrderAttributeName )
        End Sub
        Public Sub New ( ByVal orderAttributeName As Attribute )
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames ( Me.OrderAttributeName )
        End Sub
    End Class

    Public Enum Attribute As Integer
        StatusID
        StatusName
    End Enum

    ''' <summary>
    ''' Indexed by Attribute's integer value, so the entries must stay in the enum's order (StatusID
    ''' 0, StatusName 1).
    ''' </summary>
    Private Shared attributeNames ( ) As String = New String ( ) {"TM1.[StatusID]", "TM1.[StatusName]"}

    Public Property Order ( ) As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set ( ByVal value As System.Collections.ArrayList )
            orderArray = value
        End Set
    End Property


    ''' <summary>
    ''' Builds the ORDER BY text from the list. StatusName ascending gives " ORDER BY
    ''' TM1.[StatusName]" for True and the same text with " DESC" for False, and an empty list gives
    ''' "".
    ''' </summary>
    Public Shared Function GetOrderString ( ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean ) As String
        Dim OrderAttr As OrderAttribute
        Dim tempOrder, currentFieldOrder As String
        tempOrder = ""
        currentFieldOrder = ""
        If ListOrder.Count > 0 Then
            currentFieldOrder = " ORDER BY "
        End If
        For Each OrderAttr In ListOrder
            ' False flips every entry, giving the exact reverse of the stored order.
            If OrderAttr.OrderAttributeAscending = AscendingOrder Then
                tempOrder = tempOrder & currentFieldOrder & " " & OrderAttr.OrderAttributeString
            Else
                tempOrder = tempOrder & currentFieldOrder & " " & OrderAttr.OrderAttributeString & " DESC"
            End If
            ' Only the first entry gets ORDER BY; each later one is joined with a comma.
            currentFieldOrder = ", "
        Next
        Return tempOrder
    End Function
    Public Property Filter ( ) As String Implements IvwStatusDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set ( ByVal Value As String )
            filterCondition = Value
            ' The resulting text is inserted verbatim between WHERE and the StatusName condition
            ' in every query.
            filterString = QueryHelper.AddFilterString ( filterCondition )
        End Set
    End Property

    Private Sub Init_order_Xstatus ( )
        Me.Order = New ArrayList
        ' StatusName ascending is the default sort, matching the one set up in the constructor.
        Me.Order.Add ( New OrderAttribute ( Attribute.StatusName, True ) )
    End Sub

    Public Shared Function GetAttributeName ( ByVal attribute As Attribute ) As String
        ' An Attribute value outside the enum's range fails the array lookup with
        ' IndexOutOfRangeException.
        Return attributeNames ( attribute )
    End Function

    Private Sub Initialize ( )
        resManager = ResourceManager.Instance
        resourceManagerTables = New Resources.ResourceManager ( "Tables", System.Reflection.Assembly.GetExecutingAssembly )
        AV8strStat = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strStat = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__StatusIDIsNull = False
        m_StatusID = 0
        m__StatusNameIsNull = False
        m_StatusName = ""
        ' With no explicit Transaction, or one that has ended, the transaction stored in the
        ' thread's named slot is picked up, so fills on that thread run inside it.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = DirectCast ( System.Threading.Thread.GetData ( System.Threading.Thread.GetNamedDataSlot ( DeklaritTransaction.TransactionSlotName ) ), IDbTransaction )
        End If
    End Sub

End Class

''' <summary>
''' Gives forward-only access to the same StatusName search as the adapter. Each Open creates a
''' fresh DataStore and connection, and Dispose or Close releases the reader, then the connection,
''' then the DataStore.
''' </summary>
Public Class vwStatusDataReader
    Implements IDisposable

    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmxStatusSelect3 As ReadWriteCommand
    Dim xStatusSelect3 As IDataReader
    Dim daCurrentTransaction As IDbTransaction
    Dim filterCondition, filterString, filterStringCond, orderString, reverseOrderString As String
    Dim orderArray As ArrayList

    Public Sub New ( )
        Init_order_Xstatus ( )
        orderString = GetOrderString ( Order, True )
        reverseOrderString = GetOrderString ( Order, False )
    End Sub

    Private Sub init_reader ( )
        Initialize ( )
        orderString = GetOrderString ( Order, True )
        reverseOrderString = GetOrderString ( Order, False )
        ' A new DataStore for each Open, which Cleanup disposes when the reader is disposed.
        dsDefault = New DataStore ( New SqlServer2005Handler ( ), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName )
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction ( ) As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set ( ByVal Value As IDbTransaction )
            daCurrentTransaction = Value
        End Set
    End Property

    Private scmdbuf, m_WhereString As String
    Private m_Disposed, m_Closed As Boolean
    Private lV8strStat As String

    Public Function Open ( ByVal strStatus As String ) As IDataReader

        ' Releases anything left over from an earlier Open. On the first call every field is
        ' Nothing, so this only sets m_Disposed, which init_reader clears again.
        Dispose ( )
        init_reader ( )
        m_Closed = False


        connDefault = dsDefault.GetReadWriteConnection ( daCurrentTransaction )

        ' The same WHERE as the adapter, so both classes return the same rows for the same Filter
        ' and search text.
        m_WhereString = " WHERE " & filterString & "  TM1.[StatusName] like '%' + @strStatus + '%'"

        scmdbuf = "SELECT TM1.[StatusID], TM1.[StatusName] FROM [xStatus] TM1" & m_WhereString & " " & orderString & "  "

        cmxStatusSelect3 = connDefault.GetCommand ( scmdbuf, False )

        If cmxStatusSelect3.IDbCommand.Parameters.Count = 0 Then ' Setting the parameters
            cmxStatusSelect3.IDbCommand.Parameters.Add ( dsDefault.GetDbParameter ( "@strStatus", DbType.AnsiString, 50 ) )
        End If
        ' Padded exactly as in the adapter, so the LIKE matches the same rows.
        lV8strStat = StringUtil.PadRight ( StringUtil.RTrim ( strStatus ), 50, "%" )

        cmxStatusSelect3.SetParameter ( 0, lV8strStat )
        cmxStatusSelect3.ErrorMask = cmxStatusSelect3.ErrorMask Or ErrorMask.ExceptionEnabled

        ' The configured behavior applies only when no transaction is set; with a transaction, the
        ' reader opens with CommandBehavior.Default.
        xStatusSelect3 = cmxStatusSelect3.ExecuteReader ( IIf ( daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default ) )

        ' The caller reads from the returned reader but must still call Dispose or Close here, so
        ' the connection and DataStore are released.
        Return xStatusSelect3
    End Function

    Public Sub Dispose ( ) Implements IDisposable.Dispose
        ' The flag turns repeated Dispose or Close calls into no-ops until the next Open resets
        ' it.
        If Not m_Disposed Then
            m_Disposed = True
            ' Nested Finally blocks make the connection close and the DataStore disposal run even
            ' if an earlier step throws.
            Try
                If xStatusSelect3 IsNot Nothing Then xStatusSelect3.Close ( )
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close ( )
                Finally
                    Cleanup ( )
                End Try
            End Try
        End If
    End Sub

    Public Sub Close ( )
        Dispose ( )
    End Sub

    Public Property Order ( ) As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set ( ByVal value As System.Collections.ArrayList )
            orderArray = value
        End Set
    End Property

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New ( ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean )
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames ( Me.OrderAttributeName )
        End Sub
        Public Sub New ( ByVal orderAttributeName As Attribute )
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames ( Me.OrderAttributeName )
        End Sub
    End Class

    Public Enum Attribute As Integer
        StatusID
        StatusName
    End Enum

    Private Shared attributeNames ( ) As String = New String ( ) {"TM1.[StatusID]", "TM1.[StatusName]"}

    Public Shared Function GetOrderString ( ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean ) As String
        Dim OrderAttr As OrderAttribute
        Dim tempOrder, currentFieldOrder As String
        tempOrder = ""
        currentFieldOrder = ""
        If ListOrder.Count > 0 Then
            currentFieldOrder = " ORDER BY "
        End If
        For Each OrderAttr In ListOrder
            If OrderAttr.OrderAttributeAscending = AscendingOrder Then
                tempOrder = tempOrder & currentFieldOrder & " " & OrderAttr.OrderAttributeString
            Else
                tempOrder = tempOrder & currentFieldOrder & " " & OrderAttr.OrderAttributeString & " DESC"
            End If
            currentFieldOrder = ", "
        Next
        Return tempOrder
    End Function
    Public Property Filter ( ) As String
        Get
            Return filterCondition
        End Get
        Set ( ByVal Value As String )
            filterCondition = Value
            filterString = QueryHelper.AddFilterString ( filterCondition )
        End Set
    End Property

    Private Sub Init_order_Xstatus ( )
        Me.Order = New ArrayList
        Me.Order.Add ( New OrderAttribute ( Attribute.StatusName, True ) )
    End Sub

    Public Shared Function GetAttributeName ( ByVal attribute As Attribute ) As String
        Return attributeNames ( attribute )
    End Function

    Protected Sub Cleanup ( )
        ' The null check covers Dispose being called before any Open, when no DataStore exists
        ' yet.
        If dsDefault IsNot Nothing Then dsDefault.Dispose ( )
    End Sub

    Private Sub Initialize ( )
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strStat = ""
        ' Same fallback as the adapter: a missing or ended transaction is replaced by the one in
        ' the thread's named slot.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = DirectCast ( System.Threading.Thread.GetData ( System.Threading.Thread.GetNamedDataSlot ( DeklaritTransaction.TransactionSlotName ) ), IDbTransaction )
        End If
    End Sub

End Class
