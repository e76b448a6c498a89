' Loads users joined to their privilege descriptions into the xUsers table of a vwUsersDataSet,
' filtered by a name substring, a privilege-description substring and an active flag, and counts
' the same rows. Each public Fill, FillPage or GetRecordCount call first runs Initialize to reset
' per-call fields and pick a transaction. It then stores the arguments both as fill parameters and
' in instance fields, rebuilds the ORDER BY text from Order and opens a connection. Finally it
' either runs a COUNT query or hands off to executePrivate, which builds the SELECT and copies
' each row into the data set. The steps pass state through instance fields rather than arguments,
' so calls on one instance share that state, and Cleanup disposes the data store at the end of
' each call. Writing back is not supported.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwUsersDataAdapter
Implements IDataAdapter, IvwUsersDataAdapter

    ' mapping between table and data adapter column names
    Private Shared attributeNames() As String = New String() _
{"TM1.[UserID]", _
 "TM1.[UserName]", _
 "TM1.[UserPassword]", _
 "T2.[PrivilegeDescription]", _
 "TM1.[PrivilegeID]", _
 "TM1.[UserIsActive]"}

    ' Attribute enumeration
    Public Enum Attribute
        ''' <summary>
        ''' The enum values are used as indexes into attributeNames, so members and array entries
        ''' must stay in the same order; for example PrivilegeDescription is 3 and maps to
        ''' T2.[PrivilegeDescription].
        ''' </summary>
        UserID
        UserName
        UserPassword
        PrivilegeDescription
        PrivilegeID
        UserIsActive
    End Enum

    ' ordering attribute
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        ''' <summary>
        ''' OrderAttributeString is fixed from the enum at construction, so changing
        ''' OrderAttributeName afterwards does not change the column that GetOrderString emits.
        ''' </summary>
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal isAscending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = isAscending
            OrderAttributeString = vwUsersDataAdapter.attributeNames(CType(OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = vwUsersDataAdapter.attributeNames(CType(OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Target data set for the current fill; Fill(DataSet) and FillPage(DataSet) overwrite it, and
    ''' executePrivate and AddRowXusers add rows to its xUsers table.
    ''' </summary>
    Private vwUsersSet As vwUsersDataSet

    ''' <summary>
    ''' Passed to GetReadWriteConnection on each call; Initialize replaces it from the thread slot
    ''' when it is Nothing or has no connection.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction

    ''' <summary>
    ''' Raw Filter text as set; only its QueryHelper form in filterString reaches the SQL.
    ''' </summary>
    Private filterCondition As String

    ' Filter by attribute names and values
    Private filterString As String
    Private filterStringCond As String

    ' local order strings
    Private orderString As String
    Private reverseOrderString As String

    ' ordering array
    Private orderArray As ArrayList

    ' fill method parameters
    Private fillDataParameters() As DbParameter

    ' our reusable row
    Private rowxUsers As vwUsersDataSet.xUsersRow

   ' fields

    Private m_RecordCount As Integer


    Private m_UserID As Int64

    Private m_PrivilegeID As Int64


    ' temporary variable
    Private scmdbuf As String

    ' where string
    Private m_WhereString As String

    ' temporary separator (for page command)
    Private sWhereSep As String

    Private AV10blnIsA As Boolean
    ' is null indicators

    Private m__UserIDIsNull As Boolean


    Private m__UserNameIsNull As Boolean

    Private m__UserPasswordIsNull As Boolean

    Private m__PrivilegeDescriptionIsNull As Boolean

    Private m__PrivilegeIDIsNull As Boolean

    Private m__UserIsActiveIsNull As Boolean

    ' value temporary variables

    Private m_UserIsActive As Boolean

    Private AV8strName As String
    ' stringlist to truncate (before fill)

    Private AV9strDesc As String
    ' stringlist to truncate (before fill)
    Private lV8strName As String
    ' padded AV8strName
    Private lV9strDesc As String
    ' padded AV9strDesc


    ' field variables
    Private m_UserName As String

    Private m_UserPassword As String

    Private m_PrivilegeDescription As String

    ' the datastore object
    Private dsDefault As Deklarit.Data.DataStore

    ' resource manager to get error, warning and information messages
    Private resourceManager As System.Resources.ResourceManager

    ' tables resource manager
    Dim resourceManagerTables As System.Resources.ResourceManager

    ' the database connection
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ' data access variables
    Private cmxUsersSelect1 As Deklarit.Data.ReadWriteCommand
    Private xUsersSelect1 As IDataReader
    Private cmxUsersSelect2 As Deklarit.Data.ReadWriteCommand
    Private xUsersSelect2 As IDataReader




    ''' <summary>
    ''' The data store is created once here, from Configuration.ConnectionString and the thread-slot
    ''' name used for ambient transactions. The default order is UserName ascending, and each fill
    ''' recomputes the order strings built here, so later changes to Order still apply.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xusers()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub


    ' the transaction to use
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
        End Set
    End Property

    ''' <summary>
    ''' Holds OrderAttribute items; GetOrderString converts each item to OrderAttribute, so any
    ''' other object type in the list throws an InvalidCastException when a fill builds its SQL.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the ORDER BY clause from the list. An item whose direction equals AscendingOrder is
    ''' emitted plain, and any other gets DESC. For one ascending UserName item, True gives ' ORDER
    ''' BY  TM1.[UserName]' and False gives ' ORDER BY  TM1.[UserName] DESC'. An empty list gives an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderItem As OrderAttribute
        Dim sOrderString As String = ""
        Dim sPrefix As String = ""
        If ListOrder.Count > 0 Then
            sPrefix = " ORDER BY "
        End If
        For Each orderItem In ListOrder
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                sOrderString = sOrderString + sPrefix + " " + orderItem.OrderAttributeString
            Else
                sOrderString = sOrderString + sPrefix + " " + orderItem.OrderAttributeString + " DESC"
            End If
            ' After the first item the separator becomes a comma, so adding a descending UserID
            ' item gives ' ORDER BY  TM1.[UserName],  TM1.[UserID] DESC' for True.
            sPrefix = ", "

        Next
        Return sOrderString

    End Function

    ''' <summary>
    ''' Always reports Passthrough; the setter discards any value assigned.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; assignments are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on every access, so mappings added through it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Adds no schema: it returns the data set's existing tables as an array, empty when the set
    ''' has none, and ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' The adapter is read-only: every Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Counts rows matching the same criteria a fill would use, applying Filter but not paging.
    ''' Initialize runs first to choose the transaction, and the arguments are also saved as fill
    ''' parameters, so a later parameterless Fill reuses them. Cleanup in Finally disposes the data
    ''' store even when the query fails.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IvwUsersDataAdapter.GetRecordCount
      Try
        Initialize()
        SetFillParameters(strName, strDescription, blnIsActive)
        Return GetInternalRecordCount(strName, strDescription, blnIsActive)
      Finally
        Cleanup()
      End Try

    End Function


    ''' <summary>
    ''' Builds and runs a COUNT(*) over the same join and WHERE clause that executePrivate uses,
    ''' reading the search values from its arguments rather than the AV fields.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer


        'Update last connection usage
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' The count query applies the Filter property as a fill does, but not Order.
        Dim whereSearchString As String = " WHERE " + filterString + "  (TM1.[UserName] like '%' + @strName + '%') AND (T2.[PrivilegeDescription] like '%' + @strDescription + '%') AND (TM1.[UserIsActive] = @blnIsActive)"

        scmdbuf = "SELECT COUNT(*) FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" + whereSearchString + "  "

        ' Create preparedCommand
        cmxUsersSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Set parameters
        If cmxUsersSelect1.IDbCommand.Parameters.Count = 0 Then
            ' Parameters are added only when the command has none; their order @strName,
            ' @strDescription, @blnIsActive must match SetParameter indexes 0, 1 and 2.
            cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
            cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 50))
            cmxUsersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
        End If

        'Prepare string parameters

        lV8strName = StringUtil.PadRight(StringUtil.RTrim(strName), 50, "%")
        ' Each search text is right-trimmed and padded with % to 50 characters. With the % already
        ' around it in the SQL, 'ann  ' becomes 'ann' followed by 47 % signs and matches any value
        ' containing 'ann'. An empty text becomes 50 % signs and matches every non-null value.
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 50, "%")

        cmxUsersSelect1.SetParameter(0, lV8strName)
        cmxUsersSelect1.SetParameter(1, lV9strDesc)
        cmxUsersSelect1.SetParameter(2, blnIsActive)


        ' Set error masks
        cmxUsersSelect1.ErrorMask = cmxUsersSelect1.ErrorMask Or ErrorMask.NoCurrentRow

        ' fetch data
        xUsersSelect1 = cmxUsersSelect1.FetchData()

        ' Check db null

        If xUsersSelect1.IsDBNull(0) Then
            ' A NULL count is read as zero.
            m_RecordCount = 0
        Else
            Me.m_RecordCount = xUsersSelect1.GetInt32(0)
        End If


        ' Close reader

        xUsersSelect1.Close()
        ' The count also stays in m_RecordCount until the next Initialize resets it.
        Return m_RecordCount

    End Function

    ''' <summary>
    ''' Both paths end in the parameterless typed Fill, so the saved fill parameters must already
    ''' hold values.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IvwUsersDataAdapter.Fill, System.Data.IDataAdapter.Fill
        ' Any other DataSet type is filled through a new vwUsersDataSet merged into it.
        vwUsersSet = TryCast(dataSet, vwUsersDataSet)
        If Not vwUsersSet Is Nothing Then
            Return Fill(vwUsersSet)
        Else
            vwUsersSet = New vwUsersDataSet
            Dim rowsLoaded As Integer = Fill(vwUsersSet)
            dataSet.Merge(vwUsersSet)
            Return rowsLoaded
        End If
    End Function

    ''' <summary>
    ''' Same dispatch as Fill(DataSet), but both paths return 0 rather than a row count, and an
    ''' untyped set receives the page through Merge.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        vwUsersSet = TryCast(dataSet, vwUsersDataSet)
        If Not vwUsersSet Is Nothing Then
            Return FillPage(vwUsersSet, startRow, maxRows)
        Else
            vwUsersSet = New vwUsersDataSet
            FillPage(vwUsersSet, startRow, maxRows)
            dataSet.Merge(vwUsersSet)
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Reuses the parameters from the last Fill, FillPage or GetRecordCount, or values set through
    ''' GetFillParameters. The third must parse as True or False. With no parameters or values yet
    ''' this throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwUsersDataSet) As Integer Implements IvwUsersDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), Boolean.Parse(fillDataParameters(2).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Reuses the saved fill parameters as the typed Fill does, throwing ArgumentException when any
    ''' value is missing; it always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), Boolean.Parse(fillDataParameters(2).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0

    End Function

    ''' <summary>
    ''' Builds the SELECT from m_WhereString and orderString and loads the rows into vwUsersSet. It
    ''' relies on the caller having set connDefault, vwUsersSet, the AV search fields and
    ''' orderString, as Fill and FillPage do. It ends by disposing the data store through Cleanup. A
    ''' negative maxRows means no limit.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim i As Integer

        ' The QueryHelper form of Filter sits between WHERE and the fixed conditions, so it must
        ' join them as valid SQL; when Filter was never set, filterString is Nothing, which
        ' concatenates as an empty string.
        m_WhereString = " WHERE " + filterString + "  (TM1.[UserName] like '%' + @strName + '%') AND (T2.[PrivilegeDescription] like '%' + @strDescription + '%') AND (TM1.[UserIsActive] = @blnIsActive)"


        If maxRows >= 0 Then
            ' The first page uses TOP: startRow 0 and maxRows 10 return the first 10 rows in
            ' orderString order.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[UserID], TM1.[UserName], TM1.[UserPassword], T2.[PrivilegeDescription], TM1.[PrivilegeID], TM1.[UserIsActive]  FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" + m_WhereString + "" + orderString + ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' Later pages number the rows with ROW_NUMBER over the same ordering and keep a
                ' window: startRow 20 and maxRows 10 select DK_PAGENUM 21 through 30.
                scmdbuf = " SELECT * FROM ( SELECT "
                scmdbuf = scmdbuf + " TM1.[UserID], TM1.[UserName], TM1.[UserPassword], T2.[PrivilegeDescription], TM1.[PrivilegeID], TM1.[UserIsActive],"
                scmdbuf = scmdbuf + " ROW_NUMBER() OVER "
                scmdbuf = scmdbuf + " ( " + orderString + " ) AS DK_PAGENUM "
                scmdbuf = scmdbuf + "  FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID]) "
                scmdbuf = scmdbuf + m_WhereString
                scmdbuf = scmdbuf + " )"
                scmdbuf = scmdbuf + " AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            ' A negative maxRows selects every matching row, ordered.
            scmdbuf = "SELECT TM1.[UserID], TM1.[UserName], TM1.[UserPassword], T2.[PrivilegeDescription], TM1.[PrivilegeID], TM1.[UserIsActive]" + " FROM ([xUsers] TM1 INNER JOIN [xPrivileges] T2 ON T2.[PrivilegeID] = TM1.[PrivilegeID])" + m_WhereString + "" + orderString + " "
        End If

        ' Create preparedCommand
        cmxUsersSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' Set parameters
        If cmxUsersSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
            cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 50))
            cmxUsersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
        End If

        ' Initializes values

        'Prepare string parameters

        lV8strName = StringUtil.PadRight(StringUtil.RTrim(Me.AV8strName), 50, "%")
        ' Same padding as GetInternalRecordCount, but taken from the AV fields that Fill and
        ' FillPage set rather than from arguments.
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(Me.AV9strDesc), 50, "%")

        cmxUsersSelect2.SetParameter(0, lV8strName)
        cmxUsersSelect2.SetParameter(1, lV9strDesc)
        cmxUsersSelect2.SetParameter(2, Me.AV10blnIsA)


        ' Set error masks
        cmxUsersSelect2.ErrorMask = cmxUsersSelect2.ErrorMask Or ErrorMask.NoCurrentRow

        ' fetch data
        xUsersSelect2 = cmxUsersSelect2.FetchData()

        ' loop to retrieve values
        i = 0
        ' The loop stops at the end of the data or after maxRows rows; with maxRows -1, i never
        ' equals it, so every row is read. Each Read at the bottom of the loop refreshes
        ' HasMoreRows.
        While (cmxUsersSelect2.HasMoreRows) AndAlso (i <> maxRows)

            ' copy column(s) to field(s)

            m_UserID = dsDefault.Db.GetInt64(xUsersSelect2, 0, m__UserIDIsNull)

            m_UserName = dsDefault.Db.GetString(xUsersSelect2, 1, m__UserNameIsNull)

            m_UserPassword = dsDefault.Db.GetString(xUsersSelect2, 2, m__UserPasswordIsNull)

            m_PrivilegeDescription = dsDefault.Db.GetString(xUsersSelect2, 3, m__PrivilegeDescriptionIsNull)

            m_PrivilegeID = dsDefault.Db.GetInt64(xUsersSelect2, 4, m__PrivilegeIDIsNull)

            m_UserIsActive = dsDefault.Db.GetBoolean(xUsersSelect2, 5, m__UserIsActiveIsNull)


            m_PrivilegeDescription = dsDefault.Db.GetString(xUsersSelect2, 3, m__PrivilegeDescriptionIsNull)

            'Create a row


            rowxUsers = vwUsersSet.xUsers.NewxUsersRow


            ' IIf evaluates both branches and returns Object, so for a null column the default
            ' value read is computed but DBNull.Value is stored.
            rowxUsers.Item("UserID") = IIf(m__UserIDIsNull, DBNull.Value, m_UserID)


            rowxUsers.Item("UserName") = IIf(m__UserNameIsNull, DBNull.Value, m_UserName)


            rowxUsers.Item("UserPassword") = IIf(m__UserPasswordIsNull, DBNull.Value, m_UserPassword)


            rowxUsers.Item("PrivilegeDescription") = IIf(m__PrivilegeDescriptionIsNull, DBNull.Value, m_PrivilegeDescription)


            rowxUsers.Item("PrivilegeID") = IIf(m__PrivilegeIDIsNull, DBNull.Value, m_PrivilegeID)


            rowxUsers.Item("UserIsActive") = IIf(m__UserIsActiveIsNull, DBNull.Value, m_UserIsActive)


            ' Add the row to the table
            AddRowXusers()

            ' iterate row counter
            i = i + 1

            'Read record and store reader values
            cmxUsersSelect2.HasMoreRows = xUsersSelect2.Read()


        End While

        ' Close reader
        xUsersSelect2.Close()


        ' Disposes the data store here, and the calling Fill or FillPage disposes it again in its
        ' Finally block.
        Cleanup()

    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each loaded row Unchanged, so the new rows do not show as pending
    ''' inserts in the data set.
    ''' </summary>
    Private Sub AddRowXusers()
        vwUsersSet.xUsers.AddxUsersRow(rowxUsers)
        rowxUsers.AcceptChanges()
    End Sub

    ' the filter
    Public Property [Filter]() As String Implements IvwUsersDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
            filterCondition = value
            ' The SQL form is recomputed on every set, and the next fill or count picks it up.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    'Initializes xUsers order array
    Private Sub Init_order_Xusers()

        ' Default sort is UserName ascending; Fill and FillPage rebuild the ORDER BY from Order on
        ' every call, so changes made to it before a fill apply to that fill.
        Order = New ArrayList
        Order.Add(New OrderAttribute(vwUsersDataAdapter.Attribute.UserName, True))

    End Sub

    ' Get attribute name
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Indexes the shared column array by the enum's integer value, giving for example
        ' T2.[PrivilegeDescription] for PrivilegeDescription.
        Return attributeNames(CType(attribute, Integer))
    End Function

    ''' <summary>
    ''' Resets the per-call state before each fill. The transaction from the current thread's named
    ''' data slot is used when no Transaction was set explicitly, or when the one held has ended.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        ' Search values, buffers and read fields are all reset, so nothing from an earlier call
        ' carries into the next one.
        Me.AV8strName = ""
        Me.AV9strDesc = ""


        Me.AV10blnIsA = False

        scmdbuf = ""
        m_WhereString = ""
        lV8strName = ""
        lV9strDesc = ""

        m_RecordCount = 0
        sWhereSep = ""
        m__UserIDIsNull = False

        m_UserID = 0
        m__UserNameIsNull = False

        m_UserName = ""
        m__UserPasswordIsNull = False

        m_UserPassword = ""
        m__PrivilegeDescriptionIsNull = False

        m_PrivilegeDescription = ""
        m__PrivilegeIDIsNull = False

        m_PrivilegeID = 0
        m__UserIsActiveIsNull = False

        m_UserIsActive = False


        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If

    End Sub
#Region " TableAdapter Methods "


#Region " Fill "

    ''' <summary>
    ''' Fill
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IvwUsersDataAdapter.Fill
        ' Initialize runs before the search values are stored, because it resets the AV fields to
        ' empty values and would otherwise wipe them.
        Initialize()

        ' set table
        vwUsersSet = dataSet

        ' set fill parameters
        SetFillParameters(strName, strDescription, blnIsActive)

        ' set local variables
        Me.AV8strName = strName
        Me.AV9strDesc = strDescription


        Me.AV10blnIsA = blnIsActive


        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Counting rows before and after makes the return value only the rows this call added:
        ' with 5 existing rows and 3 loaded, it returns 3.
        Dim rowsBefore As Integer = dataSet.xUsers.Rows.Count

        Try

            ' get connection
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            ' Start row 0 and maxRows -1 select every matching row without paging.
            executePrivate(0, -1)

        Finally

            Cleanup()

        End Try


        Return dataSet.xUsers.Rows.Count - rowsBefore
    End Function

#End Region

#Region " FillPage "

    ''' <summary>
    ''' FillPage
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwUsersDataAdapter.FillPage
        ' Same sequence as Fill; executePrivate chooses the page from startRow and maxRows, and no
        ' row count is reported.
        Initialize()

        ' set table
        vwUsersSet = dataSet

        ' set fill parameters
        SetFillParameters(strName, strDescription, blnIsActive)

        ' set local variables
        Me.AV8strName = strName
        Me.AV9strDesc = strDescription


        Me.AV10blnIsA = blnIsActive


        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try

            ' get connection
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

            executePrivate(startRow, maxRows)

        Finally

            Cleanup()

        End Try


        Return 0
    End Function

#End Region


#Region " GetFillParameters "

    ''' <summary>
    ''' GetFillParameters
    ''' </summary>
    ''' <returns>Returns an array of parameters used in fill method</returns>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The three parameters are created once through the SqlClient provider factory, with names
        ' lacking the @ prefix and no values. Later calls return the same array, so values a
        ' caller assigns to it are what the parameterless Fill and FillPage read.
        If fillDataParameters Is Nothing Then

            Dim f As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As DbParameter

            parameter = f.CreateParameter()
            parameter.ParameterName = "strName"
            parameter.DbType = DbType.AnsiString
            Dim parameter2 As DbParameter
            parameter2 = f.CreateParameter()
            parameter2.ParameterName = "strDescription"
            parameter2.DbType = DbType.AnsiString
            Dim parameter3 As DbParameter
            parameter3 = f.CreateParameter()
            parameter3.ParameterName = "blnIsActive"
            parameter3.DbType = DbType.Boolean
            fillDataParameters = New DbParameter() {parameter, parameter2, parameter3}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' SetFillParameters
    ''' </summary>
    Private Sub SetFillParameters(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean)
        ' Overwrites the values in the shared array on each fill or count, so they hold the last
        ' arguments used.
        If fillDataParameters Is Nothing Then

            GetFillParameters()

        End If
        fillDataParameters(0).Value = strName
        fillDataParameters(1).Value = strDescription
        fillDataParameters(2).Value = blnIsActive
    End Sub
#End Region

#End Region

End Class
