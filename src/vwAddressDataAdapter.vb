Imports System.Data.Common
Imports Deklarit.Data

Public Class vwAddressDataAdapter
    Implements System.Data.IDataAdapter, IvwAddressDataAdapter

    ''' <summary>
    ''' Dataset that the current fill writes into. Each Fill or FillPage assigns it before
    ''' executePrivate runs, and AddRowXaddresses appends to its xAddresses table.
    ''' </summary>
    Private vwAddressSet As vwAddressDataSet
	''' <summary>
	''' Handed to GetReadWriteConnection. When it is Nothing or has lost its connection, Initialize
	''' replaces it with whatever transaction is stored in the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction as System.Data.IDbTransaction

    ''' <summary>
    ''' Raw filter text as given to the Filter property. filterString below is the converted form
    ''' that is placed directly in front of the CompanyID condition in every WHERE clause.
    ''' </summary>
    Dim filterCondition As String

    Dim filterString As String
    Dim filterStringCond As String

    ''' <summary>
    ''' orderString is appended to the unpaged and TOP queries and placed inside ROW_NUMBER() OVER
    ''' for paged queries. Both strings are rebuilt from Order at the start of every fill.
    ''' </summary>
    Dim orderString As String
    Dim reverseOrderString As String

    Dim orderArray As System.Collections.ArrayList


    ''' <summary>
    ''' One-element parameter array, created lazily. Element 0 holds the company ID, and the fill
    ''' overloads without an ID read it back from here.
    ''' </summary>
    Dim fillDataParameters() As DbParameter
    Private rowxAddresses as vwAddressDataSet.xAddressesRow

    Private AV8intComp As Int32

    Private m_RecordCount As Integer

    ''' <summary>
    ''' Per-row buffer fields. Each pass of the read loop overwrites them with the current reader
    ''' row, and the matching IsNull flags record whether that column was DBNull.
    ''' </summary>
    Private m_AddressID As Int64
    Private m_AddressTypeID As Int64
    Private m_SuburbID As Int64
    Private m_StateID As Int64
    Private m_PostcodeID As Int64
    Private m_CountryID As Int64
    Private m_CompanyID As Int64
    dim scmdbuf as string
    dim m_WhereString as string
    dim sWhereSep as string

    Private m__AddressIDIsNull As Boolean
    Private m__AddressTypeNameIsNull As Boolean
    Private m__AddressLine1IsNull As Boolean
    Private m__AddressLine2IsNull As Boolean
    Private m__SuburbNameIsNull As Boolean
    Private m__PostcodeNumberIsNull As Boolean
    Private m__StateNameIsNull As Boolean
    Private m__CountryNameIsNull As Boolean
    Private m__AddressTypeIDIsNull As Boolean
    Private m__SuburbIDIsNull As Boolean
    Private m__StateIDIsNull As Boolean
    Private m__PostcodeIDIsNull As Boolean
    Private m__CountryIDIsNull As Boolean
    Private m__CompanyIDIsNull As Boolean

    Private m_AddressTypeName As String
    Private m_AddressLine1 As String
    Private m_AddressLine2 As String
    Private m_SuburbName As String
    Private m_PostcodeNumber As String
    Private m_StateName As String
    Private m_CountryName As String

    ''' <summary>
    ''' Created once in the constructor. Cleanup disposes it after each operation, and the same
    ''' instance is used again for the next GetReadWriteConnection call.
    ''' </summary>
    Dim dsDefault as Deklarit.Data.DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault as Deklarit.Data.ReadWriteConnection
    Dim cmxAddressesSelect1 as Deklarit.Data.ReadWriteCommand
    Dim xAddressesSelect1 as System.Data.IDataReader
    Dim cmxAddressesSelect2 as Deklarit.Data.ReadWriteCommand
    Dim xAddressesSelect2 as System.Data.IDataReader
    ''' <summary>
    ''' Indexed by the integer value of Attribute, so the order of entries must match the enum. For
    ''' example, Attribute.StateName = 7 gives "T3.[StateName]". The table aliases must match the
    ''' ones in the FROM clauses of the queries.
    ''' </summary>
    Shared attributeNames As String() = New String() { _
        "TM1.[CompanyID]", _
        "TM1.[AddressID]", _
        "T6.[AddressTypeName]", _
        "TM1.[AddressLine1]", _
        "TM1.[AddressLine2]", _
        "T2.[SuburbName]", _
        "T4.[PostcodeNumber]", _
        "T3.[StateName]", _
        "T5.[CountryName]", _
        "TM1.[AddressTypeID]"}


#Region "Constructor"


    Public Sub New()

        ' SQL Server handler and the SqlClient provider, with the transaction slot name that
        ' Initialize also reads.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xaddresses()
        ' With the default order of CompanyID ascending, orderString becomes " ORDER BY
        ' TM1.[CompanyID]" and reverseOrderString becomes " ORDER BY  TM1.[CompanyID] DESC".
        Me.orderString = vwAddressDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = vwAddressDataAdapter.GetOrderString(Me.Order, False)

    End Sub

#End Region

#Region "Transaction management"
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
        End Set
    End Property
#End Region

#Region "Order management"
    ''' <summary>
    ''' A new list takes effect at the next fill, because the order strings are recomputed there.
    ''' Setting it to Nothing makes GetOrderString throw when it reads Count.
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal newOrder As System.Collections.ArrayList)
            Me.orderArray = newOrder
        End Set
    End Property

    ''' <summary>
    ''' An attribute whose ascending flag equals AscendingOrder is written plain; otherwise DESC is
    ''' added. The first item gets the " ORDER BY " prefix and later items get ", ". For example,
    ''' CompanyID ascending plus AddressLine1 descending gives " ORDER BY  TM1.[CompanyID],
    ''' TM1.[AddressLine1] DESC" with True, and the reverse DESC placement with False. An empty list
    ''' gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim oa As OrderAttribute
        Dim result As String = ""
        Dim prefix As String = ""

        If (ListOrder.Count > 0) Then prefix = " ORDER BY "
        For Each oa In ListOrder
            If (oa.OrderAttributeAscending = AscendingOrder) Then
                result &= prefix & " " & oa.OrderAttributeString
            Else
                result &= prefix & " " & oa.OrderAttributeString & " DESC"
            End If
            prefix = ", "
        Next
        Return result

    End Function
#End Region

#Region "Data Access Methods"
    ''' <summary>
    ''' Always reports Passthrough; assigned values are discarded.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction _
        Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            'Not implemented
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; assigned values are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction _
        Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            'Not Implemented
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection _
        Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each call, so mappings added to it are not
            ' kept.
            Dim oTableMappingsCollection As New DataTableMappingCollection
            'Not Implemented
            Return oTableMappingsCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the dataset without reading any schema from the database;
    ''' schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so Update throws on every call.
        Throw New System.InvalidOperationException
    End Function

    ''' <summary>
    ''' Builds a single Int32 parameter named intCompanyID on first call. A caller can set its Value
    ''' so that the fill overloads without an ID can use it later.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim intCompanyIDParameter as System.Data.Common.DbParameter = factory.CreateParameter
            intCompanyIDParameter.ParameterName = "intCompanyID"
            intCompanyIDParameter.DbType = DbType.Int32
            fillDataParameters = New DbParameter() {intCompanyIDParameter}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Creates the parameter array if needed, then stores the ID in element 0 so that later Fill or
    ''' FillPage calls without an ID reuse it.
    ''' </summary>
    Private Sub SetFillParameters(Byval intCompanyID as Int32)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = intCompanyID
    End Sub

    ''' <summary>
    ''' Returns the number of rows this call added. For example, 3 rows before and 8 after returns
    ''' 5, even when the dataset was not empty.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID as Int32) As Integer Implements IvwAddressDataAdapter.Fill
        ' Populate the Data Set with the values corresponding to table Xaddress
        Initialize()

        vwAddressSet = dataSet
        SetFillParameters(intCompanyID)
        AV8intComp = intCompanyID
        ' Rebuilt here so that any change to Order since construction is used by this query.
        Me.orderString = vwAddressDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = vwAddressDataAdapter.GetOrderString(Me.Order, False)

        Dim rowsBefore As Integer = dataSet.xAddresses.Rows.Count
        Try
            ' The connection is tied to the current transaction when one exists.
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged query, and the loop condition i2 <>
            ' -1 never stops reading early.
            executePrivate(0, -1)
        Finally
            ' Disposes the DataStore even when the query throws.
            Cleanup()
        End Try
    Return dataSet.xAddresses.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Uses the same setup as Fill but passes the paging window to executePrivate. It always
    ''' returns 0, not the number of rows loaded.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID as Int32, ByVal startRow as Int32, ByVal maxRows as Int32) As Integer Implements IvwAddressDataAdapter.FillPage
        ' Populate the Data Set with the values corresponding to table Xaddress

        Initialize()
        vwAddressSet = dataSet
        SetFillParameters(intCompanyID)
        AV8intComp = intCompanyID
        Me.orderString = vwAddressDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = vwAddressDataAdapter.GetOrderString(Me.Order, False)

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
    Return 0
    End Function

    ''' <summary>
    ''' Counts all matching rows for the company under the current Filter. Paging does not affect
    ''' the count.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal intCompanyID as Int32) as Integer Implements IvwAddressDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(intCompanyID)
            Return GetInternalRecordCount(intCompanyID)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal intCompanyID as Int32) as Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim WHERE as string = " WHERE " & Me.filterString & "  TM1.[CompanyID] = @intCompanyID"
        ' Uses the same inner joins and WHERE clause as executePrivate, so addresses with no
        ' matching suburb, state, postcode, country or type are left out of both the count and the
        ' fill.
        scmdbuf = "SELECT COUNT(*) FROM ((((([xAddresses] TM1 INNER JOIN [xSuburbs] T2 ON T2.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xCountries] T5 ON T5.[CountryID] = TM1.[CountryID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID])" & WHERE &  "  " 

	    cmxAddressesSelect1 = connDefault.GetCommand(scmdbuf, false)
	    ' Adds the parameter only when the command has none, so a command that already carries it
	    ' does not get a second one.
	    If cmxAddressesSelect1.IDbCommand.Parameters.Count = 0 Then

			cmxAddressesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int32))
        

		End If
	
	    cmxAddressesSelect1.SetParameter(0, intCompanyID)


        ' Override default error handling in the command so it won't throw in READUNCOMMITED
	    cmxAddressesSelect1.ErrorMask = cmxAddressesSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoError   

        ' Get a Data Reader for the command
	    xAddressesSelect1 = cmxAddressesSelect1.FetchData

        ' A DBNull in the count column is read as 0.
        If xAddressesSelect1.IsDBNull(0) = True then
            m_RecordCount = 0
        Else
            m_RecordCount = xAddressesSelect1.GetInt32(0)
        End If

	    xAddressesSelect1.Close


        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet is filled through a temporary
    ''' vwAddressDataSet and then merged in. Both paths need a company ID already stored in the fill
    ''' parameters.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwAddressDataAdapter.Fill
        ' The actual data adapter implements the appropiate Fill method
        vwAddressSet = TryCast(dataSet, vwAddressDataSet)
        If Not vwAddressSet Is Nothing Then
            Return Fill(vwAddressSet)
        Else
            vwAddressSet = new vwAddressDataSet()
            Dim rowsLoaded As Integer = Fill(vwAddressSet)
            dataSet.Merge(vwAddressSet)
            Return rowsLoaded
        End If
    Return 0
    End Function

    ''' <summary>
    ''' Returns 0 in both branches: the typed path returns the typed FillPage result, which is 0,
    ''' and the merge path falls through to Return 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressDataAdapter.FillPage
        ' The actual data adapter implements the appropiate FillPage method
        vwAddressSet = TryCast(dataSet, vwAddressDataSet)
        If Not vwAddressSet Is Nothing Then
            Return FillPage(vwAddressSet, startRow, maxRows)
        Else
            vwAddressSet = new vwAddressDataSet
            FillPage(vwAddressSet, startRow, maxRows)
            dataSet.Merge(vwAddressSet)
        End If
    Return 0
    End Function

    ''' <summary>
    ''' Reads the company ID back from the stored parameter by parsing its Value text. If
    ''' GetFillParameters or a fill with an ID has never run, it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAddressDataSet) As Integer Implements IvwAddressDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, Int32.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New System.ArgumentException
        End If
    Return 0
    End Function

    ''' <summary>
    ''' Same lookup as the Fill overload above. The result of the inner FillPage is ignored and 0 is
    ''' returned.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAddressDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, Int32.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If
    Return 0
    End Function

    ''' <summary>
    ''' Picks one of three query forms. With maxRows &gt;= 0 and startRow 0, it uses TOP maxRows.
    ''' With maxRows &gt;= 0 and a later start row, it uses a ROW_NUMBER window. With negative
    ''' maxRows, it returns every row. All three share the joins, the WHERE clause and the ordering.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE " & Me.filterString &"  TM1.[CompanyID] = @intCompanyID"


        if maxRows >= 0 then
	        if startRow = 0 then
	            scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[AddressID], T6.[AddressTypeName], TM1.[AddressLine1], TM1.[AddressLine2], T2.[SuburbName], T4.[PostcodeNumber], T3.[StateName], T5.[CountryName], TM1.[AddressTypeID], TM1.[SuburbID], TM1.[StateID], TM1.[PostcodeID], TM1.[CountryID], TM1.[CompanyID]  FROM ((((([xAddresses] TM1 INNER JOIN [xSuburbs] T2 ON T2.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xCountries] T5 ON T5.[CountryID] = TM1.[CountryID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID])" & m_WhereString & "" & orderString & ""
	        else
	            if m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
	                sWhereSep = " WHERE "
	            Else
	                sWhereSep = " AND "
	            End If
	            ' Rows are numbered over orderString and kept from startRow+1 to startRow+maxRows.
	            ' For example, startRow 20 and maxRows 10 keeps rows 21 through 30. ROW_NUMBER
	            ' needs an ORDER BY, so this form needs a non-empty Order.
	            scmdbuf = " SELECT * FROM ( SELECT " &  " TM1.[AddressID], T6.[AddressTypeName], TM1.[AddressLine1], TM1.[AddressLine2], T2.[SuburbName], T4.[PostcodeNumber], T3.[StateName], T5.[CountryName], TM1.[AddressTypeID], TM1.[SuburbID], TM1.[StateID], TM1.[PostcodeID], TM1.[CountryID], TM1.[CompanyID], ROW_NUMBER() OVER " & " ( " & orderString & " ) AS DK_PAGENUM " &  "  FROM ((((([xAddresses] TM1 INNER JOIN [xSuburbs] T2 ON T2.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xCountries] T5 ON T5.[CountryID] = TM1.[CountryID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow +1).ToString & " AND " & (startRow + maxRows).ToString
	        end if
        else
	        scmdbuf = "SELECT TM1.[AddressID], T6.[AddressTypeName], TM1.[AddressLine1], TM1.[AddressLine2], T2.[SuburbName], T4.[PostcodeNumber], T3.[StateName], T5.[CountryName], TM1.[AddressTypeID], TM1.[SuburbID], TM1.[StateID], TM1.[PostcodeID], TM1.[CountryID], TM1.[CompanyID] FROM ((((([xAddresses] TM1 INNER JOIN [xSuburbs] T2 ON T2.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xCountries] T5 ON T5.[CountryID] = TM1.[CountryID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID])" & m_WhereString & "" & orderString & " "
        end if

	    cmxAddressesSelect2 = connDefault.GetCommand(scmdbuf, false)
	    If cmxAddressesSelect2.IDbCommand.Parameters.Count = 0 Then

			cmxAddressesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int32))
        
		End If
		
        ' Binds the ID saved in AV8intComp, which the fill methods set after Initialize.
        cmxAddressesSelect2.SetParameter(0, AV8intComp)


        ' Override default error handling in the command so it won't throw in READUNCOMMITED
	    cmxAddressesSelect2.ErrorMask = cmxAddressesSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoError

        ' Get a Data Reader for the command
	    xAddressesSelect2 = cmxAddressesSelect2.FetchData

	    Dim i2 as integer = 0

	    ' Stops when the reader runs out or when maxRows rows have been added. A negative maxRows
	    ' never equals the counter, so all rows are read.
	    while cmxAddressesSelect2.HasMoreRows AndAlso i2 <> maxRows
            ' Column indexes follow the SELECT list order, from AddressID at 0 to CompanyID at 13.
            ' The paged query's extra DK_PAGENUM column comes after these and is not read.
            m_AddressID = dsDefault.Db.GetInt64(xAddressesSelect2, 0, m__AddressIDIsNull)
            m_AddressTypeName = dsDefault.Db.GetString(xAddressesSelect2, 1, m__AddressTypeNameIsNull)
            m_AddressLine1 = dsDefault.Db.GetString(xAddressesSelect2, 2, m__AddressLine1IsNull)
            m_AddressLine2 = dsDefault.Db.GetString(xAddressesSelect2, 3, m__AddressLine2IsNull)
            m_SuburbName = dsDefault.Db.GetString(xAddressesSelect2, 4, m__SuburbNameIsNull)
            m_PostcodeNumber = dsDefault.Db.GetString(xAddressesSelect2, 5, m__PostcodeNumberIsNull)
            m_StateName = dsDefault.Db.GetString(xAddressesSelect2, 6, m__StateNameIsNull)
            m_CountryName = dsDefault.Db.GetString(xAddressesSelect2, 7, m__CountryNameIsNull)
            m_AddressTypeID = dsDefault.Db.GetInt64(xAddressesSelect2, 8, m__AddressTypeIDIsNull)
            m_SuburbID = dsDefault.Db.GetInt64(xAddressesSelect2, 9, m__SuburbIDIsNull)
            m_StateID = dsDefault.Db.GetInt64(xAddressesSelect2, 10, m__StateIDIsNull)
            m_PostcodeID = dsDefault.Db.GetInt64(xAddressesSelect2, 11, m__PostcodeIDIsNull)
            m_CountryID = dsDefault.Db.GetInt64(xAddressesSelect2, 12, m__CountryIDIsNull)
            m_CompanyID = dsDefault.Db.GetInt64(xAddressesSelect2, 13, m__CompanyIDIsNull)

            m_SuburbName = dsDefault.Db.GetString(xAddressesSelect2, 4, m__SuburbNameIsNull)

            m_StateName = dsDefault.Db.GetString(xAddressesSelect2, 6, m__StateNameIsNull)

            m_PostcodeNumber = dsDefault.Db.GetString(xAddressesSelect2, 5, m__PostcodeNumberIsNull)

            m_CountryName = dsDefault.Db.GetString(xAddressesSelect2, 7, m__CountryNameIsNull)

            m_AddressTypeName = dsDefault.Db.GetString(xAddressesSelect2, 1, m__AddressTypeNameIsNull)

            ' A new row receives nine of the fields read, from AddressID through AddressTypeID.
            rowxAddresses = vwAddressSet.xAddresses.NewxAddressesRow
            ' A column whose IsNull flag is set is stored as DBNull rather than the buffer's
            ' default value.
            rowxAddresses.Item("AddressID") = IIf(m__AddressIDIsNull = True, Convert.DBNull, m_AddressID)
            rowxAddresses.Item("AddressTypeName") = IIf(m__AddressTypeNameIsNull = True, Convert.DBNull, m_AddressTypeName)
            rowxAddresses.Item("AddressLine1") = IIf(m__AddressLine1IsNull = True, Convert.DBNull, m_AddressLine1)
            rowxAddresses.Item("AddressLine2") = IIf(m__AddressLine2IsNull = True, Convert.DBNull, m_AddressLine2)
            rowxAddresses.Item("SuburbName") = IIf(m__SuburbNameIsNull = True, Convert.DBNull, m_SuburbName)
            rowxAddresses.Item("PostcodeNumber") = IIf(m__PostcodeNumberIsNull = True, Convert.DBNull, m_PostcodeNumber)
            rowxAddresses.Item("StateName") = IIf(m__StateNameIsNull = True, Convert.DBNull, m_StateName)
            rowxAddresses.Item("CountryName") = IIf(m__CountryNameIsNull = True, Convert.DBNull, m_CountryName)
            rowxAddresses.Item("AddressTypeID") = IIf(m__AddressTypeIDIsNull = True, Convert.DBNull, m_AddressTypeID)


	        ' Appends the row and accepts it. i2 counts rows added, against maxRows.
	        Me.AddRowXaddresses()
	        i2 += 1


		    ' Get next record in the Data Reader
	        cmxAddressesSelect2.HasMoreRows = xAddressesSelect2.Read()

	    End While

	    ' The reader is closed before Cleanup disposes the DataStore.
	    xAddressesSelect2.Close
        Cleanup

    End Sub

    ''' <summary>
    ''' Disposes the DataStore. It is called at the end of executePrivate and again from the Finally
    ''' blocks of the public methods.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


#End Region

#Region "Utility functions"

    ''' <summary>
    ''' AcceptChanges leaves the loaded row Unchanged, so the dataset does not report it as a
    ''' pending insert.
    ''' </summary>
    Private Sub AddRowXaddresses()
        Me.vwAddressSet.xAddresses.AddxAddressesRow(rowxAddresses)
        rowxAddresses.AcceptChanges()
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Stores the raw text and the QueryHelper form. The converted form goes straight into the
    ''' WHERE clause of both the fill and the count queries.
    ''' </summary>
    Public Property Filter As String Implements IvwAddressDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Sets the default order of CompanyID ascending, which the constructor turns into the initial
    ''' order strings.
    ''' </summary>
    Private Sub Init_order_Xaddresses()
        Me.Order = New System.Collections.ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.CompanyID, True))
    End Sub

#Region "Attribute Names By ID"

    ''' <summary>
    ''' Looks up the column expression by the enum's integer value. A value outside 0 to 9 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

#End Region

#Region "OrderAttribute class"

    ''' <summary>
    ''' One ordering entry. The SQL column expression is resolved once, when the entry is
    ''' constructed, and GetOrderString reads it from there.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwAddressDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Creates an entry that sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwAddressDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

#End Region

#Region "Initialize"

    ''' <summary>
    ''' Resets the company ID, the SQL buffers and every row buffer and null flag, so that nothing
    ''' carries over from an earlier call. It also loads the resource managers.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8intComp = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__AddressIDIsNull = false
        m_AddressID = 0
        m__AddressTypeNameIsNull = false
        m_AddressTypeName = ""
        m__AddressLine1IsNull = false
        m_AddressLine1 = ""
        m__AddressLine2IsNull = false
        m_AddressLine2 = ""
        m__SuburbNameIsNull = false
        m_SuburbName = ""
        m__PostcodeNumberIsNull = false
        m_PostcodeNumber = ""
        m__StateNameIsNull = false
        m_StateName = ""
        m__CountryNameIsNull = false
        m_CountryName = ""
        m__AddressTypeIDIsNull = false
        m_AddressTypeID = 0
        m__SuburbIDIsNull = false
        m_SuburbID = 0
        m__StateIDIsNull = false
        m_StateID = 0
        m__PostcodeIDIsNull = false
        m_PostcodeID = 0
        m__CountryIDIsNull = false
        m_CountryID = 0
        m__CompanyIDIsNull = false
        m_CompanyID = 0
        ' Keeps a transaction that still has a connection. Otherwise it takes the one stored in
        ' the thread's named slot, which is Nothing when the slot is empty.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

#End Region

#Region "Attribute"

    ''' <summary>
    ''' The integer values index attributeNames, so a new member needs a matching entry at the same
    ''' position in that array.
    ''' </summary>
    Public Enum Attribute
        CompanyID = 0
        AddressID = 1
        AddressTypeName = 2
        AddressLine1 = 3
        AddressLine2 = 4
        SuburbName = 5
        PostcodeNumber = 6
        StateName = 7
        CountryName = 8
        AddressTypeID = 9
    End Enum

#End Region

End Class
