Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data


Public Class vwQuoteByQuoteIDDataAdapter

    Implements IDataAdapter, IvwQuoteByQuoteIDDataAdapter


    ''' <summary>
    ''' Built once in the constructor for SQL Server; each query call takes its connection from it,
    ''' and Cleanup disposes it at the end of the call.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Taken from dsDefault at the start of every query and bound to daCurrentTransaction, which
    ''' may be Nothing.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' cmqQuoteSelect1 and qQuoteSelect1 serve only the COUNT(*) query in GetInternalRecordCount.
    ''' </summary>
    Private cmqQuoteSelect1 As ReadWriteCommand
    Private qQuoteSelect1 As IDataReader
    ''' <summary>
    ''' cmqQuoteSelect2 and qQuoteSelect2 serve the row query built by executePrivate.
    ''' </summary>
    Private cmqQuoteSelect2 As ReadWriteCommand
    Private qQuoteSelect2 As IDataReader

    ''' <summary>
    ''' Target set for executePrivate and AddRowQquote; it must be assigned before executePrivate
    ''' runs, because new rows are created from and added to its qQuote table.
    ''' </summary>
    Private vwQuoteByQuoteIDSet As vwQuoteByQuoteIDDataSet

    'Transaction to be executed for DAs
    Private daCurrentTransaction As IDbTransaction

    ''' <summary>
    '''  Get or set the current transaction for the object directly.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
    'Sort Order for the data returned by the object
    Private orderArray As ArrayList

    ''' <summary>
    '''  Get or set the sort order for the data returned by the object.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            ' Fill and FillPage rebuild the ORDER BY text from this list on every call, so a list
            ' set after construction takes effect on the next query.
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' One SQL column expression per Attribute value, indexed by the enum's ordinal. The aliases
    ''' TM1 and T2 to T8 match the FROM clause of the queries, so sorting on "T8.[CompanyName]"
    ''' sorts by the joined company. A new Attribute member needs an entry at the same position
    ''' here.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[QuoteID]", "TM1.[QuoteNo]", "TM1.[QuoteDateTime]", "TM1.[QuoteEstConversionDate]", "TM1.[QuoteEstSuccessRate]", "TM1.[QuoteActConversionDate]", "T8.[CompanyName]", "T7.[ContactFirstName]", "T7.[ContactLastName]", "TM1.[QuoteDescription]", "T2.[StageDescription]", "TM1.[QuoteMessage]", "TM1.[QuoteColourLetterHead]", "TM1.[QuotePrintTermsConditions]", "TM1.[QuoteIsVerbal]", "TM1.[QuoteGST]", "TM1.[QuoteFreight]", "TM1.[QuoteProfIndemnity]", "TM1.[QuoteCurrencyVariation]", "T4.[PaymentDescription]", "T3.[ReferralDescription]", "TM1.[QuoteLostTo]", "TM1.[qQuoteCustomerCompanyCompanyID]", "TM1.[qCustomerContactContactID]", "T7.[ContactEmail]", "TM1.[qEmployeeContactContactID]", "T6.[ContactEmail]", "TM1.[QuoteIsActive]", "T5.[TradingNameDescription]"}


    ''' <summary>
    ''' Ordinals run from 0 to 28 and index attributeNames; for example
    ''' qQuoteCustomerCompanyCompanyName is 6 and resolves to "T8.[CompanyName]".
    ''' </summary>
    Public Enum Attribute As Integer
        QuoteID
        QuoteNo
        QuoteDateTime
        QuoteEstConversionDate
        QuoteEstSuccessRate
        QuoteActConversionDate
        qQuoteCustomerCompanyCompanyName
        qCustomerContactContactFirstName
        qCustomerContactContactLastName
        QuoteDescription
        StageDescription
        QuoteMessage
        QuoteColourLetterHead
        QuotePrintTermsConditions
        QuoteIsVerbal
        QuoteGST
        QuoteFreight
        QuoteProfIndemnity
        QuoteCurrencyVariation
        PaymentDescription
        ReferralDescription
        QuoteLostTo
        qQuoteCustomerCompanyCompanyID
        qCustomerContactContactID
        qCustomerContactContactEmail
        qEmployeeContactContactID
        qEmployeeContactContactEmail
        QuoteIsActive
        TradingNameDescription
    End Enum


    ''' <summary>
    ''' One sort key for the Order list: the attribute, its direction, and the SQL column text,
    ''' which is resolved from attributeNames when the key is constructed.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The nested class reads the outer class's shared array directly; the enum value cast
            ' to Integer is the array index.
            Me.OrderAttributeString = attributeNames(CInt(OrderAttributeName))

        End Sub

        ''' <summary>
        ''' Same as the two-argument constructor with ascending fixed to True.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(OrderAttributeName))

        End Sub

    End Class

    'Filter condition and column that the object will filter on
    Private filterCondition, filterString, filterStringCond As String

    ''' <summary>
    ''' Turns a list of OrderAttribute into an ORDER BY clause. A key gets " DESC" when its
    ''' direction differs from AscendingOrder. Example: [QuoteID ascending, QuoteNo descending] with
    ''' True gives " ORDER BY  TM1.[QuoteID],  TM1.[QuoteNo] DESC"; with False it gives " ORDER BY
    ''' TM1.[QuoteID] DESC,  TM1.[QuoteNo]". Elements must be OrderAttribute, because the For Each
    ''' variable is typed and other objects fail the cast.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim orderAttributeItem As OrderAttribute

        Dim orderStringB As String = ""
        Dim orderString As String = ""

        ' An empty list leaves the prefix empty and skips the loop, so the result is "" and the
        ' queries get no ORDER BY.
        If ListOrder.Count > 0 Then

            orderString = " ORDER BY "

        End If

        For Each orderAttributeItem In ListOrder
            'If the order in the loop is the same as the Ascending parameter then add the order string
            If orderAttributeItem.OrderAttributeAscending = AscendingOrder Then

                'append
                orderStringB = orderStringB + orderString + " " + orderAttributeItem.OrderAttributeString

            Else

                'append
                orderStringB = orderStringB + orderString + " " + orderAttributeItem.OrderAttributeString + " DESC"

            End If

            ' After the first key the prefix becomes a comma, so only the first key is preceded by
            ' ORDER BY.
            orderString = ", "

        Next

        Return orderStringB

    End Function

    'SQL Command used to get data from SQL Server
    Private scmdbuf As String

    'WHERE statement

    Dim m_WhereString As String
    ''' <summary>
    ''' Last result of GetInternalRecordCount; it is 0 when the count comes back NULL.
    ''' </summary>
    Private m_RecordCount As Integer

    Private m_QuoteEstSuccessRate As Short

    'WHERE string separator

    Dim sWhereSep As String

    Private AV8longQuo As Long

    'Select Parameters in SQL
    Private m_QuoteID As Long

    'Dataset
    Private rowqQuote As vwQuoteByQuoteIDDataSet.qQuoteRow

    Public Sub New()

        ' The constructor builds the DataStore and the default order. Fill and FillPage recompute
        ' orderString each call from whatever Order holds at that moment.
        MyBase.New()

        ' The slot name passed here is the same one Initialize uses to look up a transaction
        ' stored on the current thread.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        'create order strings
        Init_order_Qquote()

        ' Precomputed from the default QuoteID-ascending order: " ORDER BY  TM1.[QuoteID]".
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' orderString is appended to the plain and TOP queries, and inside ROW_NUMBER's OVER clause
    ''' for the paging query.
    ''' </summary>
    Private orderString, reverseOrderString As String

#Region "Telerik Enhancement: Init private variables to store Order, Filter, RecordCount and FilterCondition"

    ''' <summary>
    ''' Initialize private variables
    ''' </summary>
    Private Sub Initialize()

        'Initialize private variables
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' A resource manager over the "Tables" resources of the executing assembly, recreated on
        ' each Initialize.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        ' Everything below is reset before each query, so no value from an earlier call leaks into
        ' the next one.
        AV8longQuo = 0

        'Initialize strings
        scmdbuf = ""
        ' Rebuilt by executePrivate; reset here along with the command text.
        m_WhereString = ""

        'initialize record count
        m_RecordCount = 0

        'Initialize String Separator

        sWhereSep = ""

        'Initialize Select Parameter
        m__QuoteIDIsNull = False
        ' Every column field and its null flag start from a default; executePrivate overwrites
        ' both for each row it reads.
        m_QuoteID = 0


        'Initialize Select Parameter
        m__QuoteNoIsNull = False
        m_QuoteNo = ""


        'Initialize Select Parameter
        m__QuoteDateTimeIsNull = False
        ' Assigning Nothing to a Date field stores Date.MinValue, not a null.
        m_QuoteDateTime = Nothing


        'Initialize Select Parameter
        m__QuoteEstConversionDateIsNull = False
        m_QuoteEstConversionDate = Nothing


        'Initialize Select Parameter
        m__QuoteEstSuccessRateIsNull = False
        m_QuoteEstSuccessRate = 0


        'Initialize Select Parameter
        m__QuoteActConversionDateIsNull = False
        m_QuoteActConversionDate = Nothing


        'Initialize Select Parameter
        m__qQuoteCustomerCompanyCompanyNameIsNull = False
        m_qQuoteCustomerCompanyCompanyName = ""


        'Initialize Select Parameter
        m__qCustomerContactContactFirstNameIsNull = False
        m_qCustomerContactContactFirstName = ""


        'Initialize Select Parameter
        m__qCustomerContactContactLastNameIsNull = False
        m_qCustomerContactContactLastName = ""


        'Initialize Select Parameter
        m__QuoteDescriptionIsNull = False
        m_QuoteDescription = ""


        'Initialize Select Parameter
        m__StageDescriptionIsNull = False
        m_StageDescription = ""


        'Initialize Select Parameter
        m__QuoteMessageIsNull = False
        m_QuoteMessage = ""


        'Initialize Select Parameter
        m__QuoteColourLetterHeadIsNull = False
        m_QuoteColourLetterHead = False


        'Initialize Select Parameter
        m__QuotePrintTermsConditionsIsNull = False
        m_QuotePrintTermsConditions = False


        'Initialize Select Parameter
        m__QuoteIsVerbalIsNull = False
        m_QuoteIsVerbal = False


        'Initialize Select Parameter
        m__QuoteGSTIsNull = False
        ' Nothing for a Decimal field stores 0.
        m_QuoteGST = Nothing


        'Initialize Select Parameter
        m__QuoteFreightIsNull = False
        m_QuoteFreight = Nothing


        'Initialize Select Parameter
        m__QuoteProfIndemnityIsNull = False
        m_QuoteProfIndemnity = ""


        'Initialize Select Parameter
        m__QuoteCurrencyVariationIsNull = False
        m_QuoteCurrencyVariation = ""


        'Initialize Select Parameter
        m__PaymentDescriptionIsNull = False
        m_PaymentDescription = ""


        'Initialize Select Parameter
        m__ReferralDescriptionIsNull = False
        m_ReferralDescription = ""


        'Initialize Select Parameter
        m__QuoteLostToIsNull = False
        m_QuoteLostTo = ""


        'Initialize Select Parameter
        m__qQuoteCustomerCompanyCompanyIDIsNull = False
        m_qQuoteCustomerCompanyCompanyID = 0


        'Initialize Select Parameter
        m__qCustomerContactContactIDIsNull = False
        m_qCustomerContactContactID = 0


        'Initialize Select Parameter
        m__qCustomerContactContactEmailIsNull = False
        m_qCustomerContactContactEmail = ""


        'Initialize Select Parameter
        m__qEmployeeContactContactIDIsNull = False
        m_qEmployeeContactContactID = 0


        'Initialize Select Parameter
        m__qEmployeeContactContactEmailIsNull = False
        m_qEmployeeContactContactEmail = ""


        'Initialize Select Parameter
        m__QuoteIsActiveIsNull = False
        m_QuoteIsActive = False


        'Initialize Select Parameter
        m__TradingNameDescriptionIsNull = False
        m_TradingNameDescription = ""


        'Initialize Select Parameter
        m__StageIDIsNull = False
        ' The foreign-key fields are reset too, although executePrivate reads them and does not
        ' copy them into the row.
        m_StageID = 0


        'Initialize Select Parameter
        m__ReferralIDIsNull = False
        m_ReferralID = 0


        'Initialize Select Parameter
        m__PaymentIDIsNull = False
        m_PaymentID = 0


        'Initialize Select Parameter
        m__TradingNameIDIsNull = False
        m_TradingNameID = 0


        ' When there is no transaction, or its Connection is Nothing (as happens with a committed
        ' or rolled-back SqlTransaction), the transaction in the thread's named data slot is used.
        ' It may itself be Nothing. Option Strict Off allows the Object from GetData to be
        ' assigned without a cast.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then

            Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))

        End If

    End Sub

#End Region

#Region "Implementation of IDataAdapter"

    ''' <summary>
    ''' Always reports Passthrough; the setter discards any value given.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter discards any value given.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on every get, so mappings a caller adds are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappingCollection As New System.Data.Common.DataTableMappingCollection()
            Return mappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the data set without reading the database, and ignores
    ''' schemaType. A data set with no tables gives an empty array, because the declared upper bound
    ''' is then -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema

        Dim dataTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables

    End Function

    ''' <summary>
    ''' The adapter only reads; any attempt to write back changes throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update

        Throw New InvalidOperationException()

    End Function

    ''' <summary>
    ''' On the first call, creates a single SqlClient parameter named longQuoteID of type Int64.
    ''' Later calls return the same cached array, so the value stored by SetFillParameters survives,
    ''' and the parameterless Fill and FillPage overloads can read it back.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then

            Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            'Parameter 1 - longQuoteID
            Dim dbParameter As DbParameter
            dbParameter = dbProviderFactory.CreateParameter()
            dbParameter.ParameterName = "longQuoteID"
            dbParameter.DbType = DbType.Int64

            ' Create array of 1 parameters holding the parameter
            fillDataParameters = New System.Data.Common.DbParameter() {dbParameter}

        End If
        GetFillParameters = fillDataParameters

    End Function

    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Makes sure the parameter array exists, then records the QuoteID in it for later
    ''' parameterless calls.
    ''' </summary>
    Private Sub SetFillParameters(ByVal longQuoteID As Long)

        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        'Sets parameters
        fillDataParameters(0).Value = longQuoteID

    End Sub

    ''' <summary>
    ''' Fills dataSet.qQuote with the quote whose QuoteID is longQuoteID, and returns how many rows
    ''' this call appended. Initialize must come first, because it clears AV8longQuo and the other
    ''' state that the following lines set.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwQuoteByQuoteIDDataSet, ByVal longQuoteID As Long) As Integer Implements IvwQuoteByQuoteIDDataAdapter.Fill

        'Initialize private variables
        Initialize()

        Me.vwQuoteByQuoteIDSet = dataSet
        SetFillParameters(longQuoteID)

        Me.AV8longQuo = longQuoteID
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        ' Only rows added by this call are counted. With 2 rows already in the table and 3
        ' afterwards, the call returns 1.
        Dim rowsBefore As Integer = dataSet.qQuote.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            ' startRow 0 and maxRows -1 select the unpaged query. The read loop then runs until
            ' the reader is exhausted, since rowsToFetch never equals -1.
            Me.executePrivate(0, -1)
        Finally
            ' Cleanup runs whether or not the query throws.
            Me.Cleanup()
        End Try

        Return (dataSet.qQuote.Rows.Count - rowsBefore)

    End Function

    ''' <summary>
    ''' Same as Fill, but passes a zero-based startRow and a row count maxRows to executePrivate. It
    ''' returns 0 whatever number of rows were added.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwQuoteByQuoteIDDataSet, ByVal longQuoteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteByQuoteIDDataAdapter.FillPage

        'Initialize private variables
        Initialize()

        Me.vwQuoteByQuoteIDSet = dataSet
        SetFillParameters(longQuoteID)

        Me.AV8longQuo = longQuoteID
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        Try
            connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
            ' maxRows below 0 still means all rows; see executePrivate for how startRow and
            ' maxRows choose the SQL shape.
            Me.executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try

        Return (0)

    End Function

    ''' <summary>
    ''' Counts the rows matching longQuoteID and the current Filter without filling any data set.
    ''' Initialize and SetFillParameters run first, so the stored QuoteID also changes.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal longQuoteID As Long) As Integer Implements IvwQuoteByQuoteIDDataAdapter.GetRecordCount
        Try
            Initialize()
            'Sets parameters
            SetFillParameters(longQuoteID)
            Return (GetInternalRecordCount(longQuoteID))

        Finally
            Me.Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Uses the same joins and WHERE text as executePrivate but no ORDER BY, so it counts the rows
    ''' a full Fill with the same filter would read.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal longQuoteID As Long) As Integer

        Dim whereString As String

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' Before Filter is set, filterString is Nothing, which & treats as "", giving " WHERE
        ' TM1.[QuoteID] = @longQuoteID". Filter text is spliced directly in front of the QuoteID
        ' test; no separator is added here.
        whereString = " WHERE " & filterString & "  TM1.[QuoteID] = @longQuoteID"

        'Generate the SQL string
        scmdbuf = "SELECT COUNT(*) " & _
        "FROM ((((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qEmployeeContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T8 ON T8.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID])" & whereString & "  "

        'Compile the SQL statement
        cmqQuoteSelect1 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        ' Adds the parameter only when the command has none, so a command that already carries it
        ' does not get a second one.
        If cmqQuoteSelect1.IDbCommand.Parameters.Count = 0 Then

            cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longQuoteID", DbType.Int64))

        End If

        ' Binds the QuoteID by position, to the only parameter.
        cmqQuoteSelect1.SetParameter(0, longQuoteID)

        ' ORs flag value 1 into the command's ErrorMask, keeping any flags already set.
        cmqQuoteSelect1.ErrorMask = cmqQuoteSelect1.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)

        'Fetching data ... Selecting all records for qQuote
        Me.qQuoteSelect1 = cmqQuoteSelect1.FetchData()

        ' COUNT(*) comes back in column 0; a NULL there is reported as 0.
        If qQuoteSelect1.IsDBNull(0) Then

            Me.m_RecordCount = 0

        Else

            Me.m_RecordCount = qQuoteSelect1.GetInt32(0)

        End If

        'close the cursor after use
        Me.qQuoteSelect1.Close()

        ' The reader is closed before returning; the caller's Finally disposes the DataStore.
        Return Me.m_RecordCount

    End Function

    ''' <summary>
    ''' The null flags are passed to the dsDefault.Db getters in executePrivate, which set them for
    ''' each row. Each flag then decides between DBNull and the field value for its column.
    ''' </summary>
    Private m__QuoteIDIsNull As Boolean
    Private m__QuoteNoIsNull As Boolean

    Private m_QuoteGST As Decimal
    Private m_QuoteFreight As Decimal
    Private m__QuoteDateTimeIsNull As Boolean

    Private m__QuoteEstConversionDateIsNull As Boolean
    Private m__QuoteEstSuccessRateIsNull As Boolean

    Private m__QuoteActConversionDateIsNull As Boolean
    Private m__qQuoteCustomerCompanyCompanyNameIsNull As Boolean
    Private m__qCustomerContactContactFirstNameIsNull As Boolean
    Private m__qCustomerContactContactLastNameIsNull As Boolean
    Private m__QuoteDescriptionIsNull As Boolean
    Private m__StageDescriptionIsNull As Boolean
    Private m__QuoteMessageIsNull As Boolean
    Private m__QuoteColourLetterHeadIsNull As Boolean
    Private m__QuotePrintTermsConditionsIsNull As Boolean
    Private m__QuoteIsVerbalIsNull As Boolean
    Private m__QuoteGSTIsNull As Boolean
    Private m__QuoteFreightIsNull As Boolean
    Private m__QuoteProfIndemnityIsNull As Boolean
    Private m__QuoteCurrencyVariationIsNull As Boolean
    Private m__PaymentDescriptionIsNull As Boolean
    Private m__ReferralDescriptionIsNull As Boolean
    Private m__QuoteLostToIsNull As Boolean
    Private m__qQuoteCustomerCompanyCompanyIDIsNull As Boolean
    Private m__qCustomerContactContactIDIsNull As Boolean
    Private m__qCustomerContactContactEmailIsNull As Boolean
    Private m__qEmployeeContactContactIDIsNull As Boolean
    Private m__qEmployeeContactContactEmailIsNull As Boolean
    Private m__QuoteIsActiveIsNull As Boolean
    Private m__TradingNameDescriptionIsNull As Boolean
    ''' <summary>
    ''' Flags for the four foreign keys; those keys are read in executePrivate but not written to
    ''' the row.
    ''' </summary>
    Private m__StageIDIsNull As Boolean
    Private m__ReferralIDIsNull As Boolean
    Private m__PaymentIDIsNull As Boolean
    Private m__TradingNameIDIsNull As Boolean

    Private m_QuoteColourLetterHead As Boolean
    Private m_QuotePrintTermsConditions As Boolean
    Private m_QuoteIsVerbal As Boolean
    'Select Parameters in SQL
    Private m_QuoteNo As String
    Private m_qQuoteCustomerCompanyCompanyName As String
    Private m_qCustomerContactContactFirstName As String
    Private m_qCustomerContactContactLastName As String
    Private m_QuoteDescription As String
    Private m_StageDescription As String
    Private m_QuoteMessage As String

    Private m_QuoteProfIndemnity As String
    Private m_QuoteCurrencyVariation As String
    Private m_PaymentDescription As String
    Private m_ReferralDescription As String
    Private m_QuoteLostTo As String
    Private m_qCustomerContactContactEmail As String
    Private m_qEmployeeContactContactEmail As String
    Private m_TradingNameDescription As String

    ''' <summary>
    ''' Before this runs, connDefault, vwQuoteByQuoteIDSet, AV8longQuo and orderString must be set,
    ''' as Fill and FillPage do. It builds the query, reads up to maxRows rows and appends them to
    ''' qQuote, then disposes the DataStore.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim rowsToFetch As Integer
        ' Same WHERE text as the count query, so both honour the same Filter.
        Me.m_WhereString = " WHERE " + Me.filterString + "  TM1.[QuoteID] = @longQuoteID"

        ' maxRows of 0 or more means a limited read. A negative value uses the unpaged SELECT with
        ' orderString appended, and the loop reads every row.
        If (maxRows >= 0) Then

            ' startRow 0 uses TOP: with maxRows 10 the query starts "SELECT TOP 10". Any other
            ' startRow numbers the rows with ROW_NUMBER over orderString and keeps a window. With
            ' startRow 20 and maxRows 10 that is DK_PAGENUM BETWEEN 21 AND 30, ordered by
            ' DK_PAGENUM.
            If (startRow = 0) Then

                'SQL Command used to get data from SQL Server - This is the if where MaxRows > 0 and StartRow = 0
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T8.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T7.[ContactFirstName] AS qCustomerContactContactFirstName, T7.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, TM1.[qCustomerContactContactID] AS qCustomerContactContactID, T7.[ContactEmail] AS qCustomerContactContactEmail, TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID, T6.[ContactEmail] AS qEmployeeContactContactEmail, TM1.[QuoteIsActive], T5.[TradingNameDescription], TM1.[StageID], TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID]  FROM ((((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qEmployeeContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T8 ON T8.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID])" + m_WhereString + "" + orderString + ""

            Else

                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then

                    sWhereSep = " WHERE "

                Else

                    sWhereSep = " AND "

                End If

                'Paging: number the rows and select the requested range
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T8.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T7.[ContactFirstName] AS qCustomerContactContactFirstName, T7.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, TM1.[qCustomerContactContactID] AS qCustomerContactContactID, T7.[ContactEmail] AS qCustomerContactContactEmail, TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID, T6.[ContactEmail] AS qEmployeeContactContactEmail, TM1.[QuoteIsActive], T5.[TradingNameDescription], TM1.[StageID], TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM " _
                 + "  FROM ((((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qEmployeeContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T8 ON T8.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " _
                 + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                 + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"

            End If

        Else

            'No pagindg
            scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDateTime], TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], T8.[CompanyName] AS qQuoteCustomerCompanyCompanyName, T7.[ContactFirstName] AS qCustomerContactContactFirstName, T7.[ContactLastName] AS qCustomerContactContactLastName, TM1.[QuoteDescription], T2.[StageDescription], TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], TM1.[QuoteCurrencyVariation], T4.[PaymentDescription], T3.[ReferralDescription], TM1.[QuoteLostTo], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, TM1.[qCustomerContactContactID] AS qCustomerContactContactID, T7.[ContactEmail] AS qCustomerContactContactEmail, TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID, T6.[ContactEmail] AS qEmployeeContactContactEmail, TM1.[QuoteIsActive], T5.[TradingNameDescription], TM1.[StageID], TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID] FROM ((((((([qQuote] TM1 INNER JOIN [qStage] T2 ON T2.[StageID] = TM1.[StageID]) INNER JOIN [qReferral] T3 ON T3.[ReferralID] = TM1.[ReferralID]) INNER JOIN [qPayment] T4 ON T4.[PaymentID] = TM1.[PaymentID]) INNER JOIN [qTradingNames] T5 ON T5.[TradingNameID] = TM1.[TradingNameID]) INNER JOIN [xContacts] T6 ON T6.[ContactID] = TM1.[qEmployeeContactContactID]) INNER JOIN [xContacts] T7 ON T7.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xCompanies] T8 ON T8.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID])" + m_WhereString + "" + orderString + " "


        End If

        'Compile the SQL statement
        cmqQuoteSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        ' As in the count query, the parameter is added only when the command has none.
        If cmqQuoteSelect2.IDbCommand.Parameters.Count = 0 Then

            cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@longQuoteID", DbType.Int64))

        End If

        ' Binds AV8longQuo, not fillDataParameters, so callers must set both, as Fill and FillPage
        ' do.
        cmqQuoteSelect2.SetParameter(0, AV8longQuo)

        cmqQuoteSelect2.ErrorMask = cmqQuoteSelect2.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)

        'Fetching data ... Selecting all records for qQuote
        qQuoteSelect2 = cmqQuoteSelect2.FetchData()

        ' Counts rows appended so far. The loop stops once the count equals maxRows: after 10 rows
        ' when maxRows is 10, never early when it is -1, and before reading any row when it is 0.
        rowsToFetch = 0

        ' HasMoreRows is tested before the first row is read; after each row it is refreshed from
        ' Read().
        While (Me.cmqQuoteSelect2.HasMoreRows AndAlso rowsToFetch <> maxRows)

            ' Ordinals 0 to 32 follow the order of the SELECT list. Reordering the selected
            ' columns means changing every index here; 29 to 32 are the StageID, ReferralID,
            ' PaymentID and TradingNameID keys.
            m_QuoteID = dsDefault.Db.GetInt64(qQuoteSelect2, 0, m__QuoteIDIsNull)
            m_QuoteNo = dsDefault.Db.GetString(qQuoteSelect2, 1, m__QuoteNoIsNull)
            m_QuoteDateTime = dsDefault.Db.GetDateTime(qQuoteSelect2, 2, m__QuoteDateTimeIsNull)
            m_QuoteEstConversionDate = dsDefault.Db.GetDateTime(qQuoteSelect2, 3, m__QuoteEstConversionDateIsNull)
            m_QuoteEstSuccessRate = dsDefault.Db.GetInt16(qQuoteSelect2, 4, m__QuoteEstSuccessRateIsNull)
            m_QuoteActConversionDate = dsDefault.Db.GetDateTime(qQuoteSelect2, 5, m__QuoteActConversionDateIsNull)
            m_qQuoteCustomerCompanyCompanyName = dsDefault.Db.GetString(qQuoteSelect2, 6, m__qQuoteCustomerCompanyCompanyNameIsNull)
            m_qCustomerContactContactFirstName = dsDefault.Db.GetString(qQuoteSelect2, 7, m__qCustomerContactContactFirstNameIsNull)
            m_qCustomerContactContactLastName = dsDefault.Db.GetString(qQuoteSelect2, 8, m__qCustomerContactContactLastNameIsNull)
            m_QuoteDescription = dsDefault.Db.GetString(qQuoteSelect2, 9, m__QuoteDescriptionIsNull)
            m_StageDescription = dsDefault.Db.GetString(qQuoteSelect2, 10, m__StageDescriptionIsNull)
            m_QuoteMessage = dsDefault.Db.GetString(qQuoteSelect2, 11, m__QuoteMessageIsNull)
            m_QuoteColourLetterHead = dsDefault.Db.GetBoolean(qQuoteSelect2, 12, m__QuoteColourLetterHeadIsNull)
            m_QuotePrintTermsConditions = dsDefault.Db.GetBoolean(qQuoteSelect2, 13, m__QuotePrintTermsConditionsIsNull)
            m_QuoteIsVerbal = dsDefault.Db.GetBoolean(qQuoteSelect2, 14, m__QuoteIsVerbalIsNull)
            m_QuoteGST = dsDefault.Db.GetDecimal(qQuoteSelect2, 15, m__QuoteGSTIsNull)
            m_QuoteFreight = dsDefault.Db.GetDecimal(qQuoteSelect2, 16, m__QuoteFreightIsNull)
            m_QuoteProfIndemnity = dsDefault.Db.GetString(qQuoteSelect2, 17, m__QuoteProfIndemnityIsNull)
            m_QuoteCurrencyVariation = dsDefault.Db.GetString(qQuoteSelect2, 18, m__QuoteCurrencyVariationIsNull)
            m_PaymentDescription = dsDefault.Db.GetString(qQuoteSelect2, 19, m__PaymentDescriptionIsNull)
            m_ReferralDescription = dsDefault.Db.GetString(qQuoteSelect2, 20, m__ReferralDescriptionIsNull)
            m_QuoteLostTo = dsDefault.Db.GetString(qQuoteSelect2, 21, m__QuoteLostToIsNull)
            m_qQuoteCustomerCompanyCompanyID = dsDefault.Db.GetInt64(qQuoteSelect2, 22, m__qQuoteCustomerCompanyCompanyIDIsNull)
            m_qCustomerContactContactID = dsDefault.Db.GetInt64(qQuoteSelect2, 23, m__qCustomerContactContactIDIsNull)
            m_qCustomerContactContactEmail = dsDefault.Db.GetString(qQuoteSelect2, 24, m__qCustomerContactContactEmailIsNull)
            m_qEmployeeContactContactID = dsDefault.Db.GetInt64(qQuoteSelect2, 25, m__qEmployeeContactContactIDIsNull)
            m_qEmployeeContactContactEmail = dsDefault.Db.GetString(qQuoteSelect2, 26, m__qEmployeeContactContactEmailIsNull)
            m_QuoteIsActive = dsDefault.Db.GetBoolean(qQuoteSelect2, 27, m__QuoteIsActiveIsNull)
            m_TradingNameDescription = dsDefault.Db.GetString(qQuoteSelect2, 28, m__TradingNameDescriptionIsNull)
            m_StageID = dsDefault.Db.GetInt64(qQuoteSelect2, 29, m__StageIDIsNull)
            m_ReferralID = dsDefault.Db.GetInt64(qQuoteSelect2, 30, m__ReferralIDIsNull)
            m_PaymentID = dsDefault.Db.GetInt64(qQuoteSelect2, 31, m__PaymentIDIsNull)
            m_TradingNameID = dsDefault.Db.GetInt64(qQuoteSelect2, 32, m__TradingNameIDIsNull)

            m_StageDescription = dsDefault.Db.GetString(qQuoteSelect2, 10, m__StageDescriptionIsNull)
            m_ReferralDescription = dsDefault.Db.GetString(qQuoteSelect2, 20, m__ReferralDescriptionIsNull)
            m_PaymentDescription = dsDefault.Db.GetString(qQuoteSelect2, 19, m__PaymentDescriptionIsNull)
            m_TradingNameDescription = dsDefault.Db.GetString(qQuoteSelect2, 28, m__TradingNameDescriptionIsNull)

            m_qEmployeeContactContactEmail = dsDefault.Db.GetString(qQuoteSelect2, 26, m__qEmployeeContactContactEmailIsNull)
            m_qCustomerContactContactFirstName = dsDefault.Db.GetString(qQuoteSelect2, 7, m__qCustomerContactContactFirstNameIsNull)
            m_qCustomerContactContactLastName = dsDefault.Db.GetString(qQuoteSelect2, 8, m__qCustomerContactContactLastNameIsNull)
            m_qCustomerContactContactEmail = dsDefault.Db.GetString(qQuoteSelect2, 24, m__qCustomerContactContactEmailIsNull)

            m_qQuoteCustomerCompanyCompanyName = dsDefault.Db.GetString(qQuoteSelect2, 6, m__qQuoteCustomerCompanyCompanyNameIsNull)


            ' A new detached row from the typed table; it joins the table only in AddRowQquote.
            rowqQuote = vwQuoteByQuoteIDSet.qQuote.NewqQuoteRow()

            ' Each column gets DBNull when its flag is set, otherwise the field value. Columns are
            ' addressed by name and match the SELECT aliases, such as
            ' qQuoteCustomerCompanyCompanyName for T8.[CompanyName].
            rowqQuote("QuoteID") = IIf(m__QuoteIDIsNull, Convert.DBNull, m_QuoteID)
            rowqQuote("QuoteNo") = IIf(m__QuoteNoIsNull, Convert.DBNull, m_QuoteNo)
            rowqQuote("QuoteDateTime") = IIf(m__QuoteDateTimeIsNull, Convert.DBNull, m_QuoteDateTime)
            rowqQuote("QuoteEstConversionDate") = IIf(m__QuoteEstConversionDateIsNull, Convert.DBNull, m_QuoteEstConversionDate)
            rowqQuote("QuoteEstSuccessRate") = IIf(m__QuoteEstSuccessRateIsNull, Convert.DBNull, m_QuoteEstSuccessRate)
            rowqQuote("QuoteActConversionDate") = IIf(m__QuoteActConversionDateIsNull, Convert.DBNull, m_QuoteActConversionDate)
            rowqQuote("qQuoteCustomerCompanyCompanyName") = IIf(m__qQuoteCustomerCompanyCompanyNameIsNull, Convert.DBNull, m_qQuoteCustomerCompanyCompanyName)
            rowqQuote("qCustomerContactContactFirstName") = IIf(m__qCustomerContactContactFirstNameIsNull, Convert.DBNull, m_qCustomerContactContactFirstName)
            rowqQuote("qCustomerContactContactLastName") = IIf(m__qCustomerContactContactLastNameIsNull, Convert.DBNull, m_qCustomerContactContactLastName)
            rowqQuote("QuoteDescription") = IIf(m__QuoteDescriptionIsNull, Convert.DBNull, m_QuoteDescription)
            rowqQuote("StageDescription") = IIf(m__StageDescriptionIsNull, Convert.DBNull, m_StageDescription)
            rowqQuote("QuoteMessage") = IIf(m__QuoteMessageIsNull, Convert.DBNull, m_QuoteMessage)
            rowqQuote("QuoteColourLetterHead") = IIf(m__QuoteColourLetterHeadIsNull, Convert.DBNull, m_QuoteColourLetterHead)
            rowqQuote("QuotePrintTermsConditions") = IIf(m__QuotePrintTermsConditionsIsNull, Convert.DBNull, m_QuotePrintTermsConditions)
            rowqQuote("QuoteIsVerbal") = IIf(m__QuoteIsVerbalIsNull, Convert.DBNull, m_QuoteIsVerbal)
            rowqQuote("QuoteGST") = IIf(m__QuoteGSTIsNull, Convert.DBNull, m_QuoteGST)
            rowqQuote("QuoteFreight") = IIf(m__QuoteFreightIsNull, Convert.DBNull, m_QuoteFreight)
            rowqQuote("QuoteProfIndemnity") = IIf(m__QuoteProfIndemnityIsNull, Convert.DBNull, m_QuoteProfIndemnity)
            rowqQuote("QuoteCurrencyVariation") = IIf(m__QuoteCurrencyVariationIsNull, Convert.DBNull, m_QuoteCurrencyVariation)
            rowqQuote("PaymentDescription") = IIf(m__PaymentDescriptionIsNull, Convert.DBNull, m_PaymentDescription)
            rowqQuote("ReferralDescription") = IIf(m__ReferralDescriptionIsNull, Convert.DBNull, m_ReferralDescription)
            rowqQuote("QuoteLostTo") = IIf(m__QuoteLostToIsNull, Convert.DBNull, m_QuoteLostTo)
            rowqQuote("qQuoteCustomerCompanyCompanyID") = IIf(m__qQuoteCustomerCompanyCompanyIDIsNull, Convert.DBNull, m_qQuoteCustomerCompanyCompanyID)
            rowqQuote("qCustomerContactContactID") = IIf(m__qCustomerContactContactIDIsNull, Convert.DBNull, m_qCustomerContactContactID)
            rowqQuote("qCustomerContactContactEmail") = IIf(m__qCustomerContactContactEmailIsNull, Convert.DBNull, m_qCustomerContactContactEmail)
            rowqQuote("qEmployeeContactContactID") = IIf(m__qEmployeeContactContactIDIsNull, Convert.DBNull, m_qEmployeeContactContactID)
            rowqQuote("qEmployeeContactContactEmail") = IIf(m__qEmployeeContactContactEmailIsNull, Convert.DBNull, m_qEmployeeContactContactEmail)
            rowqQuote("QuoteIsActive") = IIf(m__QuoteIsActiveIsNull, Convert.DBNull, m_QuoteIsActive)
            rowqQuote("TradingNameDescription") = IIf(m__TradingNameDescriptionIsNull, Convert.DBNull, m_TradingNameDescription)

            Me.AddRowQquote()
            ' Counted only after the row is added, so the comparison with maxRows counts appended
            ' rows.
            rowsToFetch += 1

            ' Advances the reader; False ends the loop on the next check.
            Me.cmqQuoteSelect2.HasMoreRows = qQuoteSelect2.Read()

        End While

        ' The reader is closed before the DataStore is disposed.
        qQuoteSelect2.Close()

        ' Disposes dsDefault here; Fill and FillPage call Cleanup again in their Finally blocks.
        Me.Cleanup()

    End Sub

    ''' <summary>
    ''' Disposes the DataStore created in the constructor. The same instance is used by the next
    ''' call on this adapter.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' Requires rowqQuote to hold a row created from vwQuoteByQuoteIDSet.qQuote.
    ''' </summary>
    Private Sub AddRowQquote()

        'add row to the dataset
        vwQuoteByQuoteIDSet.qQuote.AddqQuoteRow(rowqQuote)
        'Accept change on row in the dataset
        rowqQuote.AcceptChanges()

    End Sub

    ''' <summary>
    ''' The getter returns the raw text. The setter also stores the QueryHelper result that both
    ''' queries splice in front of the QuoteID test.
    ''' </summary>
    Public Property Filter() As String Implements IvwQuoteByQuoteIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get

        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)

        End Set
    End Property

#End Region

    ''' <summary>
    ''' Entry point for generic IDataAdapter callers. It uses the QuoteID stored in the fill
    ''' parameter by an earlier QuoteID-taking call.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IvwQuoteByQuoteIDDataAdapter.Fill, IDataAdapter.Fill

        'Pass the filled dataset back to the client
        Me.vwQuoteByQuoteIDSet = TryCast(dataSet, vwQuoteByQuoteIDDataSet)
        ' A typed set is filled directly. Any other DataSet is filled through a new typed set that
        ' is then merged into the caller's set, and the count of rows loaded into the temporary
        ' set is returned.
        If Me.vwQuoteByQuoteIDSet IsNot Nothing Then

            Return (Fill(Me.vwQuoteByQuoteIDSet))

        Else

            Me.vwQuoteByQuoteIDSet = New vwQuoteByQuoteIDDataSet()
            Dim rowsLoaded As Integer = Fill(Me.vwQuoteByQuoteIDSet)
            dataSet.Merge(Me.vwQuoteByQuoteIDSet)
            Return (rowsLoaded)

        End If

    End Function

    ''' <summary>
    ''' Paged counterpart of Fill(DataSet), with the same typed-or-merge split. It returns 0 in both
    ''' branches.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteByQuoteIDDataAdapter.FillPage

        Me.vwQuoteByQuoteIDSet = TryCast(dataSet, vwQuoteByQuoteIDDataSet)
        If Not (Me.vwQuoteByQuoteIDSet Is Nothing) Then

            Return (Me.FillPage(Me.vwQuoteByQuoteIDSet, startRow, maxRows))

        Else

            Me.vwQuoteByQuoteIDSet = New vwQuoteByQuoteIDDataSet()
            FillPage(Me.vwQuoteByQuoteIDSet, startRow, maxRows)
            dataSet.Merge(Me.vwQuoteByQuoteIDSet)
            Return (0)

        End If

    End Function

    ''' <summary>
    ''' Reuses the QuoteID from the last SetFillParameters by parsing the parameter's text back to
    ''' Int64. It throws ArgumentException when the parameter array was never created.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As vwQuoteByQuoteIDDataSet) As Integer Implements IvwQuoteByQuoteIDDataAdapter.Fill

        If Not (fillDataParameters Is Nothing) Then

            Return Fill(dataSet, System.Int64.Parse(fillDataParameters(0).Value.ToString))

        Else

            Throw New System.ArgumentException

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Paged counterpart of the parameterless typed Fill. It throws ArgumentException when no fill
    ''' parameter exists, and otherwise returns 0.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As vwQuoteByQuoteIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwQuoteByQuoteIDDataAdapter.FillPage

        If Not (fillDataParameters Is Nothing) Then

            Me.FillPage(dataSet, System.Int64.Parse(Me.fillDataParameters(0).Value.ToString), startRow, maxRows)

        Else

            Throw New System.ArgumentException

        End If

        Return (0)

    End Function

    ''' <summary>
    ''' Default sort is QuoteID ascending, which GetOrderString renders as " ORDER BY
    ''' TM1.[QuoteID]".
    ''' </summary>
    Private Sub Init_order_Qquote()

        Me.Order = New ArrayList()

        Me.Order.Add(New OrderAttribute(Attribute.QuoteID, True))

    End Sub

    ''' <summary>
    ''' Returns the SQL column expression for an attribute; for example Attribute.StageDescription,
    ''' ordinal 10, gives "T2.[StageDescription]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String

        GetAttributeName = attributeNames(CType(attribute, Integer))

    End Function

    ''' <summary>
    ''' Date fields hold Date.MinValue after Initialize until a row is read; their null flags, not
    ''' these values, decide whether the row gets DBNull.
    ''' </summary>
    Private m_QuoteDateTime As Date
    Private m_QuoteEstConversionDate As Date
    Private m_QuoteActConversionDate As Date
    Private m_QuoteIsActive As Boolean

    ''' <summary>
    ''' Key values read from columns 22, 23, 25 and 29 to 32. Only the first three are copied into
    ''' the row.
    ''' </summary>
    Private m_qQuoteCustomerCompanyCompanyID As Long
    Private m_qCustomerContactContactID As Long
    Private m_qEmployeeContactContactID As Long
    Private m_StageID As Long
    Private m_ReferralID As Long
    Private m_PaymentID As Long
    Private m_TradingNameID As Long

End Class

' end of vwQuoteByQuoteIDDataAdapter
