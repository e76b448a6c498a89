Option Strict Off

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports System.Resources
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data


'''The vwAttachmentTypeDataAdapter object populates a vwAttachmentTypeDataSet.
'''To retrieve the records a filter value for (strAttachmentTypeDescription) has to be passed to the Fill and FillPage methods.
Public Class vwAttachmentTypeDataAdapter
	Implements System.Data.IDataAdapter, IvwAttachmentTypeDataAdapter

    ''' <summary>
    ''' Typed data set that the current Fill or FillPage call writes into. Each public fill overload
    ''' replaces it, and AddRowXattachmenttype adds every fetched row to its xAttachmentType table.
    ''' </summary>
    Private vwAttachmentTypeSet As vwAttachmentTypeDataSet
	''' <summary>
	''' Transaction handed to GetReadWriteConnection. If it is empty, or its connection is gone,
	''' Initialize replaces it with the transaction stored in the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private filterCondition As String
	''' <summary>
	''' Form of filterCondition produced by QueryHelper.AddFilterString. It is placed directly after
	''' " WHERE " in the count, page and full queries.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	''' <summary>
	''' Same columns as orderString, but every entry's direction is inverted.
	''' </summary>
	Private reverseOrderString As String
	Private orderArray As ArrayList

	''' <summary>
	''' Holds a single parameter, created lazily by GetFillParameters. Its Value keeps the last
	''' description passed in, which lets the Fill and FillPage overloads without a description
	''' reuse it.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	Private rowxAttachmentType As vwAttachmentTypeDataSet.xAttachmentTypeRow
	Private m_RecordCount As Integer
    ''' <summary>
    ''' Number of rows the requested page can still hold, computed from the record count before a
    ''' paged query is built.
    ''' </summary>
    Private m_TopRowCount As Integer
	Private m_AttachmentTypeID As Int64
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__AttachmentTypeIDIsNull As Boolean
	Private m__AttachmentTypeDescriptionIsNull As Boolean
	''' <summary>
	''' Raw description filter of the current call. executePrivate and the paging count read it
	''' after Fill or FillPage has set it.
	''' </summary>
	Private AV8strAtta As String
	Private lV8strAtta As String
	Private m_AttachmentTypeDescription As String

    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As Deklarit.Data.ReadWriteConnection
	'CONNECTION
    Private cmxAttachmentTypeSelect1 As Deklarit.Data.ReadWriteCommand
    Private xAttachmentTypeSelect1 As System.Data.IDataReader
    Private cmxAttachmentTypeSelect2 As Deklarit.Data.ReadWriteCommand
    Private xAttachmentTypeSelect2 As System.Data.IDataReader

	''' <summary>
	''' Indexed by the Attribute enum value, so the entries must stay in the same order as the enum
	''' members.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[AttachmentTypeID]", _
	"TM1.[AttachmentTypeDescription]"}


	Public Sub New()

		MyBase.New()
        ' Builds the data store for SQL Server through System.Data.SqlClient, using the configured
        ' connection string and the thread slot name used for shared transactions.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Xattachmenttype()
		' Order is still empty here, so both strings come out as "". Fill and FillPage rebuild
		' them on every call, so entries added to Order later are honored.
		orderString = VwAttachmentTypeDataAdapter.GetOrderString(Order, True)
		reverseOrderString = VwAttachmentTypeDataAdapter.GetOrderString(Order, False)

	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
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

	''' <summary>
	''' Joins the entries with ", " after a single " ORDER BY ". An entry gets " DESC" when its
	''' direction differs from AscendingOrder. Example: [ID ascending, Description descending] with
	''' True gives " ORDER BY  TM1.[AttachmentTypeID],  TM1.[AttachmentTypeDescription] DESC"; with
	''' False the DESC moves to ID. An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

		Dim sep As String
		Dim strOrderBy As String
		Dim orderAttribute As OrderAttribute

		sep = ""
		strOrderBy = ""

		If ListOrder.Count > 0 Then
			strOrderBy = " ORDER BY "
		End If

		For Each orderAttribute In ListOrder
			If orderAttribute.OrderAttributeAscending = AscendingOrder Then
				sep = sep & strOrderBy & " " & orderAttribute.OrderAttributeString
			Else
				sep = sep & strOrderBy & " " & orderAttribute.OrderAttributeString & " DESC"
			End If
			strOrderBy = ", "
		Next

		GetOrderString = sep

	End Function

	''' <summary>
	''' The setter discards its value, so the getter always reports Passthrough.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			MissingMappingAction = System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

	''' <summary>
	''' Returns a new empty collection on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Return New DataTableMappingCollection()
		End Get
	End Property

    ''' <summary>
    ''' Returns the tables already in the data set without querying the database. An empty data set
    ''' yields an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables As System.Data.DataTable()
        tables = New System.Data.DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        FillSchema = tables
    End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so any attempt to write changes back fails.
        Throw New System.InvalidOperationException()
	End Function

    ''' <summary>
    ''' Creates and caches one AnsiString parameter named strAttachmentTypeDescription. Callers can
    ''' set its Value before calling the parameterless Fill overloads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (Me.fillDataParameters Is Nothing) Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parm As DbParameter = factory.CreateParameter()
            parm.ParameterName = "strAttachmentTypeDescription"
            parm.DbType = DbType.AnsiString
            Me.fillDataParameters = New DbParameter() {parm}
        End If
        Return Me.fillDataParameters
    End Function

	Private Sub SetFillParameters(ByVal strAttachmentTypeDescription As String)
        If Me.fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        ' Storing the value here lets a later parameterless Fill or FillPage repeat the same
        ' filter.
        Me.fillDataParameters(0).Value = strAttachmentTypeDescription
	End Sub

    ''' <summary>
    ''' Fills the typed set with every matching row. maxRows of -1 means no TOP and no limit in the
    ''' fetch loop. Returns how many rows the table gained during this call.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String) As Integer Implements IvwAttachmentTypeDataAdapter.Fill
		Me.Initialize()
		' set the result Data Set, i.e. the caller Data Set
		vwAttachmentTypeSet = dataSet
		' set the values into the internal parameter fields
		Me.SetFillParameters(strAttachmentTypeDescription)
		AV8strAtta = strAttachmentTypeDescription
		orderString = VwAttachmentTypeDataAdapter.GetOrderString(Order, True)
		reverseOrderString = VwAttachmentTypeDataAdapter.GetOrderString(Order, False)
        ' Counting before and after makes the result correct even when the data set already held
        ' rows.
        Dim rowsBefore As Integer = dataSet.xAttachmentType.Rows.Count
		' execute the procedure
        Try
            Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Me.executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the data store is disposed on every path.
            Me.Cleanup()
        End Try
        Return dataSet.xAttachmentType.Rows.Count - rowsBefore
	End Function

    Public Overridable Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentTypeDataAdapter.FillPage
        Initialize()
        ' set the result Data Set, i.e. the caller Data Set
        vwAttachmentTypeSet = dataSet
        ' set the values into the internal parameter fields
        SetFillParameters(strAttachmentTypeDescription)
        AV8strAtta = strAttachmentTypeDescription
        orderString = VwAttachmentTypeDataAdapter.GetOrderString(Order, True)
        reverseOrderString = VwAttachmentTypeDataAdapter.GetOrderString(Order, False)
        ' execute the procedure
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        ' Always returns 0. Callers have to inspect the data set to see how many rows arrived.
        Return 0
    End Function

    Public Overridable Function GetRecordCount(ByVal strAttachmentTypeDescription As String) As Integer Implements IvwAttachmentTypeDataAdapter.GetRecordCount
        Try
            Me.Initialize()
            SetFillParameters(strAttachmentTypeDescription)
            Return Me.GetInternalRecordCount(strAttachmentTypeDescription)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal strAttachmentTypeDescription As String) As Integer
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sWhere As String
        ' Uses the same WHERE as executePrivate, so the count matches the rows that a full fill
        ' would return.
        sWhere = " WHERE " & filterString & "  TM1.[AttachmentTypeDescription] like '%' + @strAttachmentTypeDescription + '%'"
        Me.scmdbuf = "SELECT COUNT(*) FROM [xAttachmentType] TM1" & sWhere & "  "
        Me.cmxAttachmentTypeSelect1 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        ' Add parameters
        ' @strAttachmentTypeDescription
        If (Me.cmxAttachmentTypeSelect1.IDbCommand.Parameters.Count = 0) Then
            ' The parameter is added only when the command has none, so a reused command does not
            ' collect duplicates.
            Me.cmxAttachmentTypeSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strAttachmentTypeDescription", DbType.AnsiString, 50))
        End If
        ' Trailing blanks are trimmed, then the value is padded with '%' to 50 characters.
        ' Example: "PDF" becomes "PDF" followed by 47 '%' characters. Wrapped in '%' by the query,
        ' this matches any description containing "PDF".
        Me.lV8strAtta = StringUtil.PadRight(StringUtil.RTrim(strAttachmentTypeDescription), 50, "%")
        Me.cmxAttachmentTypeSelect1.SetParameter(0, Me.lV8strAtta)

	    ' Query Execution
        Me.cmxAttachmentTypeSelect1.ErrorMask = Me.cmxAttachmentTypeSelect1.ErrorMask Or ErrorMask.NoRowsAffected
        Me.xAttachmentTypeSelect1 = Me.cmxAttachmentTypeSelect1.FetchData()

        ' Output Parameters
        If Me.xAttachmentTypeSelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = Me.xAttachmentTypeSelect1.GetInt32(0)
        End If
		' The reader is closed so that the same connection can run the page query that follows.
		Me.xAttachmentTypeSelect1.Close()
        Return Me.m_RecordCount
	End Function

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet receives a fresh typed set's rows through
    ''' Merge. Both paths reuse the description stored by SetFillParameters.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwAttachmentTypeDataAdapter.Fill
        vwAttachmentTypeSet = TryCast(dataSet, vwAttachmentTypeDataSet)
        ' set the result Data Set, i.e. the caller Data Set
        If Not (vwAttachmentTypeSet Is Nothing) Then
            Return Me.Fill(vwAttachmentTypeSet)
        Else
            vwAttachmentTypeSet = New vwAttachmentTypeDataSet()
            Dim rowsLoaded As Integer = Me.Fill(vwAttachmentTypeSet)
            dataSet.Merge(vwAttachmentTypeSet)
            Return rowsLoaded
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentTypeDataAdapter.FillPage
        vwAttachmentTypeSet = TryCast(dataSet, vwAttachmentTypeDataSet)
        ' set the result Data Set, i.e. the caller Data Set
        If Not (vwAttachmentTypeSet Is Nothing) Then
            Return Me.FillPage(vwAttachmentTypeSet, startRow, maxRows)
        Else
            vwAttachmentTypeSet = New vwAttachmentTypeDataSet()
            Me.FillPage(vwAttachmentTypeSet, startRow, maxRows)
            dataSet.Merge(vwAttachmentTypeSet)
            Return 0
        End If
    End Function

	Public Overridable Function Fill(ByVal dataSet As vwAttachmentTypeDataSet) As Integer Implements IvwAttachmentTypeDataAdapter.Fill
		' set the result Data Set, i.e. the caller Data Set
        If (Not (Me.fillDataParameters) Is Nothing) Then
            ' Reuses the last description stored in the fill parameter.
            Return Me.Fill(dataSet, Me.fillDataParameters(0).Value.ToString)
        Else
            ' Raised when no description was ever supplied, either through a fill call or through
            ' GetFillParameters.
            Throw New System.ArgumentException
        End If
        Return 0
	End Function

    Public Overridable Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentTypeDataAdapter.FillPage
		' set the result Data Set, i.e. the caller Data Set
        If (Not (Me.fillDataParameters) Is Nothing) Then
            Me.FillPage(dataSet, Me.fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECTs. With maxRows &lt; 0 it reads every match in Order. With
    ''' startRow 0 it uses a TOP query. Otherwise it uses a nested TOP/NOT IN page query. It then
    ''' copies each fetched row into the typed set. The caller must have opened connDefault first.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		' Code
		m_WhereString = " WHERE " & filterString & "  TM1.[AttachmentTypeDescription] like '%' + @strAttachmentTypeDescription + '%'"
		Dim iCount As Integer
        If (maxRows >= 0) Then
            Dim pageOrderString As String = Me.orderString
            If (pageOrderString = "") Then
                ' Paging needs a stable order, so AttachmentTypeID is used when no Order was
                ' given.
                pageOrderString = " ORDER BY TM1.[AttachmentTypeID]"
            End If
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[AttachmentTypeID], TM1.[AttachmentTypeDescription] FROM [xAttachmentType] TM1" & Me.m_WhereString & "" & pageOrderString & ""
            Else
                Dim noWhere As Boolean
                ' m_WhereString was just set to a " WHERE ..." clause, so this is False and the
                ' paging condition is joined with " AND ".
                noWhere = (m_WhereString.TrimEnd(" ".ToCharArray) = "".TrimEnd(" ".ToCharArray))
                If (noWhere) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                Dim recCount As Integer = GetInternalRecordCount(AV8strAtta)
                ' Example: with 25 matches, startRow 20 and maxRows 10, 25 < 30 but 25 >= 20, so 5
                ' rows remain. With only 15 matches the result is 0 and the method returns before
                ' querying.
                m_TopRowCount = IIf((recCount >= (startRow + maxRows)), maxRows, IIf((recCount >= startRow), recCount - startRow, 0))
                If (m_TopRowCount = 0) Then
                    Exit Sub
                End If
                ' The innermost query takes the IDs of the first startRow rows. The middle query
                ' takes the next maxRows IDs that are not among them. The outer query loads both
                ' columns for those IDs, in the same order.
                Me.scmdbuf = "SELECT TM1.[AttachmentTypeID], TM1.[AttachmentTypeDescription] FROM [xAttachmentType] TM1 WHERE TM1.[AttachmentTypeID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[AttachmentTypeID] " & " FROM [xAttachmentType] TM1" & Me.m_WhereString & "" & sWhereSep & "TM1.[AttachmentTypeID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[AttachmentTypeID] " & " FROM [xAttachmentType] TM1" & Me.m_WhereString & "" & pageOrderString & ")" & pageOrderString & ")" & pageOrderString & ""
            End If
        Else
            Me.scmdbuf = "SELECT TM1.[AttachmentTypeID], TM1.[AttachmentTypeDescription] FROM [xAttachmentType] TM1" & Me.m_WhereString & "" & Me.orderString & " "
        End If

        Me.cmxAttachmentTypeSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        ' Add parameters
        ' @strAttachmentTypeDescription
        If (Me.cmxAttachmentTypeSelect2.IDbCommand.Parameters.Count = 0) Then
            Me.cmxAttachmentTypeSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strAttachmentTypeDescription", DbType.AnsiString, 50))
        End If
        Me.lV8strAtta = StringUtil.PadRight(StringUtil.RTrim(Me.AV8strAtta), 50, "%")
        Me.cmxAttachmentTypeSelect2.SetParameter(0, Me.lV8strAtta)

		' Query Execution
        Me.cmxAttachmentTypeSelect2.ErrorMask = Me.cmxAttachmentTypeSelect2.ErrorMask Or ErrorMask.NoRowsAffected
        Me.xAttachmentTypeSelect2 = Me.cmxAttachmentTypeSelect2.FetchData()
        ' Fetch Loop
        iCount = 0
        ' Stops after maxRows rows. With -1 the counter never matches, so every row is read.
        Do While Me.cmxAttachmentTypeSelect2.HasMoreRows AndAlso iCount <> maxRows
            ' Output Parameters
            Me.m_AttachmentTypeID = Me.dsDefault.Db.GetInt64(Me.xAttachmentTypeSelect2, 0, Me.m__AttachmentTypeIDIsNull)
            Me.m_AttachmentTypeDescription = Me.dsDefault.Db.GetString(Me.xAttachmentTypeSelect2, 1, Me.m__AttachmentTypeDescriptionIsNull)
            ' Data Moving
            Me.rowxAttachmentType = Me.vwAttachmentTypeSet.xAttachmentType.NewxAttachmentTypeRow()
            ' The null flags from the Db getters decide whether the column receives DBNull or the
            ' fetched value.
            Me.rowxAttachmentType.Item("AttachmentTypeID") = IIf(Me.m__AttachmentTypeIDIsNull, System.Convert.DBNull, Me.m_AttachmentTypeID)
            Me.rowxAttachmentType.Item("AttachmentTypeDescription") = IIf(Me.m__AttachmentTypeDescriptionIsNull, System.Convert.DBNull, Me.m_AttachmentTypeDescription)
            ' Add row to the DataSet object
            AddRowXattachmenttype()
            iCount = iCount + 1

            ' Force HasMoreRows setting
            Me.cmxAttachmentTypeSelect2.HasMoreRows = Me.xAttachmentTypeSelect2.Read
        Loop
		Me.xAttachmentTypeSelect2.Close()
        Me.Cleanup()
    End Sub

    Protected Sub Cleanup()

		' Cleanup code
		Me.dsDefault.Dispose()

	End Sub

	Private Sub AddRowXattachmenttype()
		vwAttachmentTypeSet.xAttachmentType.AddxAttachmentTypeRow(Me.rowxAttachmentType)
		' Marks the row as Unchanged, so the filled set does not treat loaded rows as pending
		' inserts.
		Me.rowxAttachmentType.AcceptChanges()
	End Sub

	Public Property Filter() As String Implements IvwAttachmentTypeDataAdapter.Filter
		Get
			Filter = filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' The converted filter is recomputed on every assignment, so the next query always
			' uses the latest condition.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Xattachmenttype()
		Order = New ArrayList()

	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		' Maps an Attribute enum value to its qualified column text by index into attributeNames.
		GetAttributeName = attributeNames(attribute)
	End Function

	Private Sub Initialize()

		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

		AV8strAtta = ""
		scmdbuf = ""
		m_WhereString = ""
		lV8strAtta = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__AttachmentTypeIDIsNull = False
		m_AttachmentTypeID = 0
		m__AttachmentTypeDescriptionIsNull = False
		m_AttachmentTypeDescription = ""

		' Falls back to a transaction shared through thread-local storage, so fills can join work
		' already started on the same thread.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(System.Threading.Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub

	Public Enum Attribute
		AttachmentTypeID
		AttachmentTypeDescription
	End Enum

	''' <summary>
	''' One ORDER BY entry. The constructor resolves the column text from attributeNames once. The
	''' single-argument constructor sorts ascending.
	''' </summary>
	Public Class OrderAttribute

		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			OrderAttributeString = VwAttachmentTypeDataAdapter.attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			OrderAttributeString = VwAttachmentTypeDataAdapter.attributeNames(Me.OrderAttributeName)
		End Sub

	End Class

End Class
