' Runs a read-only search of the xAddressTypes table for names containing a given text and loads
' the matches into the xAddressTypes table of a vwAddressTypesDataSet. Each Fill, FillPage and
' GetRecordCount call does the following in order: reset per-call fields in Initialize, store the
' search text in the single fill parameter, open a connection from the DataStore under the current
' transaction, build and run the SQL, then dispose the DataStore in Cleanup. The Filter text and
' the Order list persist between calls and shape every query. Overloads without a search text
' reuse the text stored by the last call that took one.
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Resources
Imports System.Reflection.Assembly
Imports System.Configuration
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class vwAddressTypesDataAdapter
    Implements IDataAdapter
	Implements IvwAddressTypesDataAdapter
    
    ' Class Member Declarations
    Dim vwAddressTypesSet As vwAddressTypesDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection on every query. Initialize replaces it with the thread-slot
    ''' transaction when it is unset or its Connection is Nothing.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction
    'User-specified condition
    Dim filterCondition As String
    'Internal Filter string
    Dim filterString As String
    'Internal Filter string with "WHERE" clause
    Dim filterStringCond As String
    'Internal Order string
    Dim orderString As String
    Dim reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items. The constructor seeds it with AddressTypeName ascending. Fill
    ''' and FillPage rebuild orderString from it, so changes made through Order after construction
    ''' apply to the next call.
    ''' </summary>
    Dim orderArray As ArrayList
    ''' <summary>
    ''' Single-element parameter array created on first need by GetFillParameters. Element 0 holds
    ''' the last stored search text.
    ''' </summary>
    Dim fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' Row being built inside the executePrivate loop before AddRowXaddresstypes adds it to the
    ''' table.
    ''' </summary>
    Dim rowxAddressTypes As vwAddressTypesDataSet.xAddressTypesRow
    ''' <summary>
    ''' Result of the last count query; it stays 0 when COUNT(*) comes back as NULL.
    ''' </summary>
    Dim m_RecordCount As Integer

    ' Member Variables
    Dim m_AddressTypeID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    ''' <summary>
    ''' Set by the dsDefault.Db reads in executePrivate; they decide whether each column of the new
    ''' row receives DBNull.
    ''' </summary>
    Dim m__AddressTypeIDIsNull As Boolean
    Dim m__AddressTypeNameIsNull As Boolean 
    Dim AV8strAddr As String
    Dim lV8strAddr As String
    Dim m_AddressTypeName As String
    Dim dsDefault As DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
	Dim connDefault As ReadWriteConnection 
	Dim cmxAddressTypesSelect1 As ReadWriteCommand
	Dim xAddressTypesSelect1 As IDataReader 
	Dim cmxAddressTypesSelect2 As ReadWriteCommand
	Dim xAddressTypesSelect2 As IDataReader 

    ' Class Constructor
    Public Sub New()
        MyBase.New()
        ' One DataStore for SQL Server through System.Data.SqlClient is created per adapter
        ' instance; Cleanup disposes it after each query.
        dsDefault = New DataStore(New SqlServer2005Handler, _
                               "System.Data.SqlClient", _
                               Configuration.ConnectionString, _
                               DeklaritTransaction.TransactionSlotName)
        ' The default sort is AddressTypeName ascending, which makes orderString " ORDER BY
        ' TM1.[AddressTypeName]".
        Init_order_Xaddresstypes()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' A transaction assigned here is handed to GetReadWriteConnection, so queries run inside it
    ''' while its Connection is set.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    'Create the order string
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim ordItem As OrderAttribute
        Dim strOrder As String = ""
        Dim addOrder As String = ""

        ' An empty list gives an empty string, so no ORDER BY clause is emitted. Example:
        ' AddressTypeName ascending followed by AddressTypeID descending, with AscendingOrder
        ' True, gives " ORDER BY  TM1.[AddressTypeName],  TM1.[AddressTypeID] DESC".
        If ListOrder.Count > 0 Then
            addOrder = " ORDER BY "
        End If
        For Each ordItem In ListOrder
            ' An item whose direction equals AscendingOrder is written bare and the others get
            ' DESC, so passing False flips every item's direction.
            If ordItem.OrderAttributeAscending = AscendingOrder Then
                strOrder += addOrder & " " & ordItem.OrderAttributeString
            Else
                strOrder += addOrder & " " & ordItem.OrderAttributeString & " DESC"
            End If
            addOrder = ", "
        Next

        Return strOrder
    End Function

    ''' <summary>
    ''' The setter discards its value; the getter always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            MissingMappingAction = System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value; the getter always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

	''' <summary>
	''' No schema is read: schemaType is ignored and the dataset's existing tables are returned as
	''' an array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		' The adapter only reads, so Update always throws.
		Throw New InvalidOperationException
	End Function

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' Each read returns a new, empty collection, so nothing added to it is kept.
            Dim tableMapping As New System.Data.Common.DataTableMappingCollection()
            TableMappings = tableMapping
        End Get
    End Property

    ' Provides Fill Parameters
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Built once, with a parameter named strAddressType of AnsiString type. Its Value stays
        ' unset until SetFillParameters stores a search text.
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param As System.Data.Common.DbParameter = factory.CreateParameter()
            param.ParameterName = "strAddressType"
            param.DbType = DbType.AnsiString
            Me.fillDataParameters = New System.Data.Common.DbParameter() {param}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The parameter array is created when it does not exist yet, and the search text is stored on
    ''' every call. The stored value is what the overloads without a search
    ''' text reuse.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strAddressType As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strAddressType
    End Sub

    ' Fill DataTable with Query's Result Set
    Public Overridable Function Fill(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String) As Integer Implements IvwAddressTypesDataAdapter.Fill
        ' Initialize runs first, so the transaction and per-call fields are settled before the
        ' connection is opened.
        Initialize()
        Me.vwAddressTypesSet = dataSet
        SetFillParameters(strAddressType)
        ' executePrivate reads the search text from AV8strAddr, not from the parameter array.
        AV8strAddr = strAddressType
        ' The order strings are rebuilt here so that an Order list changed after construction
        ' takes effect.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        ' The returned count is a difference in row count, so rows already in the table are not
        ' counted. For example, 3 rows before and 8 after returns 5.
        Dim rowsBefore As Integer = dataSet.xAddressTypes.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged query path and reads every matching
            ' row.
            executePrivate(0, -1)
        Finally
            ' Finally disposes the DataStore even when the query throws.
            Cleanup()
        End Try
        ' Returns the number of rows loaded.
        Return dataSet.xAddressTypes.Rows.Count - rowsBefore
    End Function

    ' Fill DataTable with Query's Result Set
    Public Overridable Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
        Initialize()
        Me.vwAddressTypesSet = dataSet
        SetFillParameters(strAddressType)
        AV8strAddr = strAddressType
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    'Get the Record count without using the COUNT SQL function
    Public Overridable Function GetRecordCount(ByVal strAddressType As String) As Integer Implements IvwAddressTypesDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strAddressType)
            ' The count runs as a SELECT COUNT(*) over the same Filter and name match as Fill.
            GetRecordCount = GetInternalRecordCount(strAddressType)
        Finally
            Cleanup()
        End Try
    End Function

    'Get real record count
    Private Function GetInternalRecordCount(ByVal strAddressType As String) As Integer
		' Opens its own connection here; the calling GetRecordCount disposes the DataStore
		' afterwards.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim strWhere As String
        ' filterString is placed verbatim between WHERE and the name test, so the text
        ' AddFilterString returns decides how the two conditions combine. An unset Filter is
        ' Nothing, which concatenates as an empty string.
        strWhere = " WHERE " & filterString & " " _
                & " TM1.[AddressTypeName] like '%' + @strAddressType + '%'"

        scmdbuf = "SELECT COUNT(*) FROM [xAddressTypes] TM1" _
                & strWhere _
                & "  " 
        cmxAddressTypesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so it is never added twice to the
        ' same command.
        If cmxAddressTypesSelect1.IDbCommand.Parameters.Count = 0 Then
            Dim aParam As IDbDataParameter
            aParam = dsDefault.GetDbParameter("@strAddressType", _
                                               DbType.AnsiString, _
                                               50)
            cmxAddressTypesSelect1.IDbCommand.Parameters.Add(aParam)
			
        End If
        ' Example: "Home  " is right-trimmed to "Home" and padded with 46 '%' characters to 50.
        ' Inside LIKE '%' + @strAddressType + '%' those extra '%' act as wildcards, so any name
        ' containing Home still matches.
        lV8strAddr = StringUtil.PadRight(StringUtil.RTrim(strAddressType), 50, "%") 
        cmxAddressTypesSelect1.SetParameter(0, lV8strAddr )
		
        ' OR keeps the existing mask bits and adds AllowNoRecordFound.
        cmxAddressTypesSelect1.ErrorMask = cmxAddressTypesSelect1.ErrorMask Or ErrorMask.AllowNoRecordFound
        xAddressTypesSelect1 = cmxAddressTypesSelect1.FetchData()
        'BEGIN_USER_SIMPLEPROPERTY
        If xAddressTypesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xAddressTypesSelect1.GetInt32(0)
        End If
        'END_USER_SIMPLEPROPERTY
        xAddressTypesSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwAddressTypesDataAdapter.Fill
        ' A typed set is filled directly. Any other DataSet gets a fresh vwAddressTypesDataSet,
        ' which is filled and then merged into the caller's set, and the rows loaded into the
        ' fresh set are returned.
        Me.vwAddressTypesSet = TryCast(dataSet, vwAddressTypesDataSet)
        If (Me.vwAddressTypesSet IsNot Nothing) Then
            Return Fill(Me.vwAddressTypesSet)
        Else
            Me.vwAddressTypesSet = New vwAddressTypesDataSet
            Dim rowsLoaded As Integer = Fill(Me.vwAddressTypesSet)
            dataSet.Merge(Me.vwAddressTypesSet)
            Return rowsLoaded
        End If
    End Function

	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
    ' Same routing as Fill(DataSet): an untyped DataSet receives the page through Merge.
    Me.vwAddressTypesSet = TryCast(dataSet, vwAddressTypesDataSet)
    If Me.vwAddressTypesSet IsNot Nothing Then
		Return FillPage(Me.vwAddressTypesSet, startRow, maxRows)
	Else
		Me.vwAddressTypesSet = New vwAddressTypesDataSet
		FillPage(Me.vwAddressTypesSet, startRow, maxRows)
		dataSet.Merge(Me.vwAddressTypesSet)
		Return 0
	End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As vwAddressTypesDataSet) As Integer Implements IvwAddressTypesDataAdapter.Fill
		' The search text is the value stored in parameter 0 by the last call that took one. When
		' no parameter array exists yet, an ArgumentException is thrown.
		If (Not fillDataParameters Is Nothing) Then
			Return Fill(dataSet, fillDataParameters(0).Value.ToString())
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressTypesDataAdapter.FillPage
		' Like Fill(vwAddressTypesDataSet), this reuses the stored search text and throws
		' ArgumentException when no parameter array exists.
		If (Not fillDataParameters Is Nothing) Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	''' <summary>
	''' The caller must already have opened connDefault and set AV8strAddr, vwAddressTypesSet and
	''' orderString, as Fill and FillPage do.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " & filterString & " " _
                & " TM1.[AddressTypeName] like '%' + @strAddressType + '%'"


        'Just starting?
        If maxRows >= 0 Then
            ' The first page uses TOP. For example, startRow 0 and maxRows 10 gives SELECT TOP 10
            ' with the normal ORDER BY.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                                      "  " & _
                                      "TM1.[AddressTypeID], " & _
                                      "TM1.[AddressTypeName] " & _
                                      "" & _
                                      " FROM [xAddressTypes] TM1" & _
                                      m_WhereString & _
                                      "" & _
                                      orderString & ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' Later pages number the rows with ROW_NUMBER over orderString and keep one
                ' window. For example, startRow 20 and maxRows 10 keeps DK_PAGENUM BETWEEN 21 AND
                ' 30.
                scmdbuf = " SELECT * FROM ( " _
                            & "SELECT " _
                            & " TM1.[AddressTypeID], TM1.[AddressTypeName], ROW_NUMBER() OVER " _
                            & " ( " & orderString & " ) AS DK_PAGENUM  " _
                            & " FROM [xAddressTypes] TM1 " _
                             & m_WhereString _
                             & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            'No limits
            scmdbuf = "SELECT " _
                & "TM1.[AddressTypeID], " _
                & "TM1.[AddressTypeName] " _
                & "FROM [xAddressTypes] TM1" _
                & m_WhereString _
                & "" _
                & orderString _
                & " "
        End If


        cmxAddressTypesSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmxAddressTypesSelect2.IDbCommand.Parameters.Count = 0 Then
            Dim aParam As IDbDataParameter
            aParam = dsDefault.GetDbParameter("@strAddressType", _
                                               DbType.AnsiString, _
                                               50) 
            cmxAddressTypesSelect2.IDbCommand.Parameters.Add(aParam)
			
        End If
        ' Same trimming and padding as in GetInternalRecordCount, applied to the text that Fill or
        ' FillPage stored.
        lV8strAddr = StringUtil.PadRight(StringUtil.RTrim(AV8strAddr), 50, "%") 
        cmxAddressTypesSelect2.SetParameter(0, lV8strAddr )
		
        cmxAddressTypesSelect2.ErrorMask = cmxAddressTypesSelect2.ErrorMask Or ErrorMask.AllowNoRecordFound
        xAddressTypesSelect2 = cmxAddressTypesSelect2.FetchData()
        Dim totalRows As Integer = 0
        ' totalRows <> maxRows caps the loop at maxRows rows. With maxRows -1 the count never
        ' equals it, so all rows are read; with maxRows 0 the loop does not run.
        While cmxAddressTypesSelect2.HasMoreRows AndAlso _
        totalRows <> maxRows
            'BEGIN_FIND_SQLCODE
            'BEGIN_SIMPLEPROPERTY
            m_AddressTypeID = dsDefault.Db.GetInt64(xAddressTypesSelect2, 0, m__AddressTypeIDIsNull)
            m_AddressTypeName = dsDefault.Db.GetString(xAddressTypesSelect2, 1, m__AddressTypeNameIsNull)
            rowxAddressTypes = vwAddressTypesSet.xAddressTypes.NewxAddressTypesRow 
            'END_SIMPLEPROPERTY

            rowxAddressTypes.Item("AddressTypeID") = IIf(m__AddressTypeIDIsNull, Convert.DBNull, m_AddressTypeID)
            rowxAddressTypes.Item("AddressTypeName") = IIf(m__AddressTypeNameIsNull, Convert.DBNull, m_AddressTypeName)
            AddRowXaddresstypes()
            totalRows = totalRows + 1
            ' The loop advances by refreshing HasMoreRows from Read() after each row.
            cmxAddressTypesSelect2.HasMoreRows = xAddressTypesSelect2.Read()

            'END_FIND_SQLCODE
        End While
        xAddressTypesSelect2.Close()
        ' Cleanup disposes the DataStore here, and Fill and FillPage call it again in their
        ' Finally blocks.
        Cleanup()
    End Sub

    'Begin Cleanup
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    'end Cleanup

    Private Sub AddRowXaddresstypes()
        ' AcceptChanges marks the new row Unchanged, so the loaded rows do not show up as pending
        ' inserts in the dataset.
        vwAddressTypesSet.xAddressTypes.AddxAddressTypesRow(rowxAddressTypes)
        rowxAddressTypes.AcceptChanges()
    End Sub

    'Get/Set Filter String
    Public Property Filter() As String Implements IvwAddressTypesDataAdapter.Filter
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The filter text is turned into filterString once, here, and reused by every later
            ' query until Filter is set again.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    'Set fields to order... New action type...
    Public enum Attribute
        ''' <summary>
        ''' These values are indexes into attributeNames, so the enum values and the array order
        ''' must stay aligned.
        ''' </summary>
        AddressTypeID  = 0
        AddressTypeName  = 1
    End Enum

    'Set fields to order... New action type...
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ''' <summary>
        ''' The column text is resolved from attributeNames at construction; GetOrderString uses
        ''' OrderAttributeString, not the enum.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwAddressTypesDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' The single-argument form always sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwAddressTypesDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

    ''' <summary>
    ''' Column expressions with the TM1 alias used in every query, indexed by Attribute.
    ''' </summary>
    Private Shared attributeNames As String() = _
        new string() { _
            "TM1.[AddressTypeID]", _
            "TM1.[AddressTypeName]" _
        }
    Private  Sub Init_order_Xaddresstypes()
        ' Replaces any existing list rather than appending to it.
        Order = new ArrayList
        Order.Add( New OrderAttribute( Attribute.AddressTypeName,true))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute as Attribute) As string
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets per-call state. A transaction is taken from the thread slot when none is set or the one
    ''' held has ended, so an explicitly assigned Transaction takes precedence while it is active.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' A new ResourceManager over the "Tables" resources of the executing assembly is created
        ' on every call.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", GetExecutingAssembly)
        ' Per-call values are cleared so nothing from an earlier search carries into this one;
        ' Fill and FillPage set AV8strAddr again right after.
        AV8strAddr = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strAddr = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__AddressTypeIDIsNull =  False
        m_AddressTypeID = 0
        m__AddressTypeNameIsNull =  False
        m_AddressTypeName = ""
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If

    End Sub


End Class
