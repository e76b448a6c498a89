' Reads companies joined to their company type from SQL Server into the xCompanies table of a
' vwCompaniesDataSet, acting as a read-only IDataAdapter. Each fill first calls Initialize to
' reset per-call state. It then stores the five filter arguments, rebuilds the ORDER BY text from
' Order, gets a connection from the DataStore, and hands off to executePrivate, which builds the
' SELECT, binds parameters and copies rows into the data set. GetRecordCount runs a COUNT(*) with
' the same WHERE text. Filter and Order are instance state read by later calls, and a Finally
' block disposes the DataStore on each public path.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports Deklarit.Data

''' <summary>
''' Its fields hold the command, reader, arguments and current row of one call at a time, so each
''' Fill, FillPage or GetRecordCount overwrites what the previous one left.
''' </summary>
Public Class vwCompaniesDataAdapter
    Implements System.Data.IDataAdapter, IvwCompaniesDataAdapter
    ''' <summary>
    ''' Members are in the same order as attributeNames, because OrderAttribute and GetAttributeName
    ''' index that array with the enum value; for example CompanyTypeName is 7 and maps to
    ''' T2.[CompanyTypeName].
    ''' </summary>
    Enum Attribute
        CompanyID
        CompanyCode
        CompanyName
        CompanyABN
        CompanyDate
        CompanyIsActive
        CompanyNote
        CompanyTypeName
        CompanyWebsite
    End Enum
    ' Order attribute class
    Public Class OrderAttribute
        ''' <summary>
        ''' OrderAttributeString is derived from this value only in the constructor, so changing
        ''' this field later does not change the column text that GetOrderString uses.
        ''' </summary>
        Public OrderAttributeName As Attribute
        ''' <summary>
        ''' True sorts ascending when GetOrderString is asked for the normal order; asking for the
        ''' reverse order flips it to descending.
        ''' </summary>
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Target data set of the current fill; executePrivate and AddRowXcompanies add rows to its
    ''' xCompanies table.
    ''' </summary>
    Private vwCompaniesSet As vwCompaniesDataSet
    ''' <summary>
    ''' Passed to the DataStore when a connection is obtained; Initialize replaces it with the
    ''' thread-slot transaction when it is Nothing or its Connection is Nothing.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction

    ''' <summary>
    ''' Raw text given to the Filter property; filterString is the form built from it and inserted
    ''' into the WHERE clause.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY text for the current Order, rebuilt at the start of each fill; reverseOrderString
    ''' holds the same list with each direction flipped.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList

    ''' <summary>
    ''' Five cached parameters in the order strCode, strName, strCompanyType, blnIsActive, blnShow;
    ''' the parameterless Fill and FillPage overloads read their values back by these indexes.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    Dim rowxCompanies As vwCompaniesDataSet.xCompaniesRow

    Dim m_RecordCount As Integer

    ''' <summary>
    ''' Column values of the row being copied, each paired with an IsNull flag that the DataStore's
    ''' Db readers set and that decides whether DBNull is stored.
    ''' </summary>
    Dim m_CompanyID As Long
    Dim m_CompanyTypeID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    ''' <summary>
    ''' The AV fields keep the arguments of the current fill for executePrivate; the lV fields hold
    ''' the LIKE patterns built from the three text arguments.
    ''' </summary>
    Dim AV8strCode As String
    Dim AV9strName As String
    Dim AV10strCom As String
    Dim AV11blnIsA As Boolean
    Dim lV10strCom As String
    Dim lV8strCode As String
    Dim lV9strName As String
    Dim m_CompanyCode As String
    Dim AV12blnSho As Boolean
    Dim sWhereSep As String
    Dim m_CompanyName As String
    Dim m_CompanyABN As String
    Dim m_CompanyDate As Date
    Dim m__CompanyIDIsNull As Boolean
    Dim m__CompanyCodeIsNull As Boolean
    Dim m__CompanyNameIsNull As Boolean
    Dim m__CompanyABNIsNull As Boolean
    Dim m__CompanyDateIsNull As Boolean
    Dim m_CompanyIsActive As Boolean
    Dim m__CompanyIsActiveIsNull As Boolean
    Dim m_CompanyNote As String
    Dim m__CompanyNoteIsNull As Boolean
    Dim m_CompanyTypeName As String
    Dim m__CompanyTypeNameIsNull As Boolean
    Dim m_CompanyWebsite As String
    Dim m__CompanyWebsiteIsNull As Boolean
    Dim m__CompanyTypeIDIsNull As Boolean
    Dim m_CompanyTypeShow As Boolean
    Dim m__CompanyTypeShowIsNull As Boolean

    Private dsDefault As Deklarit.Data.DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmxCompaniesSelect1 As Deklarit.Data.ReadWriteCommand
    Private xCompaniesSelect1 As IDataReader

    Private cmxCompaniesSelect2 As Deklarit.Data.ReadWriteCommand
    Private xCompaniesSelect2 As IDataReader

    ''' <summary>
    ''' SQL column text indexed by Attribute; TM1 is the xCompanies alias and T2 the xCompanyTypes
    ''' alias used in every query here.
    ''' </summary>
    Private Shared attributeNames() As String = New String() { _
        "TM1.[CompanyID]", _
        "TM1.[CompanyCode]", _
        "TM1.[CompanyName]", _
        "TM1.[CompanyABN]", _
        "TM1.[CompanyDate]", _
        "TM1.[CompanyIsActive]", _
        "TM1.[CompanyNote]", _
        "T2.[CompanyTypeName]", _
        "TM1.[CompanyWebsite]" _
        }

    ''' <summary>
    ''' Creates the SQL Server DataStore from the configured connection string, tied to the same
    ''' thread slot name that Initialize reads. It then sets the default sort of CompanyName
    ''' ascending and prebuilds its ORDER BY text.
    ''' </summary>
    Public Sub New()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xcompanies()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ' Property to enable an external transaction to be provided and used by
    ' the data adapter.
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' List of OrderAttribute items; GetOrderString casts each item to OrderAttribute, so an item
    ''' of another type fails there. Changes take effect on the next fill, which rebuilds the ORDER
    ''' BY text.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' An item is ascending when its flag equals AscendingOrder, so passing False reverses every
    ''' direction. With CompanyName ascending and CompanyID descending and AscendingOrder True, the
    ''' result is " ORDER BY  TM1.[CompanyName],  TM1.[CompanyID] DESC". An empty list gives an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Sort As OrderAttribute
        Dim ListSortString As String = ""
        Dim StrSep As String = ""

        ' The keyword is emitted only for a non-empty list; after the first item the separator
        ' becomes a comma.
        If (ListOrder.Count > 0) Then
            StrSep = " ORDER BY "
        End If

        For Each Sort In ListOrder
            If (Sort.OrderAttributeAscending = AscendingOrder) Then
                ListSortString = ListSortString & StrSep & " " & Sort.OrderAttributeString
            Else
                ListSortString = ListSortString & StrSep & " " & Sort.OrderAttributeString & " DESC"
            End If
            StrSep = ", "
        Next

        Return ListSortString
    End Function


#Region "IDataAdapter Members"
    ''' <summary>
    ''' Fixed at Passthrough; the setter discards the value, as does the MissingSchemaAction setter
    ''' below.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so mappings added to it are not kept or
    ''' used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMapping As System.Data.Common.DataTableMappingCollection
            tableMapping = New System.Data.Common.DataTableMappingCollection()
            Return tableMapping
        End Get
    End Property

    ''' <summary>
    ''' Adds no schema; it returns an array copy of the tables the data set already has, whatever
    ''' schemaType is.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim returnTables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(returnTables, 0)
        Return returnTables
    End Function

    ''' <summary>
    ''' Always throws, so this adapter only reads.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Builds the five parameters once through the SqlClient provider factory and returns the same
    ''' array on later calls. Callers may set their Value properties and then call the parameterless
    ''' Fill or FillPage overloads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory
            factory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim strCodeParam As DbParameter
            strCodeParam = factory.CreateParameter
            strCodeParam.ParameterName = "strCode"
            strCodeParam.DbType = System.Data.DbType.AnsiString
            Dim strNameParam As DbParameter
            strNameParam = factory.CreateParameter
            strNameParam.ParameterName = "strName"
            strNameParam.DbType = System.Data.DbType.AnsiString
            Dim strCompanyTypeParam As DbParameter
            strCompanyTypeParam = factory.CreateParameter
            strCompanyTypeParam.ParameterName = "strCompanyType"
            strCompanyTypeParam.DbType = System.Data.DbType.AnsiString
            Dim blnIsActiveParam As DbParameter
            blnIsActiveParam = factory.CreateParameter
            blnIsActiveParam.ParameterName = "blnIsActive"
            blnIsActiveParam.DbType = System.Data.DbType.Boolean
            Dim blnShowParam As DbParameter
            blnShowParam = factory.CreateParameter
            blnShowParam.ParameterName = "blnShow"
            blnShowParam.DbType = System.Data.DbType.Boolean

            fillDataParameters = New DbParameter() {strCodeParam, strNameParam, strCompanyTypeParam, blnIsActiveParam, blnShowParam}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the arguments of the latest call in the cached parameters, creating them first if
    ''' needed. A later Fill(dataSet) or FillPage(dataSet, ...) therefore repeats the same filter.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strCode As System.String, ByVal strName As System.String, ByVal strCompanyType As System.String, ByVal blnIsActive As System.Boolean, ByVal blnShow As System.Boolean)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strCode
        fillDataParameters(1).Value = strName
        fillDataParameters(2).Value = strCompanyType
        fillDataParameters(3).Value = blnIsActive
        fillDataParameters(4).Value = blnShow
    End Sub

    ''' <summary>
    ''' Resets state, records the arguments, rebuilds both ORDER BY strings from the current Order
    ''' and reads every matching row, since maxRows -1 selects the unpaged query. The count is the
    ''' xCompanies row count after minus the count before, so rows already in the table are not
    ''' counted.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As System.String, ByVal strName As System.String, ByVal strCompanyType As System.String, ByVal blnIsActive As System.Boolean, ByVal blnShow As System.Boolean) As Integer Implements IvwCompaniesDataAdapter.Fill
        Initialize()
        vwCompaniesSet = dataSet
        SetFillParameters(strCode, strName, strCompanyType, blnIsActive, blnShow)
        AV8strCode = strCode
        AV9strName = strName
        AV10strCom = strCompanyType
        AV11blnIsA = blnIsActive
        AV12blnSho = blnShow

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Dim rowsBefore As Integer = dataSet.xCompanies.Rows.Count
        Try
            ' The held transaction is passed when getting the connection; Cleanup in Finally
            ' disposes the DataStore even when the query throws.
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        ' This returns the number of rows filled.
        Return dataSet.xCompanies.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Takes the same steps as Fill but passes startRow and maxRows through to executePrivate, and
    ''' returns 0 rather than a row count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As System.String, ByVal strName As System.String, ByVal strCompanyType As System.String, ByVal blnIsActive As System.Boolean, ByVal blnShow As System.Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        Initialize()
        vwCompaniesSet = dataSet
        SetFillParameters(strCode, strName, strCompanyType, blnIsActive, blnShow)
        AV8strCode = strCode
        AV9strName = strName
        AV10strCom = strCompanyType
        AV11blnIsA = blnIsActive
        AV12blnSho = blnShow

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
    ''' Counts rows matching the five arguments and the current Filter without touching any data
    ''' set; Order plays no part.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strCode As System.String, ByVal strName As System.String, ByVal strCompanyType As System.String, ByVal blnIsActive As System.Boolean, ByVal blnShow As System.Boolean) As Integer Implements IvwCompaniesDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strCode, strName, strCompanyType, blnIsActive, blnShow)
            Return GetInternalRecordCount(strCode, strName, strCompanyType, blnIsActive, blnShow)
        Finally
            Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount(ByVal strCode As System.String, ByVal strName As System.String, ByVal strCompanyType As System.String, ByVal blnIsActive As System.Boolean, ByVal blnShow As System.Boolean) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim whereCondition As String
        ' This count applies the Filter text and the five arguments the same way Fill does.
        whereCondition = " WHERE " & filterString & "  (T2.[CompanyTypeName] like @strCompanyType) AND (TM1.[CompanyCode] like '%' + @strCode + '%') AND (TM1.[CompanyName] like '%' + @strName + '%') AND (TM1.[CompanyIsActive] = @blnIsActive) AND (T2.[CompanyTypeShow] = @blnShow)"

        ' The join to xCompanyTypes is needed because the type name and show flag conditions refer
        ' to T2.
        scmdbuf = "SELECT COUNT(*) FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & whereCondition & "  "


        cmxCompaniesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command returned has none, so a reused command keeps
        ' its existing five. They are bound by position, so index 0 here is @strCompanyType,
        ' unlike index 0 of fillDataParameters, which is strCode.
        If (cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0) Then
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", System.Data.DbType.AnsiString, 50))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", System.Data.DbType.AnsiString, 50))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", System.Data.DbType.AnsiString, 50))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", System.Data.DbType.Boolean))
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnShow", System.Data.DbType.Boolean))
        End If
        ' Each text argument is right-trimmed and padded to 50 characters with '%' to form a LIKE
        ' pattern. For strCompanyType "Supplier" this gives "Supplier" followed by 42 '%', which
        ' matches type names that start with Supplier. The SQL also wraps code and name in '%', so
        ' those two match anywhere in the value. An empty argument becomes all '%' and matches any
        ' non-null value.
        lV10strCom = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strCompanyType), 50, "%")
        lV8strCode = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strCode), 50, "%")
        lV9strName = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strName), 50, "%")
        cmxCompaniesSelect1.SetParameter(0, lV10strCom)
        cmxCompaniesSelect1.SetParameter(1, lV8strCode)
        cmxCompaniesSelect1.SetParameter(2, lV9strName)
        cmxCompaniesSelect1.SetParameter(3, blnIsActive)
        cmxCompaniesSelect1.SetParameter(4, blnShow)
        cmxCompaniesSelect1.ErrorMask = cmxCompaniesSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoDataAccess
        xCompaniesSelect1 = cmxCompaniesSelect1.FetchData
        ' The COUNT(*) column is checked for DBNull, which is reported as 0.
        If xCompaniesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xCompaniesSelect1.GetInt32(0)
        End If
        xCompaniesSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Implements IDataAdapter.Fill. A typed data set is filled directly. Any other DataSet gets a
    ''' new typed set, filled with the stored parameters and then merged into it, and the count of
    ''' loaded rows is returned.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwCompaniesDataAdapter.Fill
        vwCompaniesSet = TryCast(dataSet, vwCompaniesDataSet)
        If Not vwCompaniesSet Is Nothing Then
            Return Fill(vwCompaniesSet)
        End If
        vwCompaniesSet = New vwCompaniesDataSet
        Dim rowsLoaded As Integer = Fill(vwCompaniesSet)
        dataSet.Merge(vwCompaniesSet)
        Return rowsLoaded
    End Function

    ''' <summary>
    ''' Uses the same dispatch as Fill(DataSet) but always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        vwCompaniesSet = TryCast(dataSet, vwCompaniesDataSet)
        If Not vwCompaniesSet Is Nothing Then
            Return FillPage(vwCompaniesSet, startRow, maxRows)
        End If
        vwCompaniesSet = New vwCompaniesDataSet
        FillPage(vwCompaniesSet, startRow, maxRows)
        dataSet.Merge(vwCompaniesSet)
        Return 0
    End Function

    ''' <summary>
    ''' Repeats the last filter using the cached parameter values. Every Value must be set, because
    ''' ToString is called on each, and the two Boolean values must read back as True or False text
    ''' for Boolean.Parse. Throws ArgumentException when the parameters were never created.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwCompaniesDataSet) As Integer Implements IvwCompaniesDataAdapter.Fill
        If Not fillDataParameters Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), Boolean.Parse(fillDataParameters(3).Value.ToString()), Boolean.Parse(fillDataParameters(4).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompaniesDataAdapter.FillPage
        If Not fillDataParameters Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), Boolean.Parse(fillDataParameters(3).Value.ToString()), Boolean.Parse(fillDataParameters(4).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

#End Region

    ''' <summary>
    ''' Builds one of three SELECT forms, binds the stored arguments and copies each row read into
    ''' the xCompanies table. A maxRows of -1 means no limit; otherwise at most maxRows rows are
    ''' copied.
    ''' </summary>
    Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim bmore As Boolean
        Dim counter As Integer

        ' filterString is placed unchanged ahead of the fixed conditions, so the text set through
        ' Filter must join with them.
        m_WhereString = " WHERE " & filterString & "  (T2.[CompanyTypeName] like @strCompanyType) AND (TM1.[CompanyCode] like '%' + @strCode + '%') AND (TM1.[CompanyName] like '%' + @strName + '%') AND (TM1.[CompanyIsActive] = @blnIsActive) AND (T2.[CompanyTypeShow] = @blnShow)"
        ' For startRow 0 and maxRows 10 this uses TOP 10. For startRow 20 and maxRows 10 it
        ' numbers rows with ROW_NUMBER over the current ORDER BY and keeps numbers 21 to 30. For
        ' maxRows -1 it uses the plain query with no row limit.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], T2.[CompanyTypeName], TM1.[CompanyWebsite], TM1.[CompanyTypeID], T2.[CompanyTypeShow]  FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & orderString & ""
            Else
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The ORDER BY text goes inside OVER, so page boundaries follow the Order list.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], T2.[CompanyTypeName], TM1.[CompanyWebsite], TM1.[CompanyTypeID], T2.[CompanyTypeShow], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
            scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], T2.[CompanyTypeName], TM1.[CompanyWebsite], TM1.[CompanyTypeID], T2.[CompanyTypeShow] FROM ([xCompanies] TM1 INNER JOIN [xCompanyTypes] T2 ON T2.[CompanyTypeID] = TM1.[CompanyTypeID])" & m_WhereString & "" & orderString & " "
        End If

        cmxCompaniesSelect2 = connDefault.GetCommand(scmdbuf, False)
        ' Uses the same positional binding as the count command: company type, code, name, active
        ' flag, show flag.
        If (cmxCompaniesSelect2.IDbCommand.Parameters.Count = 0) Then
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCompanyType", System.Data.DbType.AnsiString, 50))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", System.Data.DbType.AnsiString, 50))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", System.Data.DbType.AnsiString, 50))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", System.Data.DbType.Boolean))
            cmxCompaniesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnShow", System.Data.DbType.Boolean))
        End If

        lV10strCom = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV10strCom), 50, "%")
        lV8strCode = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strCode), 50, "%")
        lV9strName = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strName), 50, "%")
        cmxCompaniesSelect2.SetParameter(0, lV10strCom)
        cmxCompaniesSelect2.SetParameter(1, lV8strCode)
        cmxCompaniesSelect2.SetParameter(2, lV9strName)
        cmxCompaniesSelect2.SetParameter(3, AV11blnIsA)
        cmxCompaniesSelect2.SetParameter(4, AV12blnSho)
        cmxCompaniesSelect2.ErrorMask = cmxCompaniesSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoDataAccess
        xCompaniesSelect2 = cmxCompaniesSelect2.FetchData
        counter = 0
        ' The current row is read before Read advances, and HasMoreRows takes Read's result. The
        ' loop stops after the last row or once counter reaches maxRows. With maxRows -1 the
        ' counter never matches, so every row is read; with maxRows 0 no row is read.
        While cmxCompaniesSelect2.HasMoreRows AndAlso (counter <> maxRows)
            m_CompanyID = dsDefault.Db.GetInt64(xCompaniesSelect2, 0, m__CompanyIDIsNull)
            m_CompanyCode = dsDefault.Db.GetString(xCompaniesSelect2, 1, m__CompanyCodeIsNull)
            m_CompanyName = dsDefault.Db.GetString(xCompaniesSelect2, 2, m__CompanyNameIsNull)
            m_CompanyABN = dsDefault.Db.GetString(xCompaniesSelect2, 3, m__CompanyABNIsNull)
            m_CompanyDate = dsDefault.Db.GetDateTime(xCompaniesSelect2, 4, m__CompanyDateIsNull)
            m_CompanyIsActive = dsDefault.Db.GetBoolean(xCompaniesSelect2, 5, m__CompanyIsActiveIsNull)
            m_CompanyNote = dsDefault.Db.GetString(xCompaniesSelect2, 6, m__CompanyNoteIsNull)
            m_CompanyTypeName = dsDefault.Db.GetString(xCompaniesSelect2, 7, m__CompanyTypeNameIsNull)
            m_CompanyWebsite = dsDefault.Db.GetString(xCompaniesSelect2, 8, m__CompanyWebsiteIsNull)
            ' CompanyTypeID and CompanyTypeShow are read from the result, but the row built below
            ' has no column for them.
            m_CompanyTypeID = dsDefault.Db.GetInt64(xCompaniesSelect2, 9, m__CompanyTypeIDIsNull)
            m_CompanyTypeShow = dsDefault.Db.GetBoolean(xCompaniesSelect2, 10, m__CompanyTypeShowIsNull)
            m_CompanyTypeName = dsDefault.Db.GetString(xCompaniesSelect2, 7, m__CompanyTypeNameIsNull)
            m_CompanyTypeShow = dsDefault.Db.GetBoolean(xCompaniesSelect2, 10, m__CompanyTypeShowIsNull)
            ' Each null flag becomes DBNull in the row; otherwise the read value is stored.
            rowxCompanies = vwCompaniesSet.xCompanies.NewxCompaniesRow
            rowxCompanies("CompanyID") = IIf(m__CompanyIDIsNull, System.Convert.DBNull, m_CompanyID)
            rowxCompanies("CompanyCode") = IIf(m__CompanyCodeIsNull, System.Convert.DBNull, m_CompanyCode)
            rowxCompanies("CompanyName") = IIf(m__CompanyNameIsNull, System.Convert.DBNull, m_CompanyName)
            rowxCompanies("CompanyABN") = IIf(m__CompanyABNIsNull, System.Convert.DBNull, m_CompanyABN)
            rowxCompanies("CompanyDate") = IIf(m__CompanyDateIsNull, System.Convert.DBNull, m_CompanyDate)
            rowxCompanies("CompanyIsActive") = IIf(m__CompanyIsActiveIsNull, System.Convert.DBNull, m_CompanyIsActive)
            rowxCompanies("CompanyNote") = IIf(m__CompanyNoteIsNull, System.Convert.DBNull, m_CompanyNote)
            rowxCompanies("CompanyTypeName") = IIf(m__CompanyTypeNameIsNull, System.Convert.DBNull, m_CompanyTypeName)
            rowxCompanies("CompanyWebsite") = IIf(m__CompanyWebsiteIsNull, System.Convert.DBNull, m_CompanyWebsite)
            AddRowXcompanies()
            counter = counter + 1
            bmore = xCompaniesSelect2.Read
            cmxCompaniesSelect2.HasMoreRows = bmore
        End While
        ' The reader is closed before the DataStore is disposed.
        xCompaniesSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' AcceptChanges right after the add marks the row Unchanged, so the filled table reports no
    ''' pending changes.
    ''' </summary>
    Private Sub AddRowXcompanies()
        Me.vwCompaniesSet.xCompanies.AddxCompaniesRow(rowxCompanies)
        rowxCompanies.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Setting Filter also rebuilds filterString through QueryHelper, and it stays in force for
    ''' every later fill and count on this instance until set again. Until it is set, filterString
    ''' is Nothing, which concatenates as empty text.
    ''' </summary>
    Public Property Filter() As String Implements IvwCompaniesDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As System.String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Sets the default sort used until Order is replaced: CompanyName ascending.
    ''' </summary>
    Private Sub Init_order_Xcompanies()
        Order = New System.Collections.ArrayList()
        Order.Add(New OrderAttribute(Attribute.CompanyName, True))
    End Sub

    ''' <summary>
    ''' Returns the SQL column text for an Attribute, for example TM1.[CompanyCode] for CompanyCode.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets every argument, pattern and row field so nothing from an earlier call carries over;
    ''' the Fill methods set the AV arguments again right after calling it.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8strCode = ""
        AV9strName = ""
        AV10strCom = ""
        AV11blnIsA = False
        AV12blnSho = False
        scmdbuf = ""
        m_WhereString = ""
        lV10strCom = ""
        lV8strCode = ""
        lV9strName = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__CompanyIDIsNull = False
        m_CompanyID = 0
        m__CompanyCodeIsNull = False
        m_CompanyCode = ""
        m__CompanyNameIsNull = False
        m_CompanyName = ""
        m__CompanyABNIsNull = False
        m_CompanyABN = ""
        m__CompanyDateIsNull = False
        m_CompanyDate = New System.DateTime
        m__CompanyIsActiveIsNull = False
        m_CompanyIsActive = False
        m__CompanyNoteIsNull = False
        m_CompanyNote = ""
        m__CompanyTypeNameIsNull = False
        m_CompanyTypeName = ""
        m__CompanyWebsiteIsNull = False
        m_CompanyWebsite = ""
        m__CompanyTypeIDIsNull = False
        m_CompanyTypeID = 0
        m__CompanyTypeShowIsNull = False
        m_CompanyTypeShow = False
        ' When no transaction has been set explicitly, or the one held has ended, the one in the
        ' thread's named data slot is used. This is the same slot name given to the DataStore in the
        ' constructor.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub
End Class
