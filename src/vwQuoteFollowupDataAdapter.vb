' Reads follow-up rows for one quote from the qQuoteFollowup table into the typed
' vwQuoteFollowupDataSet. It can read them all, read one page, or only count them. Each public
' fill entry point runs Initialize, stores the quote ID in both the cached fill parameter and
' AV8intQuot, rebuilds the ORDER BY text from Order, opens a connection through the DataStore and
' hands off to executePrivate. executePrivate builds the SELECT, binds @intQuoteID and copies each
' reader row into a new table row. The untyped Fill and FillPage overloads go through a typed set
' and merge it back, and the overloads without a quote ID reuse the cached parameter's value.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Configuration
Imports System.Resources
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Security
Imports Deklarit.Utils


#Region "View Class vwQuoteFollowupDataAdapter"
''' <summary>
'''Class vwQuoteFollowupDataAdapter.
''' </summary>
Public Class vwQuoteFollowupDataAdapter

    Implements System.Data.IDataAdapter, IvwQuoteFollowupDataAdapter

    ''' <summary>
    ''' Target set for executePrivate; every Fill and FillPage overload assigns it before rows are
    ''' read.
    ''' </summary>
    Private vwQuoteFollowupSet As vwQuoteFollowupDataSet
    
    ''' <summary>
    ''' Transaction Property
    ''' </summary>
    Private daCurrentTransaction as IDbTransaction
    
    ''' <summary>
    ''' Filter property (practically, the SQL "where" clause predicate).
    ''' </summary>
    Private filterCondition As String
    ''' <summary>
    ''' Text produced by QueryHelper.AddFilterString from Filter and placed directly in front of the
    ''' QuoteID condition in every WHERE clause; while no Filter has been set it is Nothing and
    ''' concatenates as nothing.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    
    ''' <summary>
    ''' Order property, actually a ORDER BY ... clause
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    
    ''' <summary>
    ''' Single-element cache holding the quote ID parameter; GetFillParameters creates it lazily and
    ''' the overloads that take no quote ID read it.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    
    Private Shadows rowqQuoteFollowup as vwQuoteFollowupDataSet.qQuoteFollowupRow
    
    Private Shadows AV8intQuot as Integer
    Dim m_RecordCount as Integer
    Private Shadows m_QuoteFollowupID as Int64
    Private Shadows m_QuoteID as Int64
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    ''' <summary>
    ''' The dsDefault.Db getters set these flags by reference for the column just read, and they
    ''' decide whether DBNull or the buffered value goes into the row.
    ''' </summary>
    Dim m__QuoteFollowupIDIsNull As Boolean
    Dim m__QuoteFollowupDateIsNull As Boolean
    Dim m__QuoteFollowupTimeIsNull As Boolean
    Dim m__QuoteFollowupNoteIsNull As Boolean
    Dim m__QuoteFollowupPersonIsNull As Boolean
    Dim m__QuoteIDIsNull As Boolean
    Dim m_QuoteFollowupDate As String
    Dim m_QuoteFollowupTime As String
    Dim m_QuoteFollowupNote As String
    Dim m_QuoteFollowupPerson As String
    

    
    ''' <summary>
    ''' Created once in the constructor; Cleanup disposes it at the end of each fill or count.
    ''' </summary>
    Dim dsDefault As Deklarit.Data.DataStore 
	Dim resourceManager as System.Resources.ResourceManager
	Dim resourceManagerTables as System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection
    

        ''' <summary>
        ''' Select1 serves the count query, Select2 the row query.
        ''' </summary>
        Dim cmqQuoteFollowupSelect1 As ReadWriteCommand
        Dim qQuoteFollowupSelect1 As IDataReader
        Dim cmqQuoteFollowupSelect2 As ReadWriteCommand
        Dim qQuoteFollowupSelect2 As IDataReader


#Region "Filter Handling"

    ''' <summary>
    ''' Column expressions indexed by the Attribute enum value, so the enum order and this array
    ''' order must stay aligned; for example Attribute.QuoteFollowupNote is 3 and maps to
    ''' TM1.[QuoteFollowupNote].
    ''' </summary>
    Private Shared attributeNames() As String = _
        { _ 
            "TM1.[QuoteFollowupID]" _
            , "TM1.[QuoteFollowupDate]" _
            , "TM1.[QuoteFollowupTime]" _
            , "TM1.[QuoteFollowupNote]" _
            , "TM1.[QuoteFollowupPerson]" _
            , "TM1.[QuoteID]" _
            }
    Public Enum Attribute
            QuoteFollowupID 
            QuoteFollowupDate 
            QuoteFollowupTime 
            QuoteFollowupNote 
            QuoteFollowupPerson 
            QuoteID 
    End Enum
#End Region

#Region "Constructor"

    ''' <summary>
    ''' The default order is descending by QuoteFollowupID, so orderString starts as " ORDER BY
    ''' TM1.[QuoteFollowupID] DESC" and reverseOrderString as the same text without DESC.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Qquotefollowup()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

#End Region


#Region "Properties"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' A Nothing list makes GetOrderString throw at the next Fill or FillPage, since it reads Count
    ''' first.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins the attributes in list order, the first prefixed by ORDER BY and the rest by commas.
    ''' An attribute whose direction matches AscendingOrder gets no suffix and any other gets DESC,
    ''' so with AscendingOrder False an attribute added as ascending yields DESC. An empty list
    ''' yields an empty string, and an element that is not an OrderAttribute makes the CType throw
    ''' InvalidCastException.
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String

        Dim oOrderAttribute As OrderAttribute
        Dim orderString As String = ""
         Dim separator As String = ""
        
        If  ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If

        Dim ListOrderEnum As IEnumerator
        Try
            ListOrderEnum = ListOrder.GetEnumerator()
            While(ListOrderEnum.MoveNext())
                oOrderAttribute = CType(ListOrderEnum.Current,OrderAttribute)
                If oOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                    orderString = orderString & separator & " " & oOrderAttribute.OrderAttributeString
                Else
                    orderString = orderString & separator & " " & oOrderAttribute.OrderAttributeString & " DESC"
                End If
                separator = ", "
            End While
        Finally
            ' ListOrderEnum is still Nothing if GetEnumerator threw; TypeOf on Nothing is False,
            ' so this block does not throw on top of it.
            If TypeOf ListOrderEnum Is IDisposable Then
                CType(ListOrderEnum, IDisposable).Dispose()
            End If
        End Try
        Return orderString
      End Function

#End Region

#Region "Implementing System.Data.IDataAdapter"

    ''' <summary>
    ''' The setter ignores its value and the getter always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(Value As MissingMappingAction)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value and the getter always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(  Value As MissingSchemaAction)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so mappings added by a caller are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return  new DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the DataSet's existing tables as an array without reading any schema; schemaType is
    ''' not used.
    ''' </summary>
    Public Overridable Function FillSchema( dataSet As DataSet,  schemaType As SchemaType) as DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim firstTable(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(firstTable, 0)
        Return  firstTable
    End Function


    ''' <summary>
    ''' The adapter only reads; any update request throws.
    ''' </summary>
    Public Overridable Function Update( dataSet As DataSet) as Integer Implements System.Data.IDataAdapter.Update
        Throw  New InvalidOperationException
    End Function

#End Region

#Region "Fill"

    ''' <summary>
    ''' Creates the parameter once through the SqlClient provider factory with an Int32 type and no
    ''' value, then returns the same array on later calls. Its name has no @ prefix, and it is
    ''' separate from the command parameters bound in the queries.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim provider As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim intQuoteID As DbParameter = provider.CreateParameter
        intQuoteID.ParameterName = "intQuoteID"
        intQuoteID.DbType = DbType.Int32
                fillDataParameters = New DbParameter() {intQuoteID}
        End If
        Return fillDataParameters
    End Function



    
    ''' <summary>
    ''' Stores the quote ID in the cached parameter, creating it first when needed, so later
    ''' overloads without an ID reuse this value.
    ''' </summary>
    Private Sub SetFillParameters(  intQuoteID as Integer) 
        If  fillDataParameters Is Nothing Then
            GetFillParameters()
                    fillDataParameters(0).Value = intQuoteID
        Else
            fillDataParameters(0).Value = intQuoteID
        End If


    End Sub

    ''' <summary>
    ''' Initialize must run first because it may pick up the thread's transaction before the
    ''' connection is requested. The order strings are rebuilt here so that changes to Order after
    ''' construction take effect. The return value is the number of rows added.
    ''' </summary>
    Public Overridable Function Fill(ByVal  dataSet As vwQuoteFollowupDataSet, ByVal intQuoteID as Integer) as Integer Implements IvwQuoteFollowupDataAdapter.Fill
        Initialize()
        Me.vwQuoteFollowupSet = dataSet
        SetFillParameters(intQuoteID)
        AV8intQuot  = intQuoteID 
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The count is taken before reading so the result covers only rows this call added; for
        ' example a table already holding 5 rows that reads 3 more returns 3.
        Dim rowsBefore As Integer = dataSet.qQuoteFollowup.Rows.Count
        Try 
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged query and reads every row.
            executePrivate(0, -1)
        Finally 
            Cleanup()
        End Try
        Return dataSet.qQuoteFollowup.Rows.Count - rowsBefore
    End Function

    ''' <summary>
    ''' Same setup as Fill, but the page bounds go to executePrivate; the return value is 0 whatever
    ''' number of rows was added.
    ''' </summary>
    Public Overridable Function FillPage(ByVal  dataSet As vwQuoteFollowupDataSet, ByVal intQuoteID as Integer, ByVal startRow As Integer, ByVal maxRows As Integer) as Integer Implements IvwQuoteFollowupDataAdapter.FillPage
        Initialize()
        Me.vwQuoteFollowupSet = dataSet
        SetFillParameters(intQuoteID)
        AV8intQuot  = intQuoteID 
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
    ''' The count query applies the QuoteID condition and Filter as Fill does, and ignores Order.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal intQuoteID As Integer) as Integer Implements IvwQuoteFollowupDataAdapter.GetRecordCount
        Try
                        Initialize()
                        SetFillParameters(intQuoteID)
                        Return GetInternalRecordCount(intQuoteID)
        Finally
            Cleanup()
        End Try 
    End Function

    ''' <summary>
    ''' Builds SELECT COUNT(*) with the same WHERE text as the row query. The parameter is added
    ''' only when the command has none, and position 0 is then bound to the quote ID.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal intQuoteID as Integer) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sCondition As String = " WHERE " + filterString + "  TM1.[QuoteID] = @intQuoteID"
        scmdbuf = "SELECT COUNT(*) FROM [qQuoteFollowup] TM1" + sCondition + "  " 
        cmqQuoteFollowupSelect1 = connDefault.GetCommand(scmdbuf, false)
            If cmqQuoteFollowupSelect1.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteFollowupSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", DbType.Int32))
            End If
        cmqQuoteFollowupSelect1.SetParameter(0, intQuoteID)
        cmqQuoteFollowupSelect1.ErrorMask = cmqQuoteFollowupSelect1.ErrorMask Or ErrorMask.TrapNotFound
        qQuoteFollowupSelect1 = cmqQuoteFollowupSelect1.FetchData() 

            ' A NULL count is reported as 0.
            If  qQuoteFollowupSelect1.IsDBNull(0)    Then   
                m_RecordCount = 0
            Else
                m_RecordCount = qQuoteFollowupSelect1.GetInt32(0)
            End If 

        qQuoteFollowupSelect1.Close() 


        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A DataSet that is not the typed set is filled through a fresh typed set, which is then
    ''' merged into the caller's DataSet.
    ''' </summary>
    Public Overridable Function Fill( dataSet As  DataSet) as Integer Implements System.Data.IDataAdapter.Fill, IvwQuoteFollowupDataAdapter.Fill
        Me.vwQuoteFollowupSet = TryCast(dataSet,  vwQuoteFollowupDataSet)
        If  vwQuoteFollowupSet Is Nothing Then
            vwQuoteFollowupSet = new  vwQuoteFollowupDataSet
            Dim rowsLoaded As Integer = Fill(vwQuoteFollowupSet)
            ' Merge copies the typed rows into the caller's DataSet; the count returned is the
            ' typed fill's count.
            dataSet.Merge(vwQuoteFollowupSet)
            Return rowsLoaded
        Else
            Return Fill(vwQuoteFollowupSet)
        End If
    End Function

    Public Overridable Function FillPage( dataSet As DataSet, startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteFollowupDataAdapter.FillPage
        Me.vwQuoteFollowupSet = TryCast(dataSet, vwQuoteFollowupDataSet)
        If Me.vwQuoteFollowupSet Is Nothing Then
            Me.vwQuoteFollowupSet = New vwQuoteFollowupDataSet
            FillPage(vwQuoteFollowupSet, startRow, maxRows)
            dataSet.Merge(vwQuoteFollowupSet)
            ' Both branches end with 0, matching the typed FillPage.
            Return 0 
        Else
            Return FillPage(vwQuoteFollowupSet, startRow, maxRows) 
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As vwQuoteFollowupDataSet) As Integer Implements IvwQuoteFollowupDataAdapter.Fill
        ' Reuses the quote ID stored in the cached parameter by an earlier fill or by the caller
        ' through GetFillParameters, and throws ArgumentException when no parameter exists yet.
        ' The value is parsed from its string form, so it must be set and hold an integer.
        If fillDataParameters Is Nothing = False Then
            Return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw new ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwQuoteFollowupDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteFollowupDataAdapter.FillPage
        If fillDataParameters Is Nothing = False Then
            FillPage(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows) 
        Else
            Throw new ArgumentException
        End If
        Return 0
    End Function

    
    ''' <summary>
    ''' Chooses one of three query shapes from the page arguments, reads rows until the result runs
    ''' out or maxRows rows were added, then closes the reader and disposes the store. The caller
    ''' must already have opened connDefault and set AV8intQuot, vwQuoteFollowupSet and orderString.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow as Integer, ByVal maxRows As Integer)  
    Dim readerRowCounter As Integer 

                m_WhereString = " WHERE " + filterString + "  TM1.[QuoteID] = @intQuoteID"


                    ' maxRows below 0 means no limit. The first page needs only TOP; later pages
                    ' number rows with ROW_NUMBER over the same ORDER BY and keep a window, e.g.
                    ' startRow 20 and maxRows 10 keep DK_PAGENUM 21 through 30, returned in page
                    ' order.
                    If maxRows >= 0 Then 
                        If startRow = 0 Then
                        scmdbuf = "SELECT TOP " + maxRows.ToString +  "  TM1.[QuoteFollowupID], TM1.[QuoteFollowupDate], TM1.[QuoteFollowupTime], TM1.[QuoteFollowupNote]" + "," + " TM1.[QuoteFollowupPerson]" + "," + " TM1.[QuoteID]" + " " + " FROM [qQuoteFollowup] TM1" + m_WhereString + "" + orderString + ""
                        Else
                        If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then 
                            sWhereSep = " WHERE "
                        Else
                            sWhereSep = " AND "
                        End If 

                        scmdbuf = " SELECT * FROM ( SELECT  TM1.[QuoteFollowupID], TM1.[QuoteFollowupDate], TM1.[QuoteFollowupTime], TM1.[QuoteFollowupNote]" + "," + " TM1.[QuoteFollowupPerson]" + "," + " TM1.[QuoteID]" + ", ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM  " + " FROM [qQuoteFollowup] TM1 " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
                        End If 
                Else
                ' Unpaged read in the current order.
                scmdbuf = "SELECT TM1.[QuoteFollowupID], TM1.[QuoteFollowupDate], TM1.[QuoteFollowupTime], TM1.[QuoteFollowupNote]" + "," + " TM1.[QuoteFollowupPerson]" + "," + " TM1.[QuoteID] FROM [qQuoteFollowup] TM1" + m_WhereString + "" + orderString + " "
            End If 


        cmqQuoteFollowupSelect2 = connDefault.GetCommand(scmdbuf, false)
            If cmqQuoteFollowupSelect2.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteFollowupSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", DbType.Int32))
            End If
        cmqQuoteFollowupSelect2.SetParameter(0, AV8intQuot)
        cmqQuoteFollowupSelect2.ErrorMask = cmqQuoteFollowupSelect2.ErrorMask Or ErrorMask.TrapNotFound
            qQuoteFollowupSelect2 = cmqQuoteFollowupSelect2.FetchData() 

                readerRowCounter = 0  
                ' With maxRows -1 the counter starts at 0 and only grows, so it never matches and
                ' reading stops only when rows run out; with maxRows 0 no row is read.
                While (cmqQuoteFollowupSelect2.HasMoreRows AndAlso readerRowCounter <> maxRows)


                ' Columns are taken by position and must follow the SELECT list order: ID, date,
                ' time, note, person, quote ID. Values are read before Read is called, so the
                ' reader is on a row when the loop is entered.
                m_QuoteFollowupID = dsDefault.Db.GetInt64(qQuoteFollowupSelect2, 0, m__QuoteFollowupIDIsNull)
                m_QuoteFollowupDate = dsDefault.Db.GetString(qQuoteFollowupSelect2, 1, m__QuoteFollowupDateIsNull)
                m_QuoteFollowupTime = dsDefault.Db.GetString(qQuoteFollowupSelect2, 2, m__QuoteFollowupTimeIsNull)
                m_QuoteFollowupNote = dsDefault.Db.GetString(qQuoteFollowupSelect2, 3, m__QuoteFollowupNoteIsNull)
                m_QuoteFollowupPerson = dsDefault.Db.GetString(qQuoteFollowupSelect2, 4, m__QuoteFollowupPersonIsNull)
                m_QuoteID = dsDefault.Db.GetInt64(qQuoteFollowupSelect2, 5, m__QuoteIDIsNull)

                rowqQuoteFollowup = vwQuoteFollowupSet.qQuoteFollowup.NewqQuoteFollowupRow()
                    ' Each column becomes DBNull when the flag from its getter call above reports
                    ' NULL.
                    rowqQuoteFollowup.Item("QuoteFollowupID")  = IIf(m__QuoteFollowupIDIsNull, CType(System.Convert.DBNull,object), CType(m_QuoteFollowupID,object))
                    rowqQuoteFollowup.Item("QuoteFollowupDate")  = IIf(m__QuoteFollowupDateIsNull, CType(System.Convert.DBNull,object), CType(m_QuoteFollowupDate,object))
                    rowqQuoteFollowup.Item("QuoteFollowupTime")  = IIf(m__QuoteFollowupTimeIsNull, CType(System.Convert.DBNull,object), CType(m_QuoteFollowupTime,object))
                    rowqQuoteFollowup.Item("QuoteFollowupNote")  = IIf(m__QuoteFollowupNoteIsNull, CType(System.Convert.DBNull,object), CType(m_QuoteFollowupNote,object))
                    rowqQuoteFollowup.Item("QuoteFollowupPerson")  = IIf(m__QuoteFollowupPersonIsNull, CType(System.Convert.DBNull,object), CType(m_QuoteFollowupPerson,object))
                    rowqQuoteFollowup.Item("QuoteID")  = IIf(m__QuoteIDIsNull, CType(System.Convert.DBNull,object), CType(m_QuoteID,object))
                AddRowQquotefollowup()
                readerRowCounter = readerRowCounter + 1
                    ' Advances the reader and records whether another row exists, which ends the
                    ' loop after the last row.
                    cmqQuoteFollowupSelect2.HasMoreRows = qQuoteFollowupSelect2.Read()
            End While 
        qQuoteFollowupSelect2.Close() 

        Cleanup()


    End Sub 
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    
    ''' <summary>
    ''' AcceptChanges marks the added row Unchanged, so the filled set reports no pending inserts
    ''' for it.
    ''' </summary>
    Private Sub AddRowQquotefollowup()
        Me.vwQuoteFollowupSet.qQuoteFollowup.AddqQuoteFollowupRow(rowqQuoteFollowup)
        rowqQuoteFollowup.AcceptChanges()
    End Sub
#End Region

#Region "Private methods"

    ''' <summary>
    ''' Setting Filter converts the text once through QueryHelper.AddFilterString; every later query
    ''' uses the result until Filter is set again.
    ''' </summary>
    Public Property Filter() As String Implements IvwQuoteFollowupDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' OrderAttribute resolves the column text when it is constructed.
    ''' </summary>
    Private Sub Init_order_Qquotefollowup()
    Order = New ArrayList
        Order.Add(New vwQuoteFollowupDataAdapter.OrderAttribute(vwQuoteFollowupDataAdapter.Attribute.QuoteFollowupID, False))
    End Sub
    
    ''' <summary>
    ''' Indexes attributeNames by the enum value; a value outside 0 to 5 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As vwQuoteFollowupDataAdapter.Attribute) As String
            Return attributeNames(attribute)
    End Function

    
    ' Private Methods
    Private Sub Initialize()
        ' Resets every per-call buffer and flag before a fill or count. AV8intQuot is reset here,
        ' which is why the fill methods assign it only afterwards.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8intQuot  = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__QuoteFollowupIDIsNull = false
        m_QuoteFollowupID = 0
        m__QuoteFollowupDateIsNull = false
        m_QuoteFollowupDate = ""
        m__QuoteFollowupTimeIsNull = false
        m_QuoteFollowupTime = ""
        m__QuoteFollowupNoteIsNull = false
        m_QuoteFollowupNote = ""
        m__QuoteFollowupPersonIsNull = false
        m_QuoteFollowupPerson = ""
        m__QuoteIDIsNull = false
        m_QuoteID = 0

        ' An explicitly set Transaction takes precedence while it is active. Otherwise the
        ' transaction stored in the thread's named data slot is adopted.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' If the slot is empty too, Transaction stays Nothing and GetReadWriteConnection
            ' receives Nothing.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    
    End Sub

#End Region

#Region "OrderAttribute"    
    ''' <summary>
    ''' Pairs an Attribute with a direction. OrderAttributeString is copied from attributeNames at
    ''' construction, so it does not follow later changes to OrderAttributeName.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As vwQuoteFollowupDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwQuoteFollowupDataAdapter.Attribute , ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = vwQuoteFollowupDataAdapter.attributeNames(Me.OrderAttributeName) 
        End Sub

        ''' <summary>
        ''' The single-argument form orders ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As vwQuoteFollowupDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = vwQuoteFollowupDataAdapter.attributeNames(Me.OrderAttributeName) 
        End Sub

    End Class
#End Region

End Class
#End Region
