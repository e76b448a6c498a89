' Loads rows of the xStates table whose StateName contains a given name into a typed
' vwStatesDataSet, either all at once, as one page, or as a count only, and also presents this
' through the IDataAdapter shape. Each call that takes a name runs Initialize to reset per-call
' fields and pick up a transaction, then stores the name in a cached parameter. It then opens a
' connection from dsDefault, hands off to executePrivate or GetInternalRecordCount, and calls
' Cleanup at the end. The Fill calls rebuild the ORDER BY text from Order first, and the SQL joins
' the Filter text, the name match and that order text. The untyped Fill and FillPage overloads
' fill a fresh typed set and merge it into the caller's DataSet, while the typed overloads without
' a name reuse the one stored by an earlier call.
Option Strict Off
Option Explicit On

Imports System
Imports System.Text
Imports System.Configuration
Imports System.Security.Principal
Imports System.Resources
Imports System.Reflection
Imports System.ComponentModel
Imports System.Threading
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Xml.Serialization

Imports DeklaritTransaction
Imports Deklarit.Data
Imports Deklarit.Data.ConstantsDB
Imports Deklarit.Utils.StringUtil
Imports Deklarit.Utils.XmlUtil
Imports System.Data.SqlDbType

Public Class vwStatesDataAdapter
    Implements System.Data.IDataAdapter
	Implements IvwStatesDataAdapter
#Region " Attributes enum "
    ''' <summary>
    ''' The numeric value of each member is its index into attributeNames, so both lists must stay
    ''' in the same order.
    ''' </summary>
    Public enum Attribute
        StateID
        StateName
    End enum
#End Region
    
#Region "Attributes Name Array"
    ''' <summary>
    ''' Qualified column text used for ORDER BY, indexed by Attribute; for example
    ''' Attribute.StateName (1) gives "TM1.[StateName]".
    ''' </summary>
    Private Shared attributeNames() as String = new String() { _
		"TM1.[StateID]", _
		"TM1.[StateName]" _
            }
#End Region
    
#Region "OrderAttribute class"
    ''' <summary>
    ''' One ORDER BY item: the column chosen, its direction, and the SQL column text, which is
    ''' looked up once in the constructor.
    ''' </summary>
    Public Class OrderAttribute
        Public Sub New(ByVal orderAttributeName as vwStatesDataAdapter.Attribute, ByVal orderAttributeAscending as Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwStatesDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Without a direction given, the column sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName as vwStatesDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = true
            Me.OrderAttributeString = vwStatesDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
        
        Public OrderAttributeName as vwStatesDataAdapter.Attribute
        Public OrderAttributeAscending as Boolean
        Public OrderAttributeString as String
        
    End Class
#End Region
    
    ''' <summary>
    ''' Target set for the current Fill or FillPage; executePrivate adds its rows to this set's
    ''' xStates table.
    ''' </summary>
    Private vwStatesSet As vwStatesDataSet
    Private daCurrentTransaction As IDbTransaction
    Private filterCondition as String
    Private filterString as String
    Private filterStringCond as String
    Private orderString as String
    Private reverseOrderString as String
    Private orderArray as ArrayList
    ''' <summary>
    ''' Created once by GetFillParameters; its single element holds the last name given, which the
    ''' name-less Fill and FillPage overloads reuse.
    ''' </summary>
    Private fillDataParameters() as System.Data.Common.DbParameter
    
    Private rowxStates As vwStatesDataSet.xStatesRow
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Per-row buffers holding the column values and their null flags as executePrivate reads them;
    ''' Initialize resets them.
    ''' </summary>
    Private m_StateID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep as String
    Private m__StateIDIsNull As Boolean
    Private m__StateNameIsNull As Boolean

    ''' <summary>
    ''' AV8strName is the name as passed in; lV8strName is that name right-trimmed and padded with
    ''' '%' to 50 characters for the LIKE parameter.
    ''' </summary>
    Private AV8strName As String
    Private lV8strName As String

    Private m_StateName As String

    ''' <summary>
    ''' Sets the default order (StateName ascending) and builds the order text, which each Fill and
    ''' FillPage builds again from Order.
    ''' </summary>
    Public Sub New
        MyBase.New()
        Init_order_Xstates
        orderString = GetOrderString(Order,true)
        reverseOrderString = GetOrderString(Order,false)
    End Sub
    
    
#Region "Attributes"
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
#End Region
    
#Region "Deklarit Database"

	''' <summary>
	''' One DataStore per adapter, built at construction; Cleanup disposes it after every call, and
	''' the next call asks it for a connection again.
	''' </summary>
	Dim dsDefault As New DataStore(new SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
#End Region

    
    
#Region "Order"
    ''' <summary>
    ''' Changes to this list take effect on the next Fill or FillPage, which rebuild the order text;
    ''' GetRecordCount does not use it.
    ''' </summary>
    Public Property [Order]() As ArrayList
        Get
            Return orderArray
        End Get
        Set (ByVal aValue As ArrayList)
            orderArray=aValue
        End Set
    End Property
    
    
    ''' <summary>
    ''' Joins the items into one ORDER BY clause. When AscendingOrder is False every direction is
    ''' inverted: an ascending item gets DESC and a descending one gets none. The default order
    ''' gives " ORDER BY  TM1.[StateName]" for True and the same text plus " DESC" for False; an
    ''' empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder as ArrayList, ByVal AscendingOrder as Boolean) as String
        Dim orderAttribute as OrderAttribute
        Dim orderString as String=""
        Dim strSep as String=""
        If ListOrder.Count > 0 Then
            strSep=" ORDER BY "
            For Each orderAttribute In ListOrder
                If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                    orderString=orderString & strSep & " " & orderAttribute.OrderAttributeString
                Else
                    orderString=orderString & strSep & " " & orderAttribute.OrderAttributeString & " DESC"
                End If
                strSep=", "
            Next
        End If
        Return (orderString)
    End Function
    
#End Region
    
#Region "DAQuerySupport"
    
    ''' <summary>
    ''' Fixed at Passthrough; assignments are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        ' no-op
        End Set
    End Property
    
    ''' <summary>
    ''' Fixed at Ignore; assignments are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        ' no-op
        End Set
    End Property
    
    ''' <summary>
    ''' A new empty collection is made on each get, so nothing added to it is kept or consulted by
    ''' Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim _tableMappings As New System.Data.Common.DataTableMappingCollection()
            Return _tableMappings
        End Get
    End Property
    
    ''' <summary>
    ''' Returns the tables already in dataSet without changing them; the xStates shape comes from
    ''' the typed set that Fill loads.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType as System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) as DataTable
        ' Schema filled in by Fill method.
        dataSet.Tables.CopyTo(dataTables, 0)
        Return (dataTables)
    End Function
    
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Not supported.
        Throw New System.InvalidOperationException
    End Function
    
    ''' <summary>
    ''' Built lazily with the SqlClient provider factory and then cached, so SetFillParameters and
    ''' the name-less overloads work on the same parameter object.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
    
            Dim p_strName As System.Data.Common.DbParameter = factory.CreateParameter()
            p_strName.ParameterName = "strName" 
            p_strName.DbType =  AnsiString
            Me.fillDataParameters = New System.Data.Common.DbParameter() {p_strName}
        End If
        Return Me.fillDataParameters
    End Function
    
    ''' <summary>
    ''' Makes sure the cached parameter exists, then records strName as its value.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strName as String)
        If Me.fillDataParameters Is Nothing Then
            GetFillParameters
        End If
        Me.fillDataParameters(0).Value = strName
    End Sub
#End Region
    
    ''' <summary>
    ''' Runs Initialize first so the ambient transaction is known before the connection is
    ''' requested. maxRows -1 means no row limit. Returns the number of rows added to dataSet.xStates.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwStatesDataSet, ByVal strName as String) As Integer Implements IvwStatesDataAdapter.Fill
        ' better do this at the beginning if it gets called more than once.
		Initialize
    
        vwStatesSet = dataSet
        SetFillParameters(strName)
        AV8strName=strName
        ' Order may have changed since construction, so the order text is rebuilt on each call.
        orderString = GetOrderString(Order,true)
        reverseOrderString = GetOrderString(Order,false)
        ' The result counts only the rows added by this call; rows already in xStates are
        ' subtracted out.
        Dim rowsBefore As Integer = dataSet.xStates.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' A start of 0 and maxRows of -1 read every matching row.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the DataStore is disposed on every exit path.
            Cleanup()
        End Try

        Return dataSet.xStates.Rows.Count - rowsBefore

    End Function
    
    ''' <summary>
    ''' Reads only the page given by the zero-based startRow and by maxRows, as executePrivate
    ''' builds it; the value returned is 0 however many rows were read.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwStatesDataSet, ByVal strName as String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatesDataAdapter.FillPage
        ' better do this at the beginning if it gets called more than once.
		Initialize
    
        vwStatesSet = dataSet
        SetFillParameters(strName)
        AV8strName=strName
        orderString = GetOrderString(Order,true)
        reverseOrderString = GetOrderString(Order,false)
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0       
    
    End Function
    
    ''' <summary>
    ''' Filter applies as in Fill;
    ''' Order does not affect the count.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strName as String) As Integer Implements IvwStatesDataAdapter.GetRecordCount
        ' Cleanup in Finally disposes the DataStore even when the count query fails.
        Try
            Initialize()
            SetFillParameters(strName)
            return GetInternalRecordCount(strName)
        Finally
            Cleanup()
        End Try
    End Function
    
    ''' <summary>
    ''' Runs SELECT COUNT(*) with the same WHERE text as executePrivate, so the count matches what
    ''' Fill would load for the same Filter and name.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strName as String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    

        ' Filter goes before the name match, as in executePrivate.
        Dim sWhere as String = " WHERE " & filterString & "  TM1.[StateName] like '%' + @strName + '%'"
        scmdbuf = "SELECT COUNT(*) FROM [xStates] TM1" & sWhere & "  "
        cmxStatesSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' @strName is not given a second one.
        If cmxStatesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmxStatesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", AnsiString, 50))
        End If
        
        ' For example "Ohio  " becomes "Ohio" followed by 46 '%' characters, and the LIKE still
        ' matches any StateName containing Ohio.
        lV8strName = PadRight(RTrim(strName), 50, "%")
        cmxStatesSelect1.SetParameter(0, lV8strName)

        cmxStatesSelect1.ErrorMask = cmxStatesSelect1.ErrorMask Or Deklarit.Data.ErrorMask.EofAllowed
        xStatesSelect1 = cmxStatesSelect1.FetchData
        ' A NULL count is reported as 0.
        If xStatesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = xStatesSelect1.GetInt32(0)
        End If
        xStatesSelect1.Close

        Return m_RecordCount
    End Function

#Region "Fill"
    ''' <summary>
    ''' A typed set is filled in place. Any other DataSet gets a fresh vwStatesDataSet that is
    ''' filled and then merged in, so it receives the xStates table alongside its own tables. Both
    ''' paths use the stored name and throw ArgumentException when none was set.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwStatesDataAdapter.Fill

        vwStatesSet = TryCast(dataSet, vwStatesDataSet)
        If Not vwStatesSet Is Nothing Then
            Return Fill(vwStatesSet)
        Else
        
            vwStatesSet = new vwStatesDataSet
            Dim rowsLoaded As Integer = Fill(vwStatesSet)
            ' dataAdapter always produces a single table/shape, even if filling the dataSet containing muliple tables.
            dataSet.Merge(vwStatesSet)
            Return rowsLoaded
        End If
        
	End Function
#End Region
    
    ''' <summary>
    ''' Splits the work the same way as Fill(DataSet), but for one page; the merge runs after the
    ''' page is read, and the result is 0 on both paths.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatesDataAdapter.FillPage
    
        vwStatesSet = TryCast(dataSet, vwStatesDataSet)
        If Not vwStatesSet Is Nothing Then
            Return FillPage(vwStatesSet, startRow, maxRows)
        Else
        
            vwStatesSet = new vwStatesDataSet
            FillPage(vwStatesSet, startRow, maxRows)
            ' dataAdapter always produces a single table/shape, even if filling the dataSet containing muliple tables.
            dataSet.Merge(vwStatesSet)
            Return 0
        End If
        
    End Function
    
    ''' <summary>
    ''' Reuses the name held in fillDataParameters. Throws ArgumentException when no name was ever
    ''' stored.
    ''' </summary>
    Public Overridable Function Fill( Byval dataSet as vwStatesDataSet) As Integer Implements IvwStatesDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Return Fill(dataSet, fillDataParameters(0).Value.ToString)
        Else
	        Throw New ArgumentException
        End If
        Return 0
    End Function
    
    ''' <summary>
    ''' Passes the stored name to the paged overload; like Fill(vwStatesDataSet), it throws
    ''' ArgumentException when no name was stored.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwStatesDataAdapter.FillPage
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
	        Throw New ArgumentException
        End If
        Return 0
    End Function
    
    
    ''' <summary>
    ''' Command and reader fields: the Select1 pair serves the count query and the Select2 pair
    ''' serves the row query.
    ''' </summary>
    Dim xStatesSelect1 As IDataReader
    Dim cmxStatesSelect1 As ReadWriteCommand
    Dim xStatesSelect2 As IDataReader
    Dim cmxStatesSelect2 As ReadWriteCommand
    Dim resourceManager As ResourceManager
    Dim resourceManagerTables As ResourceManager
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    
    
    

#Region "executePrivate"
    
    ''' <summary>
    ''' Builds one of three SELECT statements and copies each row into vwStatesSet.xStates. It needs
    ''' connDefault open, AV8strName set and orderString built, which the Fill and FillPage entries
    ''' do first.
    ''' </summary>
    public sub executePrivate(ByVal startRow As Integer, ByVal maxRows As integer)

        Dim I4 As Integer

        ' The Filter text is placed right before the name match, so both sit in the same WHERE
        ' clause.
        m_WhereString = " WHERE " & filterString & "  TM1.[StateName] like '%' + @strName + '%'"

		
		' A maxRows of 0 or more means a page. From the first row, a TOP query is enough. Later
		' pages number the rows with ROW_NUMBER in the chosen order and keep a window of them; for
		' example, startRow 20 and maxRows 10 keep DK_PAGENUM 21 to 30.
		If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                    "  TM1.[StateID], " & _
                    "TM1.[StateName]  FROM [xStates] TM1"  & _
                    m_WhereString  & _
                    "" & _
                    orderString & _
                    ""
            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep=" WHERE "
                Else
                    sWhereSep=" AND "
                End If
            
                scmdbuf = " SELECT * FROM ( SELECT  " & _
                    "TM1.[StateID], " & _
                    "TM1.[StateName], ROW_NUMBER() OVER  ( " & _
                    orderString & _
                    " ) AS DK_PAGENUM   FROM [xStates] TM1 " & _
                    m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
            End If
		Else
			' A negative maxRows reads every matching row.
			scmdbuf = "SELECT TM1.[StateID], " & _
                "TM1.[StateName] FROM [xStates] TM1" & _
                m_WhereString & _
                "" & _
                orderString & _
                " "
		End If
        
		cmxStatesSelect2 = connDefault.GetCommand(scmdbuf, False)
		
        If cmxStatesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmxStatesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", AnsiString, 50))
        End If

		' The pattern is built as in GetInternalRecordCount.
		lV8strName = PadRight(RTrim(AV8strName), 50, "%")
		cmxStatesSelect2.SetParameter(0, lV8strName)

		cmxStatesSelect2.ErrorMask = cmxStatesSelect2.ErrorMask Or Deklarit.Data.ErrorMask.EofAllowed        
		xStatesSelect2 = cmxStatesSelect2.FetchData
		
        I4 = 0
        ' The row counter stops the loop at maxRows. With -1 it never matches, since I4 starts at
        ' 0 and only grows, so reading continues to the end; with 0, no row is read.
        Do While cmxStatesSelect2.HasMoreRows AndAlso I4 <> maxRows
            m_StateID = dsDefault.Db.GetInt64(xStatesSelect2, 0, m__StateIDIsNull)
            m_StateName = dsDefault.Db.GetString(xStatesSelect2, 1, m__StateNameIsNull)
			
            rowxStates=vwStatesSet.xStates.NewxStatesRow

            ' Null columns are stored as DBNull rather than the default values left in the
            ' buffers.
            rowxStates.Item("StateID") = IIf(m__StateIDIsNull, Convert.DBNull, m_StateID)
            rowxStates.Item("StateName") = IIf(m__StateNameIsNull, Convert.DBNull, m_StateName)
			AddRowXstates()
			
            I4 = I4 + 1


            cmxStatesSelect2.HasMoreRows = xStatesSelect2.Read
                    
        Loop
        
        xStatesSelect2.Close

        ' Disposes the DataStore here, and Fill or FillPage disposes it again in its Finally
        ' block.
        Cleanup
    End Sub
    
#End Region
    
    
    Protected Sub Cleanup()
		' Cleanup must not do anything particular to an
		' object that cannot be reinitialized by Initialize.

		dsDefault.Dispose
    End Sub

    
#Region "AddRowDataXstates"
    ''' <summary>
    ''' AcceptChanges right after adding marks each loaded row Unchanged, so the set holds no
    ''' pending inserts.
    ''' </summary>
    Private Sub AddRowXstates()

        vwStatesSet.xStates.AddxStatesRow(rowxStates)
        rowxStates.AcceptChanges
    End Sub
#End Region
    
    
    ''' <summary>
    ''' The raw condition is kept for the getter. The derived filterString is used by the next Fill,
    ''' FillPage or GetRecordCount.
    ''' </summary>
    Public Property Filter() As String Implements IvwStatesDataAdapter.Filter
    Get
        Return filterCondition
    End Get
    Set (ByVal filterCondition as String)
        Me.filterCondition=filterCondition
        Me.filterString=QueryHelper.AddFilterString(Me.filterCondition)
    End Set
    End Property
    
    
    
#Region "init Order Attributes"

    ''' <summary>
    ''' The default sort is StateName ascending.
    ''' </summary>
    Private Sub Init_order_Xstates()
        Order=new ArrayList
        Order.Add(new OrderAttribute(Attribute.StateName,True))
    End Sub
#End Region
    
    ''' <summary>
    ''' Maps an Attribute to its qualified column text through its enum value.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function
    
    ''' <summary>
    ''' Resets per-call state. The thread slot transaction is used when no Transaction was set, or
    ''' when the one held has ended.
    ''' </summary>
    Private Sub Initialize()
        
        resourceManager = Deklarit.Utils.ResourceManager.Instance
		' A new ResourceManager for "Tables" is made on every call.
		resourceManagerTables = New ResourceManager("Tables", Assembly.GetExecutingAssembly())
        
        AV8strName = ""
        scmdbuf = ""
        
        m_WhereString = ""
        
        lV8strName = ""
        m_RecordCount = 0
        sWhereSep = ""
        
        m__StateIDIsNull = False
        
        m_StateID = 0
        
        
        m__StateNameIsNull = False
        
        
        m_StateName = ""
        
        
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub
End Class
