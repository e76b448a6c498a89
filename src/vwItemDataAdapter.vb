' Loads active items, joined to their company, warranty, lead time and item type, into the qItem
' table of a vwItemDataSet. Rows are filtered by substring matches on item code, description and
' supplier name, plus an optional Filter condition. Fill and FillPage store the filter values,
' rebuild the ORDER BY text from Order, and open a connection through the data store. That
' connection uses the assigned transaction or one found in the thread's data slot. They then call
' executePrivate, which builds a full, TOP or ROW_NUMBER-paged query, binds padded parameters and
' copies each result row into the dataset. GetRecordCount runs a COUNT over the same joins and
' conditions, and the parameterless Fill overloads reuse filter values stored by an earlier call.
Option Strict Off

Imports Deklarit.Data
Imports System.Data.Common
Imports DeklaritExceptions
Imports System.Resources
Imports System.Reflection
Imports Deklarit.Utils
Imports System.Text

''' <summary>
''' Implements IDataAdapter for reading only: the mapping and schema members return fixed values and
''' Update throws, so rows loaded here cannot be written back through this adapter.
''' </summary>
Public Class vwItemDataAdapter
    Implements IDataAdapter, IvwItemDataAdapter

#Region "Member variables etc..."
    ''' <summary>
    ''' Target set for the current fill; executePrivate adds rows to the qItem table of whichever
    ''' set was stored here last.
    ''' </summary>
    Private vwItemSet As vwItemDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Raw text assigned through Filter; filterString holds the form built from it that is spliced
    ''' into each WHERE clause.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Built from Order by GetOrderString in the constructor and again at the start of every Fill
    ''' and FillPage, so a replaced or edited Order takes effect on the next call.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private m_RecordCount As Integer

	''' <summary>
	''' Created lazily by GetFillParameters and kept between calls; the parameterless Fill and
	''' FillPage overloads read their filter values back from it.
	''' </summary>
	Private fillDataParameters As DbParameter()
	Private rowqItem As vwItemDataSet.qItemRow
	''' <summary>
	''' Buffers for one result row; executePrivate overwrites them for every row it reads and
	''' Initialize resets them before each call.
	''' </summary>
	Private m_ItemID As Int64
	Private m_CompanyID As Int64
	Private m_WarrantyID As Int64
	Private m_LeadTimeID As Int64
	Private m_ItemTypeID As Int64
	Private m_ItemPrice As Decimal
	''' <summary>
	''' SQL text of the command being built, rebuilt on every query.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	''' <summary>
	''' Unpadded filter values read by executePrivate; the lV fields hold the padded copies that are
	''' bound as parameters.
	''' </summary>
	Private AV8strItem As String
	Private AV9strItem As String
	Private AV10strSup As String
	Private lV8strItem As String
	Private lV9strItem As String
	Private lV10strSup As String
	Private m_ItemCode As String
	Private m_ItemDescription As String
	Private m_ItemTypeName As String
	Private m_ItemNote As String
	Private m_LeadTimeDescription As String
	Private m_WarrantyDescription As String
	Private m_CompanyName As String
	''' <summary>
	''' Created once in the constructor and used for connections, commands and parameters on every
	''' call; Cleanup disposes it after each fill or count.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As ReadWriteConnection

	Private cmqItemSelect1 As ReadWriteCommand
	Private qItemSelect1 As IDataReader

	Private cmqItemSelect2 As ReadWriteCommand
	Private qItemSelect2 As IDataReader

#End Region

#Region "Constructor and properties"

    Public Sub New()
		' Uses the SQL Server provider with the configured connection string, and the same
		' transaction slot name that Initialize reads; the default ItemCode ordering must be in
		' place before the order strings are derived from it.
		Me.dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Qitem()
		Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Public Property Transaction As IDbTransaction
         Get
             Return Me.daCurrentTransaction
         End Get
         Set(ByVal Value As IDbTransaction)
             Me.daCurrentTransaction = Value
         End Set
     End Property

    Public Property Order As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns text ready to append to a query: an empty list gives "", otherwise " ORDER BY "
    ''' followed by the columns joined with ", "; e.g. the default [ItemCode ascending] gives "
    ''' ORDER BY  TM1.[ItemCode]" for True and " ORDER BY  TM1.[ItemCode] DESC" for False.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAtt As OrderAttribute
        Dim tmpOrderString As String = ""
        Dim sCommaString As String = ""

        If ListOrder.Count > 0 Then
            sCommaString = " ORDER BY "
        End If
        For Each orderAtt In ListOrder
            ' A column is left ascending only when its own flag equals AscendingOrder, so passing
            ' False flips every column: ascending ones get DESC and descending ones lose it.
            If orderAtt.OrderAttributeAscending = AscendingOrder Then
                tmpOrderString = tmpOrderString & sCommaString & " " & orderAtt.OrderAttributeString
            Else
                tmpOrderString = tmpOrderString & sCommaString & " " & orderAtt.OrderAttributeString & " DESC"
            End If
            sCommaString = ", "
        Next
        Return (tmpOrderString)
    End Function

#End Region

#Region "IDataAdapter"
    Public Property MissingMappingAction As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Passthrough is always reported and assigned values are discarded; the same holds for
            ' MissingSchemaAction below.
            Return (System.Data.MissingMappingAction.Passthrough)
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return (System.Data.MissingSchemaAction.Ignore)
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim localTableMappingCollection As DataTableMappingCollection

            ' A new empty collection is returned on every call, so mappings added to it are not
            ' kept.
            localTableMappingCollection = New DataTableMappingCollection()
            Return (localTableMappingCollection)
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables already in the set without adding schema; an empty set gives a
        ' zero-length array, since the upper bound is then -1.
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return (dataTables)
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' Loaded rows cannot be saved through this adapter; any call fails.
        Throw New InvalidOperationException
    End Function


#End Region

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The three parameters are built once through the SqlClient factory and cached. Their
        ' names lack the '@' used by the command parameters, because they only hold values for the
        ' parameterless overloads.
        If Me.fillDataParameters Is Nothing Then
			Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim strItemCode As DbParameter = dbFactory.CreateParameter()
			strItemCode.ParameterName = "strItemCode"
			strItemCode.DbType = DbType.AnsiString
			Dim strItemDescription As DbParameter = dbFactory.CreateParameter()
			strItemDescription.ParameterName = "strItemDescription"
			strItemDescription.DbType = DbType.AnsiString
			Dim varSupplier As DbParameter = dbFactory.CreateParameter()
			varSupplier.ParameterName = "strSupplier"
			varSupplier.DbType = DbType.AnsiString
			Me.fillDataParameters = New DbParameter() {strItemCode, strItemDescription, varSupplier}
		End If
		Return (Me.fillDataParameters)
    End Function

	''' <summary>
	''' Ensures the cached parameters exist, then records the values in the same order (code,
	''' description, supplier) that the parameterless overloads read back by index.
	''' </summary>
	Private Sub SetFillParameters(ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String)
		If Me.fillDataParameters Is Nothing Then
			Me.GetFillParameters()
		End If
		Me.fillDataParameters(0).Value = strItemCode
		Me.fillDataParameters(1).Value = strItemDescription
		Me.fillDataParameters(2).Value = strSupplier
    End Sub


    Public Overloads Overridable Function Fill(ByVal dataSet As vwItemDataSet, ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String) As Integer Implements IvwItemDataAdapter.Fill
        ' Runs first so filter fields and row buffers from an earlier call are cleared, and so a
        ' thread transaction is joined when none is held.
        Initialize()

        vwItemSet = dataSet
		Me.SetFillParameters(strItemCode, strItemDescription, strSupplier)
		Me.AV8strItem = strItemCode
		Me.AV9strItem = strItemDescription
		Me.AV10strSup = strSupplier
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Counting beforehand makes the result the rows added by this call only; rows already in
        ' qItem are kept, e.g. 5 before and 12 after returns 7.
        Dim rowsBefore As Integer = dataSet.qItem.Rows.Count
        Try
			Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            ' A maxRows of -1 selects the unpaged query in executePrivate, and because the loop
            ' counter never equals -1 every returned row is read.
            Me.executePrivate(0, -1)
        Finally
            ' Runs in Finally so the store is disposed even when the query throws.
            Cleanup()
        End Try
        Return (dataSet.qItem.Rows.Count - rowsBefore)
    End Function


    ''' <summary>
    ''' Returns 0 whatever was loaded; callers needing a total use GetRecordCount or compare qItem
    ''' row counts.
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As vwItemDataSet, ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemDataAdapter.FillPage
		Initialize()

		vwItemSet = dataSet
		Me.SetFillParameters(strItemCode, strItemDescription, strSupplier)
		Me.AV8strItem = strItemCode
		Me.AV9strItem = strItemDescription
		Me.AV10strSup = strSupplier
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		Try
			Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
			Me.executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return (0)
	End Function

	''' <summary>
	''' Returns the number of rows a full Fill would produce for these filters and Filter; a null
	''' COUNT result gives 0.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String) As Integer Implements IvwItemDataAdapter.GetRecordCount
		Try
			' The values stored here also become the ones later reused by the parameterless Fill
			' and FillPage overloads.
			Initialize()
			Me.SetFillParameters(strItemCode, strItemDescription, strSupplier)
			Return Me.GetInternalRecordCount(strItemCode, strItemDescription, strSupplier)
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts with the same joins as executePrivate: the inner joins drop items whose company,
	''' warranty or lead time row is absent, while the left join keeps items with no item type, so
	''' the count matches an unpaged Fill.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String) As Integer
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' Filter is placed ahead of the fixed conditions, the same way as in executePrivate.
		Dim sWhere As String = " WHERE " & Me.filterString & "  (TM1.[ItemCode] like '%' + @strItemCode + '%') AND (TM1.[ItemDescription] like '%' + @strItemDescription + '%') AND (T2.[CompanyName] like '%' + @strSupplier + '%') AND (TM1.[ItemIsActive] = 1)"

		Me.scmdbuf = "SELECT COUNT(*) FROM (((([qItem] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = TM1.[WarrantyID]) INNER JOIN [qLeadTime] T4 ON T4.[LeadTimeID] = TM1.[LeadTimeID]) LEFT JOIN [qItemType] T5 ON T5.[ItemTypeID] = TM1.[ItemTypeID])" + sWhere + "  "

		Me.cmqItemSelect1 = Me.connDefault.GetCommand(Me.scmdbuf, False)


		' GetCommand may return a command that already carries its parameters, so they are added
		' only when the collection is empty; their positions 0 to 2 must match the SetParameter
		' indexes below.
		If Me.cmqItemSelect1.IDbCommand.Parameters.Count = 0 Then
			Me.cmqItemSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strItemCode", DbType.AnsiString, 50))
			Me.cmqItemSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strItemDescription", DbType.AnsiString, 500))
			Me.cmqItemSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strSupplier", DbType.AnsiString, 50))
		End If
		' Trailing spaces are trimmed and each value is padded with '%' to its declared size (50,
		' 500, 50). With the '%' the SQL adds on both sides, "AB" becomes "AB" plus 48 '%' and
		' matches any code containing AB. An empty value becomes all '%' and matches every
		' non-null column.
		Me.lV8strItem = StringUtil.PadRight(StringUtil.RTrim(strItemCode), 50, "%")
		Me.lV9strItem = StringUtil.PadRight(StringUtil.RTrim(strItemDescription), 500, "%")
		Me.lV10strSup = StringUtil.PadRight(StringUtil.RTrim(strSupplier), 50, "%")
		Me.cmqItemSelect1.SetParameter(0, Me.lV8strItem)
		Me.cmqItemSelect1.SetParameter(1, Me.lV9strItem)
		Me.cmqItemSelect1.SetParameter(2, Me.lV10strSup)

		' The duplicate-key flag is added to the command's existing mask bits rather than
		' replacing them.
		Me.cmqItemSelect1.ErrorMask = Me.cmqItemSelect1.ErrorMask Or ErrorMask.AllowDuplicateKey

		Me.qItemSelect1 = Me.cmqItemSelect1.FetchData()

		If Me.qItemSelect1.IsDBNull(0) Then
			Me.m_RecordCount = 0
		Else
			' COUNT(*) yields an int, so the value is read with GetInt32.
			Me.m_RecordCount = Me.qItemSelect1.GetInt32(0)
		End If

		' The reader is closed before returning so the connection is not left with an open reader.
		Me.qItemSelect1.Close()

		Return Me.m_RecordCount
	End Function

    Public Overloads Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill, IvwItemDataAdapter.Fill
            ' A typed set is filled in place. Any other DataSet gets a temporary vwItemDataSet
            ' that is filled and then merged in, and the count returned is the rows added to that
            ' temporary set.
            Me.vwItemSet = TryCast(dataSet, vwItemDataSet)
            If Not vwItemSet Is Nothing Then
                Return (Fill(vwItemSet))
            Else
                vwItemSet = New vwItemDataSet()
                Dim rowsAdded As Integer = Fill(vwItemSet)
                dataSet.Merge(vwItemSet)
                Return (rowsAdded)
            End If
            Return (0)
    End Function

    ''' <summary>
    ''' Same routing as the untyped Fill, but always returns 0.
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemDataAdapter.FillPage
            Me.vwItemSet = TryCast(dataSet, vwItemDataSet)
            If Not vwItemSet Is Nothing Then
                Return (FillPage(vwItemSet, startRow, maxRows))
            Else
                vwItemSet = New vwItemDataSet()
                FillPage(vwItemSet, startRow, maxRows)
                dataSet.Merge(vwItemSet)
            End If
            Return (0)
    End Function

    Public Overloads Overridable Function Fill(ByVal dataSet As vwItemDataSet) As Integer Implements IvwItemDataAdapter.Fill
        ' Requires stored parameters, from GetFillParameters with each Value set or from an
        ' earlier Fill, FillPage or GetRecordCount. Without them ArgumentException is thrown, and
        ' a parameter whose Value is still Nothing fails at ToString.
        If Not fillDataParameters Is Nothing Then
            Return (Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return (0)
    End Function

    Public Overloads Overridable Function FillPage(ByVal dataSet As vwItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwItemDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return (0)
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Filter text comes first, then the fixed conditions: contains-matches on code,
        ' description and supplier name, and active items only.
        m_WhereString = " WHERE " & Me.filterString & "  (TM1.[ItemCode] like '%' + @strItemCode + '%') AND (TM1.[ItemDescription] like '%' + @strItemDescription + '%') AND (T2.[CompanyName] like '%' + @strSupplier + '%') AND (TM1.[ItemIsActive] = 1)"

        ' Three query shapes follow. maxRows below 0 gives the full ordered select. maxRows of 0
        ' or more with startRow 0 uses TOP. Otherwise a ROW_NUMBER window keeps rows startRow+1 to
        ' startRow+maxRows, e.g. startRow 20 and maxRows 10 give BETWEEN 21 AND 30.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[ItemID], TM1.[ItemCode], TM1.[ItemDescription], T5.[ItemTypeName], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], T4.[LeadTimeDescription], T3.[WarrantyDescription], T2.[CompanyName], TM1.[ItemIsTaxable], TM1.[CompanyID], TM1.[WarrantyID], TM1.[LeadTimeID], TM1.[ItemTypeID]  FROM (((([qItem] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = TM1.[WarrantyID]) INNER JOIN [qLeadTime] T4 ON T4.[LeadTimeID] = TM1.[LeadTimeID]) LEFT JOIN [qItemType] T5 ON T5.[ItemTypeID] = TM1.[ItemTypeID])" & m_WhereString & "" & orderString & ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    Me.sWhereSep = " WHERE "
                Else
                    Me.sWhereSep = " AND "
                End If
			' SQL Server's ROW_NUMBER needs an ORDER BY in its OVER clause, and here it comes only
			' from orderString, so Order must hold at least one attribute for pages after the
			' first.
			Me.scmdbuf = " SELECT * FROM ( SELECT  TM1.[ItemID], TM1.[ItemCode], TM1.[ItemDescription], T5.[ItemTypeName], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], T4.[LeadTimeDescription], T3.[WarrantyDescription], T2.[CompanyName], TM1.[ItemIsTaxable], TM1.[CompanyID], TM1.[WarrantyID], TM1.[LeadTimeID], TM1.[ItemTypeID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM (((([qItem] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = TM1.[WarrantyID]) INNER JOIN [qLeadTime] T4 ON T4.[LeadTimeID] = TM1.[LeadTimeID]) LEFT JOIN [qItemType] T5 ON T5.[ItemTypeID] = TM1.[ItemTypeID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
			Me.scmdbuf = "SELECT TM1.[ItemID], TM1.[ItemCode], TM1.[ItemDescription], T5.[ItemTypeName], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], T4.[LeadTimeDescription], T3.[WarrantyDescription], T2.[CompanyName], TM1.[ItemIsTaxable], TM1.[CompanyID], TM1.[WarrantyID], TM1.[LeadTimeID], TM1.[ItemTypeID] FROM (((([qItem] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = TM1.[WarrantyID]) INNER JOIN [qLeadTime] T4 ON T4.[LeadTimeID] = TM1.[LeadTimeID]) LEFT JOIN [qItemType] T5 ON T5.[ItemTypeID] = TM1.[ItemTypeID])" & m_WhereString & "" & orderString & " "
        End If


		Me.cmqItemSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)

		If Me.cmqItemSelect2.IDbCommand.Parameters.Count = 0 Then
			Me.cmqItemSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strItemCode", DbType.AnsiString, 50))
			Me.cmqItemSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strItemDescription", DbType.AnsiString, 500))
			Me.cmqItemSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strSupplier", DbType.AnsiString, 50))
		End If
		' Pads the values stored by Fill or FillPage after Initialize, the same way
		' GetInternalRecordCount pads its arguments.
		Me.lV8strItem = StringUtil.PadRight(StringUtil.RTrim(Me.AV8strItem), 50, "%")
		Me.lV9strItem = StringUtil.PadRight(StringUtil.RTrim(Me.AV9strItem), 500, "%")
		Me.lV10strSup = StringUtil.PadRight(StringUtil.RTrim(Me.AV10strSup), 50, "%")
		Me.cmqItemSelect2.SetParameter(0, Me.lV8strItem)
		Me.cmqItemSelect2.SetParameter(1, Me.lV9strItem)
		Me.cmqItemSelect2.SetParameter(2, Me.lV10strSup)

		Me.cmqItemSelect2.ErrorMask = Me.cmqItemSelect2.ErrorMask Or ErrorMask.AllowDuplicateKey

		Me.qItemSelect2 = Me.cmqItemSelect2.FetchData()

		Dim loopIterationNum As Integer = 0
		' Stops at the end of the reader or after maxRows rows; TOP and BETWEEN already limit the
		' result, and a maxRows of 0 reads nothing.
		Do While (Me.cmqItemSelect2.HasMoreRows AndAlso (loopIterationNum <> maxRows))
			' Column indexes follow the order of the select list; each read also sets the matching
			' null flag that the IIf calls below test.
			Me.m_ItemID = Me.dsDefault.Db.GetInt64(Me.qItemSelect2, 0, Me.m__ItemIDIsNull)
			Me.m_ItemCode = Me.dsDefault.Db.GetString(Me.qItemSelect2, 1, Me.m__ItemCodeIsNull)
			Me.m_ItemDescription = Me.dsDefault.Db.GetString(Me.qItemSelect2, 2, Me.m__ItemDescriptionIsNull)
			Me.m_ItemTypeName = Me.dsDefault.Db.GetString(Me.qItemSelect2, 3, Me.m__ItemTypeNameIsNull)
			Me.m_ItemPrice = Me.dsDefault.Db.GetDecimal(Me.qItemSelect2, 4, Me.m__ItemPriceIsNull)
			Me.m_ItemNote = Me.dsDefault.Db.GetString(Me.qItemSelect2, 5, Me.m__ItemNoteIsNull)
			Me.m_ItemIsActive = Me.dsDefault.Db.GetBoolean(Me.qItemSelect2, 6, Me.m__ItemIsActiveIsNull)
			Me.m_LeadTimeDescription = Me.dsDefault.Db.GetString(Me.qItemSelect2, 7, Me.m__LeadTimeDescriptionIsNull)
			Me.m_WarrantyDescription = Me.dsDefault.Db.GetString(Me.qItemSelect2, 8, Me.m__WarrantyDescriptionIsNull)
			Me.m_CompanyName = Me.dsDefault.Db.GetString(Me.qItemSelect2, 9, Me.m__CompanyNameIsNull)
			Me.m_ItemIsTaxable = Me.dsDefault.Db.GetBoolean(Me.qItemSelect2, 10, Me.m__ItemIsTaxableIsNull)
			Me.m_CompanyID = Me.dsDefault.Db.GetInt64(Me.qItemSelect2, 11, Me.m__CompanyIDIsNull)
			Me.m_WarrantyID = Me.dsDefault.Db.GetInt64(Me.qItemSelect2, 12, Me.m__WarrantyIDIsNull)
			Me.m_LeadTimeID = Me.dsDefault.Db.GetInt64(Me.qItemSelect2, 13, Me.m__LeadTimeIDIsNull)
			Me.m_ItemTypeID = Me.dsDefault.Db.GetInt64(Me.qItemSelect2, 14, Me.m__ItemTypeIDIsNull)
			Me.m_CompanyName = Me.dsDefault.Db.GetString(Me.qItemSelect2, 9, Me.m__CompanyNameIsNull)
			Me.m_WarrantyDescription = Me.dsDefault.Db.GetString(Me.qItemSelect2, 8, Me.m__WarrantyDescriptionIsNull)
			Me.m_LeadTimeDescription = Me.dsDefault.Db.GetString(Me.qItemSelect2, 7, Me.m__LeadTimeDescriptionIsNull)
			Me.m_ItemTypeName = Me.dsDefault.Db.GetString(Me.qItemSelect2, 3, Me.m__ItemTypeNameIsNull)
			' The new row receives the eleven columns named in Attribute. IIf evaluates both
			' branches, but only the null flag decides whether DBNull or the buffered value is
			' stored.
			Me.rowqItem = Me.vwItemSet.qItem.NewqItemRow()
			Me.rowqItem.Item("ItemID") = IIf(Me.m__ItemIDIsNull, Convert.DBNull, Me.m_ItemID)
			Me.rowqItem.Item("ItemCode") = IIf(Me.m__ItemCodeIsNull, Convert.DBNull, Me.m_ItemCode)
			Me.rowqItem.Item("ItemDescription") = IIf(Me.m__ItemDescriptionIsNull, Convert.DBNull, Me.m_ItemDescription)
			Me.rowqItem.Item("ItemTypeName") = IIf(Me.m__ItemTypeNameIsNull, Convert.DBNull, Me.m_ItemTypeName)
			Me.rowqItem.Item("ItemPrice") = IIf(Me.m__ItemPriceIsNull, Convert.DBNull, Me.m_ItemPrice)
			Me.rowqItem.Item("ItemNote") = IIf(Me.m__ItemNoteIsNull, Convert.DBNull, Me.m_ItemNote)
			Me.rowqItem.Item("ItemIsActive") = IIf(Me.m__ItemIsActiveIsNull, Convert.DBNull, Me.m_ItemIsActive)
			Me.rowqItem.Item("LeadTimeDescription") = IIf(Me.m__LeadTimeDescriptionIsNull, Convert.DBNull, Me.m_LeadTimeDescription)
			Me.rowqItem.Item("WarrantyDescription") = IIf(Me.m__WarrantyDescriptionIsNull, Convert.DBNull, Me.m_WarrantyDescription)
			Me.rowqItem.Item("CompanyName") = IIf(Me.m__CompanyNameIsNull, Convert.DBNull, Me.m_CompanyName)
			Me.rowqItem.Item("ItemIsTaxable") = IIf(Me.m__ItemIsTaxableIsNull, Convert.DBNull, Me.m_ItemIsTaxable)
			AddRowQitem()
			loopIterationNum = (loopIterationNum + 1)
			' The result of Read becomes the next loop test, so the loop ends after the last row.
			Me.cmqItemSelect2.HasMoreRows = Me.qItemSelect2.Read()
		Loop


		Me.qItemSelect2.Close()

        ' Disposes the store once all rows are read; the Fill and FillPage Finally blocks call
        ' Cleanup again afterwards.
        Cleanup()

    End Sub

    Protected Sub Cleanup()
		Me.dsDefault.Dispose()
    End Sub

    Private Sub AddRowQitem()
        Me.vwItemSet.qItem.AddqItemRow(Me.rowqItem)
        ' Marks the row Unchanged so loaded rows do not show as pending additions in the dataset.
        Me.rowqItem.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Setting Filter also rebuilds filterString, which executePrivate and GetInternalRecordCount
    ''' use.
    ''' </summary>
    Public Property Filter As String Implements IvwItemDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Qitem()
        Order = New ArrayList()
		' Default sort is item code ascending; replacing Order later changes the sort on the next
		' fill.
		Order.Add(New vwItemDataAdapter.OrderAttribute(vwItemDataAdapter.Attribute.ItemCode, True))
    End Sub

    ''' <summary>
    ''' Index-aligned with Attribute: GetAttributeName and OrderAttribute look names up by enum
    ''' value, e.g. CompanyName (9) gives "T2.[CompanyName]". Inserting into one without the other
    ''' shifts every mapping. The aliases match those in the queries built above.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[ItemID]", "TM1.[ItemCode]", "TM1.[ItemDescription]", "T5.[ItemTypeName]", "TM1.[ItemPrice]", "TM1.[ItemNote]", "TM1.[ItemIsActive]", "T4.[LeadTimeDescription]", "T3.[WarrantyDescription]", "T2.[CompanyName]", "TM1.[ItemIsTaxable]"}

    Public Enum Attribute
        ItemID
        ItemCode
        ItemDescription
        ItemTypeName
        ItemPrice
        ItemNote
        ItemIsActive
        LeadTimeDescription
        WarrantyDescription
        CompanyName
        ItemIsTaxable
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return vwItemDataAdapter.attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resolves the column text at construction, so GetOrderString only concatenates; the
    ''' one-argument constructor defaults to ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwItemDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwItemDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

	''' <summary>
	''' Null flags set by each column read in executePrivate; they decide whether a row column gets
	''' DBNull.
	''' </summary>
	Private m__ItemIDIsNull As Boolean
	Private m__ItemCodeIsNull As Boolean
	Private m__ItemDescriptionIsNull As Boolean
	Private m__ItemTypeNameIsNull As Boolean
	Private m__ItemPriceIsNull As Boolean
	Private m__ItemNoteIsNull As Boolean
	Private m__ItemIsActiveIsNull As Boolean
	Private m_ItemIsActive As Boolean
	Private m__LeadTimeDescriptionIsNull As Boolean
	Private m__WarrantyDescriptionIsNull As Boolean
	Private m__CompanyNameIsNull As Boolean
	Private m__ItemIsTaxableIsNull As Boolean
	Private m_ItemIsTaxable As Boolean
	Private m__CompanyIDIsNull As Boolean
	Private m__WarrantyIDIsNull As Boolean
	Private m__LeadTimeIDIsNull As Boolean
	Private m__ItemTypeIDIsNull As Boolean
	'SET HERE THE DATA MEMBERS' INITIALIZATION VALUES
	Private Sub Initialize()
		' Runs at the start of Fill, FillPage and GetRecordCount, resetting filter values, SQL
		' text, row buffers and their null flags so nothing leaks from a previous call.
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
		Me.AV8strItem = ""
		Me.AV9strItem = ""
		Me.AV10strSup = ""
		Me.scmdbuf = ""
		Me.m_WhereString = ""
		Me.lV8strItem = ""
		Me.lV9strItem = ""
		Me.lV10strSup = ""
		Me.m_RecordCount = 0
		Me.sWhereSep = ""
		Me.m__ItemIDIsNull = False
		Me.m_ItemID = 0
		Me.m__ItemCodeIsNull = False
		Me.m_ItemCode = ""
		Me.m__ItemDescriptionIsNull = False
		Me.m_ItemDescription = ""
		Me.m__ItemTypeNameIsNull = False
		Me.m_ItemTypeName = ""
		Me.m__ItemPriceIsNull = False
		Me.m_ItemPrice = 0D
		Me.m__ItemNoteIsNull = False
		Me.m_ItemNote = ""
		Me.m__ItemIsActiveIsNull = False
		Me.m_ItemIsActive = False
		Me.m__LeadTimeDescriptionIsNull = False
		Me.m_LeadTimeDescription = ""
		Me.m__WarrantyDescriptionIsNull = False
		Me.m_WarrantyDescription = ""
		Me.m__CompanyNameIsNull = False
		Me.m_CompanyName = ""
		Me.m__ItemIsTaxableIsNull = False
		Me.m_ItemIsTaxable = False
		Me.m__CompanyIDIsNull = False
		Me.m_CompanyID = 0
		Me.m__WarrantyIDIsNull = False
		Me.m_WarrantyID = 0
		Me.m__LeadTimeIDIsNull = False
		Me.m_LeadTimeID = 0
		Me.m__ItemTypeIDIsNull = False
		Me.m_ItemTypeID = 0

		' If no transaction was assigned, or the one held has ended, any IDbTransaction stored in
		' the calling thread's named data slot is joined.
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub

End Class
