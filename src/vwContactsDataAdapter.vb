Imports System
Imports System.Data
Imports System.Data.SqlClient 
Imports System.Data.SqlTypes
Imports System.Collections
Imports System.Resources
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.Common


''' <summary>
''' Reads active contacts joined to their salutation name from SQL Server into the xContacts table
''' of a vwContactsDataSet, filtered by company, contact code and partial first and last names. Each
''' Fill, FillPage or GetRecordCount call first runs Initialize to reset per-call state, then copies
''' its arguments into fields. Next it opens a connection through the shared DataStore and builds
''' the SQL text from the fixed conditions, the optional Filter and the current Order. Rows are
''' copied column by column into typed rows and accepted. Cleanup then disposes the DataStore.
''' </summary>
Public Class vwContactsDataAdapter
    Implements System.Data.IDataAdapter, IvwContactsDataAdapter

#Region " Class Member Declarations "
    ''' <summary>
    ''' Target data set for the current fill; executePrivate and AddRowXcontacts add rows to its
    ''' xContacts table, so it must be set before either runs.
    ''' </summary>
    Private vwContactsSet As vwContactsDataSet
    
    ''' <summary>
    ''' Transaction passed to the DataStore when a connection is requested; Initialize replaces it
    ''' from the thread slot when it is Nothing or has lost its connection.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction

    ''' <summary>
    ''' Raw text last given to Filter, returned unchanged by its getter.
    ''' </summary>
    Private filterCondition As String
    ''' <summary>
    ''' Text produced from filterCondition by QueryHelper.AddFilterString and inserted directly
    ''' after " WHERE ", ahead of the fixed conditions; while Filter is unset it is Nothing and
    ''' concatenates as an empty string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Order clause built from Order with each entry in its own direction; rebuilt at the start of
    ''' every Fill and FillPage, so later edits to Order take effect.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Parameters in the order strCode, strFirstName, strLastName, intCompanyID; the overloads
    ''' without filter arguments read their values back at these indices.
    ''' </summary>
    Dim fillDataParameters() As System.Data.Common.DbParameter 
    Private rowxContacts As vwContactsDataSet.xContactsRow
    Private AV11intCom As Integer
    Private m_RecordCount As Integer
    Private m_ContactID, m_CompanyID, m_DepartmentID, m_SalutationID As Long
    ''' <summary>
    ''' SQL text of the command being built, shared by GetInternalRecordCount and executePrivate.
    ''' </summary>
    Dim scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags for the current row, handed to each column read; the row copy uses them to choose
    ''' DBNull over the buffered value.
    ''' </summary>
    Private m__ContactIDIsNull As Boolean = False
    Private m__ContactCodeIsNull As Boolean = False
    Private m__ContactPositionIsNull As Boolean = False
    Private m__ContactFirstNameIsNull As Boolean = False
    Private m__ContactLastNameIsNull As Boolean = False
    Private m__ContactInitialsIsNull As Boolean = False
    Private m__ContactPhone1IsNull As Boolean = False
    Private m__ContactPhone2IsNull As Boolean = False
    Private m__ContactMobileIsNull As Boolean = False
    Private m__ContactFaxIsNull As Boolean = False
    Private m__ContactEmailIsNull As Boolean = False
    Private m__ContactNoteIsNull As Boolean = False
    Private m__ContactIsActiveIsNull As Boolean = False
    Private m_ContactIsActive As Boolean
    Private m__SalutationNameIsNull As Boolean = False
    Private m__CompanyIDIsNull As Boolean = False
    Private m__DepartmentIDIsNull As Boolean = False
    Private m__SalutationIDIsNull As Boolean = False
    ''' <summary>
    ''' Filter arguments of the current call, set after Initialize so executePrivate can bind them.
    ''' </summary>
    Private AV8strCode As String
    Private AV9strFirs As String
    Private AV10strLas As String
    ''' <summary>
    ''' LIKE patterns derived from the first and last name arguments, recomputed before every query.
    ''' </summary>
    Private lV9strFirs As String
    Private lV10strLas As String
    Private m_ContactCode As String
    Private m_ContactPosition As String
    Private m_ContactFirstName As String
    Private m_ContactLastName As String
    Private m_ContactInitials As String
    Private m_ContactPhone1 As String
    Private m_ContactPhone2 As String
    Private m_ContactMobile As String
    Private m_ContactFax As String
    Private m_ContactEmail As String
    Private m_ContactNote As String
    Private m_SalutationName As String
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    Dim cmxContactsSelect1 As ReadWriteCommand
    Dim xContactsSelect1 As IDataReader
    Dim cmxContactsSelect2 As ReadWriteCommand
    Dim xContactsSelect2 As IDataReader

#End Region

    Public Sub New()
        ' Uses the SQL Server handler, the configured connection string and the thread slot name
        ' that Initialize also reads to find an ambient transaction.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xcontacts()
        ' Default Order holds only CompanyID ascending, so this yields " ORDER BY
        ' TM1.[CompanyID]" and the reverse string ends in " DESC".
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#Region " Public Class Member Declarations "
    ''' <summary>
    ''' Values index attributeNames, so each member's number must match the position of its column
    ''' text there.
    ''' </summary>
    Public Enum Attribute
        ContactID = 0
        ContactCode = 1
        ContactPosition = 2
       ContactFirstName = 3
       ContactLastName = 4
       ContactInitials = 5
       ContactPhone1 = 6
       ContactPhone2 = 7
       ContactMobile = 8
       ContactFax = 9
       ContactEmail = 10
       ContactNote = 11
       ContactIsActive = 12
       SalutationName = 13
       CompanyID = 14
       DepartmentID = 15
    End Enum

    ''' <summary>
    ''' One ORDER BY entry: the column, its direction and the SQL text looked up from attributeNames
    ''' at construction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwContactsDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwContactsDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class


    ''' <summary>
    ''' Joins the entries into one ORDER BY clause. AscendingOrder True keeps each entry's own
    ''' direction; False flips every entry. Example: entries CompanyID ascending and ContactLastName
    ''' descending with True give " ORDER BY  TM1.[CompanyID],  TM1.[ContactLastName] DESC". The
    ''' list must not be Nothing.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim ListOrderEntry As OrderAttribute
        Dim s As String = ""
        Dim scomma As String = ""

        ' An empty list yields an empty string, since the prefix is only set when there are
        ' entries.
        If ListOrder.Count > 0 Then
            scomma = " ORDER BY "
        End If

        For Each ListOrderEntry In ListOrder
            ' DESC is appended whenever the entry's direction differs from the requested one,
            ' which is how one list serves both the normal and the reversed string.
            If ListOrderEntry.OrderAttributeAscending = AscendingOrder Then
                s = s & scomma & " " & ListOrderEntry.OrderAttributeString
            Else
                s = s & scomma & " " & ListOrderEntry.OrderAttributeString & " DESC"
            End If
            ' Every entry after the first is separated by a comma instead of the ORDER BY prefix.
            scomma = ", "
        Next

        Return s
    End Function

#End Region

#Region " IDataAdapterImplementation "
    
    ''' <summary>
    ''' Fixed at Passthrough; the setter discards its value, as does the MissingSchemaAction setter.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get 
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property
    
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get 
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property
    
    ''' <summary>
    ''' Each read returns a new, empty collection, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings = New DataTableMappingCollection
            return mappings
        End Get 
    End Property
    
    ''' <summary>
    ''' Leaves the schema as it is and returns the tables already in the data set; schemaType is not
    ''' consulted.
    ''' </summary>
    Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim arr(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(arr, 0)
        return arr
    End Function

    ''' <summary>
    ''' Updating is not supported; any call throws.
    ''' </summary>
    Public Overridable Function Update(dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function
    
    ''' <summary>
    ''' Creates the four parameter objects once through the SqlClient provider factory and returns
    ''' the same array afterwards; their values stay unset until SetFillParameters or a caller
    ''' assigns them.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
            If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient") 
            Dim strCode As System.Data.Common.DbParameter = factory.CreateParameter 
                strCode.ParameterName = "strCode"  
                strCode.DbType = DbType.AnsiString 
            Dim strFirstName As System.Data.Common.DbParameter = factory.CreateParameter 
                strFirstName.ParameterName = "strFirstName"  
                strFirstName.DbType = DbType.AnsiString 
            Dim strLastName As System.Data.Common.DbParameter = factory.CreateParameter 
                strLastName.ParameterName = "strLastName"  
                strLastName.DbType = DbType.AnsiString 
            Dim intCompanyID As System.Data.Common.DbParameter = factory.CreateParameter 
                intCompanyID.ParameterName = "intCompanyID"  
                intCompanyID.DbType = DbType.Int32 
                Me.fillDataParameters = New System.Data.Common.DbParameter() {strCode, strFirstName, strLastName, intCompanyID}
        End If
        
        Return fillDataParameters
    End Function
    
    ''' <summary>
    ''' Stores the arguments in fillDataParameters, creating the array first if needed, so later
    ''' Fill overloads without filter arguments can repeat the same query.
    ''' </summary>
    Private Sub SetFillParameters(strCode As String, strFirstName As String, strLastName As String, intCompanyID As Integer)
        If Me.fillDataParameters Is Nothing Then
            GetFillParameters() 
        End If
        Me.fillDataParameters(0).Value = strCode 
        Me.fillDataParameters(1).Value = strFirstName 
        Me.fillDataParameters(2).Value = strLastName 
        Me.fillDataParameters(3).Value = intCompanyID 
    End Sub
    
    ''' <summary>
    ''' Initialize first, because it clears the AV fields that the following lines set; reversing
    ''' the order would bind empty filters.
    ''' </summary>
    Public Overridable Function Fill( dataSet as vwContactsDataSet , strCode As String  , strFirstName As String  , strLastName As String  , intCompanyID As Integer  ) As Integer Implements IvwContactsDataAdapter.Fill
        Initialize() 

        Me.vwContactsSet = dataSet
        
        SetFillParameters(strCode, strFirstName, strLastName, intCompanyID) 
        Me.AV8strCode = strCode
        Me.AV9strFirs = strFirstName
        Me.AV10strLas = strLastName
        Me.AV11intCom = intCompanyID
        Me.orderString = vwContactsDataAdapter.GetOrderString(Order, True)
        Me.reverseOrderString = vwContactsDataAdapter.GetOrderString(Order, False)
        ' Counted before loading so the return value is only the rows this call added; for
        ' example, 5 existing rows and 12 after loading returns 7.
        Dim rowsBefore As Integer = dataSet.xContacts.Rows.Count
            Try
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Start row 0 and maxRows -1 mean no paging: the unbounded SELECT is used and the
                ' read loop never stops on a count.
                executePrivate(0, -1)
            Finally
                Cleanup()
            End Try
            
        Return dataSet.xContacts.Rows.Count - rowsBefore
        
    End Function

    ''' <summary>
    ''' Same steps as Fill but passes the page bounds through; the added row count is not computed.
    ''' </summary>
    Public Overridable Function FillPage( dataSet as vwContactsDataSet , strCode As String  , strFirstName As String  , strLastName As String  , intCompanyID As Integer  , startRow As Integer, maxRows As Integer) As Integer Implements IvwContactsDataAdapter.FillPage
        Initialize() 

        Me.vwContactsSet = dataSet
        
        SetFillParameters(strCode, strFirstName, strLastName, intCompanyID) 
        Me.AV8strCode = strCode
        Me.AV9strFirs = strFirstName
        Me.AV10strLas = strLastName
        Me.AV11intCom = intCompanyID
        Me.orderString = vwContactsDataAdapter.GetOrderString(Order, True)
        Me.reverseOrderString = vwContactsDataAdapter.GetOrderString(Order, False)
            Try
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                executePrivate(startRow, maxRows)
            Finally
                Cleanup()
            End Try
            
        ' Always 0; callers needing the number of loaded rows must count xContacts themselves.
        Return 0
        
    End Function

    ''' <summary>
    ''' Counts the rows the same filters would return; Initialize is inside the Try, so Cleanup runs
    ''' even if it throws.
    ''' </summary>
    Public Overridable Function GetRecordCount(strCode As String  , strFirstName As String  , strLastName As String  , intCompanyID As Integer  ) As Integer Implements IvwContactsDataAdapter.GetRecordCount
    
        Try
            Initialize()
            SetFillParameters(strCode, strFirstName, strLastName, intCompanyID) 
            Return GetInternalRecordCount(strCode, strFirstName, strLastName, intCompanyID)
        Finally
            Cleanup() 
        End Try
    End Function
    
    ''' <summary>
    ''' Runs SELECT COUNT(*) with the same join and WHERE conditions as executePrivate but without
    ''' ordering. A DBNull count becomes 0. The result is also kept in m_RecordCount.
    ''' </summary>
    Private Function GetInternalRecordCount(strCode As String  , strFirstName As String  , strLastName As String  , intCompanyID As Integer  ) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim m_WhereString_gen As String
        ' Contacts must be active, belong to the company, have exactly the given code, and contain
        ' the name patterns; filterString is placed directly in front of these conditions.
        m_WhereString_gen = " WHERE " & filterString & " (TM1.[CompanyID] = @intCompanyID) AND (TM1.[ContactFirstName] like '%' + @strFirstName + '%') AND (TM1.[ContactLastName] like '%' + @strLastName + '%') AND (TM1.[ContactIsActive] = 1) AND (TM1.[ContactCode] = @strCode)"
        scmdbuf = "SELECT COUNT(*) FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID])" + m_WhereString_gen + "  "
        cmxContactsSelect1 =  connDefault.GetCommand(scmdbuf, False)
        ' The four parameters are added only when the command comes back with none, in the order
        ' the SetParameter indices below rely on: company, first name, last name, code.
        If cmxContactsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", System.Data.DbType.Int32))
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strFirstName", System.Data.DbType.AnsiString, 50))
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLastName", System.Data.DbType.AnsiString, 50))
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", System.Data.DbType.AnsiString, 50))
        End If
        ' Trailing spaces are trimmed and the value is padded with '%' to 50 characters; for
        ' example, "Ann " becomes "Ann" plus 47 '%' signs, which inside the surrounding '%'
        ' wildcards matches any first name containing "Ann".
        Me.lV9strFirs = StringUtil.PadRight(StringUtil.RTrim(strFirstName),50, "%")
        Me.lV10strLas = StringUtil.PadRight(StringUtil.RTrim(strLastName),50, "%")
        cmxContactsSelect1.SetParameter(0, intCompanyID)    
        cmxContactsSelect1.SetParameter(1, lV9strFirs)    
        cmxContactsSelect1.SetParameter(2, lV10strLas)    
        cmxContactsSelect1.SetParameter(3, strCode)    
        cmxContactsSelect1.ErrorMask = cmxContactsSelect1.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)    
        xContactsSelect1 = cmxContactsSelect1.FetchData()

        If xContactsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xContactsSelect1.GetInt32(0)
        End If
        xContactsSelect1.Close()
        Return m_RecordCount

    End Function
    
    ''' <summary>
    ''' A typed vwContactsDataSet is filled directly; any other DataSet is filled through a new
    ''' typed set that is then merged into it, and the rows loaded into that new set are returned.
    ''' </summary>
    Public Overridable Function Fill(dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwContactsDataAdapter.Fill
        Me.vwContactsSet = TryCast(dataSet, vwContactsDataSet)
        If Me.vwContactsSet IsNot Nothing Then
            Return Fill(Me.vwContactsSet)
        Else
            Me.vwContactsSet = New vwContactsDataSet
            Dim rowsLoaded As Integer = Fill(Me.vwContactsSet)
            dataSet.Merge(Me.vwContactsSet)
            Return rowsLoaded
        End If
        return 0
    End Function
    
    ''' <summary>
    ''' Like Fill(DataSet) but paged; it returns 0 in both branches.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer Implements IvwContactsDataAdapter.FillPage
        Me.vwContactsSet = TryCast(dataSet, vwContactsDataSet)
        If Me.vwContactsSet IsNot Nothing Then
            Return FillPage(Me.vwContactsSet, startRow, maxRows)
        Else
            Me.vwContactsSet = New vwContactsDataSet
            FillPage(Me.vwContactsSet, startRow, maxRows)
            dataSet.Merge(Me.vwContactsSet)
        End If
        return 0
    End Function
    
    ''' <summary>
    ''' Repeats the last query using the stored fill parameter values; it throws ArgumentException
    ''' if the parameters were never created. The values must already be set, since each is read
    ''' with ToString and the fourth is parsed as an Integer.
    ''' </summary>
    Public Overridable Function Fill(dataSet As vwContactsDataSet) As Integer Implements IvwContactsDataAdapter.Fill
        If fillDataParameters IsNot Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, Integer.Parse(fillDataParameters(3).Value.ToString))
        Else
            throw New ArgumentException
        End If

        Return 0
    End Function
    
    ''' <summary>
    ''' Paged counterpart of the overload above, with the same requirement on stored parameter
    ''' values; it returns 0.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As vwContactsDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IvwContactsDataAdapter.FillPage
        If fillDataParameters IsNot Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, Integer.Parse(fillDataParameters(3).Value.ToString), startRow, maxRows)
        Else
            throw New ArgumentException
        End If
        return 0
    End Function

#End Region

#Region " Class Property Declarations "

    ''' <summary>
    ''' Used by every fill and count to obtain the connection; leaving it Nothing lets Initialize
    ''' pick up the transaction stored in the thread slot.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the SELECT for the current page, binds the AV filter fields, and copies each fetched
    ''' row into xContacts until the reader ends or maxRows rows are added. Requires connDefault and
    ''' vwContactsSet to be set by the caller. Cleanup is called at its end, and callers call it
    ''' again in their Finally blocks.
    ''' </summary>
    Public Sub executePrivate( startRow As Integer, maxRows As Integer) 
        ' Same fixed conditions as the count query, so the count and the fill agree on which rows
        ' match.
        Me.m_WhereString = " WHERE " & filterString & "  (TM1.[CompanyID] = @intCompanyID) AND (TM1.[ContactFirstName] like '%' + @strFirstName + '%') AND (TM1.[ContactLastName] like '%' + @strLastName + '%') AND (TM1.[ContactIsActive] = 1) AND (TM1.[ContactCode] = @strCode)"
        ' A negative maxRows means no limit; zero or more selects one of the two paged forms.
        If maxRows >= 0 Then
            ' The first page uses TOP, so startRow 0 with maxRows 10 becomes SELECT TOP 10 with
            ' the normal ORDER BY.
            If startRow = 0 Then
                    scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[ContactInitials], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote], TM1.[ContactIsActive], T2.[SalutationName], TM1.[CompanyID], TM1.[DepartmentID], TM1.[SalutationID] " & " FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID])" & m_WhereString & "" & orderString & ""
            Else
                    If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                        sWhereSep = " WHERE "
                    Else
                        sWhereSep = " AND "
                    End If
                    ' Later pages number the rows with ROW_NUMBER over orderString and keep a
                    ' window; startRow 20 with maxRows 10 keeps DK_PAGENUM 21 through 30. The OVER
                    ' clause needs a non-empty Order to be valid SQL.
                    scmdbuf = " SELECT * " & _
                        "FROM ( " & _
                        "SELECT  TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[ContactInitials], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote], TM1.[ContactIsActive], T2.[SalutationName], TM1.[CompanyID], TM1.[DepartmentID], TM1.[SalutationID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID]) " & m_WhereString & "" & _
                        " ) AS DK_PAGE "& _
                        "WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
        Else
                ' The unbounded query carries a trailing space after orderString; an empty Order
                ' leaves it unordered.
                scmdbuf = "SELECT TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[ContactInitials], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote], TM1.[ContactIsActive], T2.[SalutationName], TM1.[CompanyID], TM1.[DepartmentID], TM1.[SalutationID] FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID])" & m_WhereString & "" & orderString & " "
        End If
        cmxContactsSelect2 =  connDefault.GetCommand(scmdbuf, False)
        ' Parameters follow the same order and indices as in GetInternalRecordCount.
        If cmxContactsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", System.Data.DbType.Int32))
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strFirstName", System.Data.DbType.AnsiString, 50))
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLastName", System.Data.DbType.AnsiString, 50))
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", System.Data.DbType.AnsiString, 50))
        End If
        ' Patterns come from the stored AV fields, not the arguments, since this method takes only
        ' the page bounds.
        Me.lV9strFirs = StringUtil.PadRight(StringUtil.RTrim(AV9strFirs),50, "%")
        Me.lV10strLas = StringUtil.PadRight(StringUtil.RTrim(AV10strLas),50, "%")
        cmxContactsSelect2.SetParameter(0, Me.AV11intCom)    
        cmxContactsSelect2.SetParameter(1, Me.lV9strFirs)    
        cmxContactsSelect2.SetParameter(2, Me.lV10strLas)    
        cmxContactsSelect2.SetParameter(3, Me.AV8strCode)    
        cmxContactsSelect2.ErrorMask = cmxContactsSelect2.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)    
        xContactsSelect2 = cmxContactsSelect2.FetchData()

        ' Compared with maxRows in the loop; with maxRows -1 the inequality never fails, so every
        ' row is read, and with maxRows 0 no row is added.
        Dim nGeneratedRows As Integer = 0
        Do While cmxContactsSelect2.HasMoreRows AndAlso nGeneratedRows <> maxRows
            ' Column indices 0 to 16 follow the SELECT list order, so any change to that list must
            ' be matched here.
            m_ContactID = CLng(dsDefault.Db.GetInt64(xContactsSelect2, 0, m__ContactIDIsNull))
            m_ContactCode = CStr(dsDefault.Db.GetString(xContactsSelect2, 1, m__ContactCodeIsNull))
            m_ContactPosition = CStr(dsDefault.Db.GetString(xContactsSelect2, 2, m__ContactPositionIsNull))
            m_ContactFirstName = CStr(dsDefault.Db.GetString(xContactsSelect2, 3, m__ContactFirstNameIsNull))
            m_ContactLastName = CStr(dsDefault.Db.GetString(xContactsSelect2, 4, m__ContactLastNameIsNull))
            m_ContactInitials = CStr(dsDefault.Db.GetString(xContactsSelect2, 5, m__ContactInitialsIsNull))
            m_ContactPhone1 = CStr(dsDefault.Db.GetString(xContactsSelect2, 6, m__ContactPhone1IsNull))
            m_ContactPhone2 = CStr(dsDefault.Db.GetString(xContactsSelect2, 7, m__ContactPhone2IsNull))
            m_ContactMobile = CStr(dsDefault.Db.GetString(xContactsSelect2, 8, m__ContactMobileIsNull))
            m_ContactFax = CStr(dsDefault.Db.GetString(xContactsSelect2, 9, m__ContactFaxIsNull))
            m_ContactEmail = CStr(dsDefault.Db.GetString(xContactsSelect2, 10, m__ContactEmailIsNull))
            m_ContactNote = CStr(dsDefault.Db.GetString(xContactsSelect2, 11, m__ContactNoteIsNull))
            m_ContactIsActive = CBool(dsDefault.Db.GetBoolean(xContactsSelect2, 12, m__ContactIsActiveIsNull))
            m_SalutationName = CStr(dsDefault.Db.GetString(xContactsSelect2, 13, m__SalutationNameIsNull))
            m_CompanyID = CLng(dsDefault.Db.GetInt64(xContactsSelect2, 14, m__CompanyIDIsNull))
            m_DepartmentID = CLng(dsDefault.Db.GetInt64(xContactsSelect2, 15, m__DepartmentIDIsNull))
            m_SalutationID = CLng(dsDefault.Db.GetInt64(xContactsSelect2, 16, m__SalutationIDIsNull))
            m_SalutationName = CStr(dsDefault.Db.GetString(xContactsSelect2, 13, m__SalutationNameIsNull))
            ' SalutationID is read but not copied into the row; the row receives the sixteen
            ' columns that have Attribute members.
            rowxContacts = vwContactsSet.xContacts.NewxContactsRow() 
            rowxContacts("ContactID") = IIf(m__ContactIDIsNull, Convert.DBNull, m_ContactID)
            rowxContacts("ContactCode") = IIf(m__ContactCodeIsNull, Convert.DBNull, m_ContactCode)
            rowxContacts("ContactPosition") = IIf(m__ContactPositionIsNull, Convert.DBNull, m_ContactPosition)
            rowxContacts("ContactFirstName") = IIf(m__ContactFirstNameIsNull, Convert.DBNull, m_ContactFirstName)
            rowxContacts("ContactLastName") = IIf(m__ContactLastNameIsNull, Convert.DBNull, m_ContactLastName)
            rowxContacts("ContactInitials") = IIf(m__ContactInitialsIsNull, Convert.DBNull, m_ContactInitials)
            rowxContacts("ContactPhone1") = IIf(m__ContactPhone1IsNull, Convert.DBNull, m_ContactPhone1)
            rowxContacts("ContactPhone2") = IIf(m__ContactPhone2IsNull, Convert.DBNull, m_ContactPhone2)
            rowxContacts("ContactMobile") = IIf(m__ContactMobileIsNull, Convert.DBNull, m_ContactMobile)
            rowxContacts("ContactFax") = IIf(m__ContactFaxIsNull, Convert.DBNull, m_ContactFax)
            rowxContacts("ContactEmail") = IIf(m__ContactEmailIsNull, Convert.DBNull, m_ContactEmail)
            rowxContacts("ContactNote") = IIf(m__ContactNoteIsNull, Convert.DBNull, m_ContactNote)
            rowxContacts("ContactIsActive") = IIf(m__ContactIsActiveIsNull, Convert.DBNull, m_ContactIsActive)
            rowxContacts("SalutationName") = IIf(m__SalutationNameIsNull, Convert.DBNull, m_SalutationName)
            rowxContacts("CompanyID") = IIf(m__CompanyIDIsNull, Convert.DBNull, m_CompanyID)
            rowxContacts("DepartmentID") = IIf(m__DepartmentIDIsNull, Convert.DBNull, m_DepartmentID)
            ' Adds the row and accepts it, then the next Read decides whether the loop continues.
            AddRowXcontacts()
            nGeneratedRows = nGeneratedRows + 1
            cmxContactsSelect2.HasMoreRows = xContactsSelect2.Read()
        Loop
    
        xContactsSelect2.Close()

            Cleanup()
    End Sub
    
    
    ''' <summary>
    ''' Disposes the DataStore so its connection is released after each call.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXcontacts()
        vwContactsSet.xContacts.AddxContactsRow(rowxContacts)
        ' Marks the new row Unchanged so rows loaded from the database are not seen as pending
        ' inserts.
        rowxContacts.AcceptChanges()
    End Sub

    
	Public Property Filter() As String Implements IvwContactsDataAdapter.Filter
		 Get
			return filterCondition
		 End Get
		 Set(ByVal Value As String)
			filterCondition =   Value
			' Converted once here and stored, so every later query uses the converted text rather
			' than the raw value.
			filterString    = QueryHelper.AddFilterString(filterCondition)
		 End Set
	End Property

    ''' <summary>
    ''' The list object is stored by reference; entries added to it later still affect the next Fill
    ''' or FillPage, since those rebuild the order strings.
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
    ''' Sixteen column expressions, one per Attribute value from 0 to 15, in the same order; TM1 is
    ''' the contacts table and T2 the salutation table of the join.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[ContactID]", _
        "TM1.[ContactCode]", _
        "TM1.[ContactPosition]", _
        "TM1.[ContactFirstName]", _
        "TM1.[ContactLastName]", _
        "TM1.[ContactInitials]", _
        "TM1.[ContactPhone1]", _
        "TM1.[ContactPhone2]", _
        "TM1.[ContactMobile]", _
        "TM1.[ContactFax]", _
        "TM1.[ContactEmail]", _
        "TM1.[ContactNote]", _
        "TM1.[ContactIsActive]", _
        "T2.[SalutationName]", _
        "TM1.[CompanyID]", _
        "TM1.[DepartmentID]" _
    } 


    ''' <summary>
    ''' Default sort by CompanyID ascending; the constructor calls this before building the order
    ''' strings.
    ''' </summary>
    Private Sub Init_order_Xcontacts()
        Order = New ArrayList

        Order.Add(New OrderAttribute(Attribute.CompanyID, true))
    End Sub

    ''' <summary>
    ''' Returns the SQL column text for an attribute, the same text OrderAttribute uses.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwContactsDataAdapter.Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function


#End Region

#Region " Class Method Declarations "
    
    ''' <summary>
    ''' Resets the filter fields, the SQL buffers, the row buffers and the null flags so nothing
    ''' from a previous call leaks into this one. It also loads the resource managers. It must run
    ''' before the arguments are stored, since it clears them.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        Me.AV8strCode = ""
        Me.AV9strFirs = ""
        Me.AV10strLas = ""
        Me.AV11intCom = 0
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.lV9strFirs = ""
        Me.lV10strLas = ""
        m_RecordCount = 0
        Me.sWhereSep = ""
        Me.m__ContactIDIsNull = False
        m_ContactID = 0
        Me.m__ContactCodeIsNull = False
        m_ContactCode = ""
        Me.m__ContactPositionIsNull = False
        m_ContactPosition = ""
        Me.m__ContactFirstNameIsNull = False
        m_ContactFirstName = ""
        Me.m__ContactLastNameIsNull = False
        m_ContactLastName = ""
        Me.m__ContactInitialsIsNull = False
        m_ContactInitials = ""
        Me.m__ContactPhone1IsNull = False
        m_ContactPhone1 = ""
        Me.m__ContactPhone2IsNull = False
        m_ContactPhone2 = ""
        Me.m__ContactMobileIsNull = False
        m_ContactMobile = ""
        Me.m__ContactFaxIsNull = False
        m_ContactFax = ""
        Me.m__ContactEmailIsNull = False
        m_ContactEmail = ""
        Me.m__ContactNoteIsNull = False
        m_ContactNote = ""
        Me.m__ContactIsActiveIsNull = False
        m_ContactIsActive = False
        Me.m__SalutationNameIsNull = False
        m_SalutationName = ""
        Me.m__CompanyIDIsNull = False
        m_CompanyID = 0
        Me.m__DepartmentIDIsNull = False
        m_DepartmentID = 0
        Me.m__SalutationIDIsNull = False
        m_SalutationID = 0
        ' A transaction set on the thread slot is picked up only when none is set or the current
        ' one has no connection; a live transaction set through Transaction is kept.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

#End Region
    
End Class
