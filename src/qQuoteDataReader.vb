Imports System

Imports System.Data
Imports System.Data.SqlClient

Imports Deklarit.Data
''' <summary>
''' Reads and deletes rows of qQuote. One instance holds one DataStore, one connection and at most
''' one open reader at a time. Every Open or Delete call first releases the earlier set, and
''' Dispose releases the latest one.
''' </summary>
Public Class qQuoteDataReader
    Implements IDisposable

#Region "Class Data"

    ''' <summary>
    ''' Set through the Transaction property or, while still Nothing or ended, from the thread slot
    ''' in Initialize. Every Open and Delete method passes it to GetReadWriteConnection.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Assigned only in Initialize, which resets it at the start of every Open and Delete call by
    ''' way of init_reader.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' Once True, Dispose returns at once. init_reader sets it back to False.
    ''' </summary>
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True means there is no open reader for Dispose to close. Only the Open methods set it False.
    ''' </summary>
    Private m_Closed As Boolean

    'DataStore
    Private dsDefault As DataStore = Nothing

    'Connections
    Private connDefault As ReadWriteConnection

    'Commands
    Private cmqQuoteSelect12 As ReadWriteCommand
    ''' <summary>
    ''' Holds only the reader from the most recent Open call. Dispose closes this one.
    ''' </summary>
    Private qQuoteSelect12 As IDataReader

    ''' <summary>
    ''' Each delete method has its own command field. None of them is used after its method returns.
    ''' </summary>
    Private cmqQuoteDelete2 As ReadWriteCommand
    ''' <summary>
    ''' Assigned only by DeleteByqEmployeeContactContactID, which gets a new command from that
    ''' call's connection each time and assigns it here before using it.
    ''' </summary>
    Private cmqQuoteDelete3 As ReadWriteCommand
    Private cmqQuoteDelete4 As ReadWriteCommand
    Private cmqQuoteDelete5 As ReadWriteCommand
    Private cmqQuoteDelete6 As ReadWriteCommand
    Private cmqQuoteDelete7 As ReadWriteCommand
    Private cmqQuoteDelete8 As ReadWriteCommand


#End Region

#Region "New and Init Reader"

    ''' <summary>
    ''' Creates no DataStore, connection or command; all of that waits for the first Open or Delete
    ''' call. Initialize keeps a Transaction assigned before that call as long as its Connection is
    ''' not Nothing. Disposing an instance that never ran a query goes through every step with
    ''' nothing to release, because qQuoteSelect12, connDefault and dsDefault are all still Nothing.
    ''' </summary>
    Public Sub New()
        ' Only the Object constructor runs, so both flags start False and every reference field
        ' starts as Nothing.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Two calls on one instance trace as follows. The first finds dsDefault Nothing and goes
    ''' straight to Initialize. The second finds the earlier store still referenced, because Dispose
    ''' never clears the field, so it calls Dispose. Dispose then closes the earlier reader and
    ''' connection and disposes that store, unless Close or Dispose already ran and m_Disposed makes
    ''' it return at once. A reader handed out earlier is therefore closed as soon as the same
    ''' instance runs any other Open or Delete, so holding two readers open needs two instances.
    ''' </summary>
    Private Sub init_reader()
        ' Releases the reader, connection and DataStore of an earlier Open or Delete call.
        If Not dsDefault Is Nothing Then Dispose()
        ' Runs before the DataStore is built so the transaction is resolved before the
        ' connection is requested.
        Initialize()
        ' Builds the store with the SQL Server 2005 handler, the SqlClient provider, the
        ' configured connection string and the same transaction slot name that Initialize reads.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", _
            Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' The new DataStore exists now, so from here on Close, Dispose or the next init_reader has
        ' something to release. This repeats the value Initialize set a moment ago, after the
        ' Dispose call above had left it True.
        m_Disposed = False
        ' m_Closed starts True here and overrides the False set by Initialize, so Dispose after a
        ' Delete call skips closing a reader. Each Open method sets it back to False right after
        ' this call.
        m_Closed = True

    End Sub

#End Region

#Region "Transaction Property"

    ''' <summary>
    ''' Transaction Property
    ''' </summary>
    ''' <remarks>
    ''' If set no transaction takes precedence over a transaction in the thread Slot named "DeklaritTransaction"
    ''' 6/9/2005
    ''' </remarks>
    Public Property Transaction() As IDbTransaction
        Get
            ' After any Open or Delete call this returns what Initialize resolved. That may be a
            ' transaction taken from the thread slot rather than one the caller assigned, or
            ' Nothing when neither source held one.
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Assigning Nothing does not make the next call run without a transaction. Initialize
            ' then fills the field from the thread slot whenever a transaction is stored there.
            daCurrentTransaction = Value
        End Set
    End Property

#End Region

#Region "Open Commands"

    ''' <summary>
    ''' Returns every quote with its company and contact details, unfiltered. The reader belongs to
    ''' this instance and can be read only until the next Open, Delete, Close or Dispose on the same
    ''' object, each of which closes it. If GetCommand or ExecuteReader throws, the earlier set has
    ''' already been released, and the new DataStore waits for Close or Dispose.
    ''' </summary>
    Public Function Open() As IDataReader

        ' Must run before GetReadWriteConnection, because it resolves the transaction and creates
        ' the DataStore that dsDefault points to. Each call builds a new DataStore and replaces
        ' the previous reference.
        init_reader()
        ' Set after init_reader, which leaves it True, so Dispose will close the reader returned
        ' below.
        m_Closed = False

        ' The transaction passed here is the one Initialize has just resolved. When it is Nothing,
        ' the property was unset or ended and the thread slot held nothing, so the ExecuteReader
        ' call below falls back to Configuration.ReaderCommandBehavior.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The column list and its order are identical in every Open method. Callers reading by
        ' ordinal depend on this, so change all copies together. T3 and T4 both come from
        ' xContacts, so the customer and employee contact columns need distinct aliases. The LEFT
        ' JOINs keep quotes with no matching company or contact, returning nulls in the joined
        ' columns. NOLOCK reads without shared locks, so uncommitted rows from other transactions
        ' can appear. Rows come back in ascending QuoteID order.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)
        ' IIf evaluates both arms and returns Object, hence the CType. Outside a transaction the
        ' configured reader behaviour applies. Inside one, CommandBehavior.Default is used, which
        ' leaves the connection open when the reader closes, so the transaction's connection stays
        ' usable.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The same reader is kept in qQuoteSelect12. The caller reads it and then calls Close or
        ' Dispose on this object, which closes the reader, the connection and the DataStore.
        Return qQuoteSelect12
    End Function

    ''' <summary>
    ''' Same query and columns as Open, filtered on QuoteID. The result still goes through ORDER BY
    ''' QuoteID and is read like the others.
    ''' </summary>
    Public Function OpenByQuoteID(ByVal quoteID As Long) As IDataReader

        ' As in Open, this releases the earlier reader, connection and DataStore and resolves the
        ' transaction before anything for this query is built.
        init_reader()
        ' If ExecuteReader below throws, the flag stays False with no new reader. Dispose then
        ' acts on whatever qQuoteSelect12 still refers to and skips the close when it is Nothing,
        ' as it is on the first call of an instance.
        m_Closed = False

        ' Each Open replaces connDefault, and Dispose closes only the latest one. The earlier one
        ' has already been closed, either by the Dispose inside init_reader or by an earlier
        ' Close.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The select yields 34 columns. Ordinals 0 to 15 are quote fields from QuoteID to
        ' QuoteLostTo, 16 is the company name, 17 to 21 the customer contact, 22 to 25 the
        ' employee contact, 26 to 30 run from QuoteIsActive to TradingNameID, and 31 to 33 are the
        ' three join keys. The only change from Open is the WHERE on @QuoteID, and a value that
        ' matches no row gives a reader whose first Read returns False.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "WHERE TM1.[QuoteID] = " & _
                                                  "@QuoteID " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second copy. SetParameter below addresses it by index 0, so the query
        ' must keep exactly one parameter in that position.
        If cmqQuoteSelect12.IDbCommand.Parameters.Count = 0 Then
            ' DbType.Int64 matches the Long argument passed to SetParameter.
            cmqQuoteSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
        End If
        ' For OpenByQuoteID(42) this puts 42 into @QuoteID, so the server compares TM1.QuoteID
        ' with 42. The value is sent as a parameter and never becomes part of the SQL text.
        cmqQuoteSelect12.SetParameter(0, quoteID)
        ' The reader is stored in the field before it is returned, so Dispose can close it even
        ' after the caller has dropped its own reference.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' Returns before any row is read; the matching row, if there is one, is fetched only when
        ' the caller calls Read.
        Return qQuoteSelect12
    End Function

    ''' <summary>
    ''' Same query and columns as Open, filtered on TradingNameID, in ascending QuoteID order.
    ''' </summary>
    Public Function OpenByTradingNameID(ByVal tradingNameID As Long) As IDataReader

        ' Releases whatever the previous call on this instance left open, including a reader the
        ' caller may still be iterating.
        init_reader()
        ' Lowered only after init_reader, because the Dispose inside init_reader must still see
        ' the state left by the previous call.
        m_Closed = False

        ' The same resolved transaction serves this query. Inside a transaction the reader sees
        ' that transaction's own uncommitted changes, and through NOLOCK those of others as well.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Rows whose TradingNameID is NULL never satisfy the equality, and a Long argument cannot
        ' carry NULL, so such quotes can only be read through Open.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "WHERE TM1.[TradingNameID] = " & _
                                                  "@TradingNameID " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)

        ' The parameter list is filled only when it is empty, so SetParameter below finds
        ' @TradingNameID at index 0.
        If cmqQuoteSelect12.IDbCommand.Parameters.Count = 0 Then
            ' Int64 lets every Long value, from Long.MinValue to Long.MaxValue, be passed without
            ' conversion on the client side.
            cmqQuoteSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
        End If
        ' For OpenByTradingNameID(5) the reader holds every quote with TradingNameID 5 in
        ' ascending QuoteID order, with the joined company and contact columns filled per row.
        cmqQuoteSelect12.SetParameter(0, tradingNameID)
        ' Returned rows use the same 34 ordinals as every other Open method, with TradingNameID at
        ' ordinal 30.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The caller reads this reader and releases everything through Close or Dispose on this
        ' object. Closing only the reader leaves the DataStore undisposed until this instance's
        ' Dispose runs.
        Return qQuoteSelect12
    End Function

    ''' <summary>
    ''' Same query and columns as Open, filtered on PaymentID, in ascending QuoteID order.
    ''' </summary>
    Public Function OpenByPaymentID(ByVal paymentID As Long) As IDataReader

        ' Like every Open method, this releases the earlier set first, so a reader from a previous
        ' call on this instance must be finished before calling here.
        init_reader()
        ' Tells Dispose that this call is about to produce a reader that will need closing.
        m_Closed = False

        ' Replaces connDefault, so from here on Dispose acts on this connection and not on the one
        ' from the previous call.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Only the WHERE clause differs from Open. Quotes with a NULL PaymentID are never
        ' returned, and those sharing one PaymentID come back from lowest QuoteID to highest.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "WHERE TM1.[PaymentID] = " & _
                                                  "@PaymentID " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)

        ' If the command already carries a parameter it is left as it is, and only its value is
        ' replaced below.
        If cmqQuoteSelect12.IDbCommand.Parameters.Count = 0 Then
            ' The name matches the @PaymentID placeholder in the WHERE clause above, so renaming
            ' one requires renaming the other.
            cmqQuoteSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If
        ' For OpenByPaymentID(3), @PaymentID becomes 3 and only quotes with PaymentID 3 are
        ' returned. A PaymentID with no quotes gives an empty reader rather than an error.
        cmqQuoteSelect12.SetParameter(0, paymentID)
        ' Once this returns, qQuoteSelect12 refers to the new reader. The earlier one, already
        ' closed by init_reader, is no longer reachable from this instance.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The reader's columns follow the fixed ordinal layout, so PaymentID is found at ordinal
        ' 29.
        Return qQuoteSelect12
    End Function

    ''' <summary>
    ''' Same query and columns as Open, filtered on ReferralID, in ascending QuoteID order.
    ''' </summary>
    Public Function OpenByReferralID(ByVal referralID As Long) As IDataReader

        ' Releases the previous set and resolves the transaction, so Transaction changes made
        ' since the last call take effect here.
        init_reader()
        ' Must come after init_reader and before the reader exists, so that any Close or Dispose
        ' from now on closes this method's reader.
        m_Closed = False

        ' The transaction given here also decides the reader behaviour below, because both read
        ' the same daCurrentTransaction field.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Filtering on ReferralID leaves the joins unchanged, so every matching quote still
        ' carries its company and both contacts, with NULL where a joined row is absent.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "WHERE TM1.[ReferralID] = " & _
                                                  "@ReferralID " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)

        ' Adding the parameter only when none exists prevents a second @ReferralID on a command
        ' that already has one.
        If cmqQuoteSelect12.IDbCommand.Parameters.Count = 0 Then
            ' Typed as Int64 to match the Long argument, so the comparison with ReferralID is done
            ' on the server.
            cmqQuoteSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
        End If
        ' For OpenByReferralID(9), @ReferralID becomes 9 and the reader yields every quote with
        ' ReferralID 9. Quotes with a NULL ReferralID are never matched.
        cmqQuoteSelect12.SetParameter(0, referralID)
        ' Inside a transaction CommandBehavior.Default is used, so closing this reader leaves the
        ' transaction's connection open for later commands.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' ReferralID appears at ordinal 28 of every returned row.
        Return qQuoteSelect12
    End Function

    ''' <summary>
    ''' Same query and columns as Open, filtered on StageID, in ascending QuoteID order.
    ''' </summary>
    Public Function OpenByStageID(ByVal stageID As Long) As IDataReader

        ' Any reader returned by an earlier call on this instance is closed here, before the stage
        ' query is built.
        init_reader()
        ' Without this, Dispose would find the flag True and leave the reader returned below open.
        m_Closed = False

        ' Takes the connection for the transaction Initialize resolved, which may come from the
        ' thread slot even when Transaction was never set.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Each call returns the quotes in one StageID in ascending QuoteID order. Quotes with a
        ' NULL StageID are never matched.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "WHERE TM1.[StageID] = " & _
                                                  "@StageID " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)

        ' Guards against adding a second parameter, because SetParameter below addresses the first
        ' one by position only.
        If cmqQuoteSelect12.IDbCommand.Parameters.Count = 0 Then
            ' The name must match the @StageID placeholder in the statement above.
            cmqQuoteSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
        End If
        ' For OpenByStageID(2), @StageID becomes 2 and only quotes with StageID 2 are returned,
        ' with StageID itself at ordinal 27.
        cmqQuoteSelect12.SetParameter(0, stageID)
        ' The reader behaviour is chosen at execution time, so it follows the transaction resolved
        ' for this call and not one from an earlier call.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The returned reader is the one Dispose will close, so the caller must finish reading
        ' before releasing this instance.
        Return qQuoteSelect12
    End Function

    ''' <summary>
    ''' Same query and columns as Open, filtered on qQuoteCustomerCompanyCompanyID, in ascending
    ''' QuoteID order.
    ''' </summary>
    Public Function OpenByqQuoteCustomerCompanyCompanyID(ByVal qQuoteCustomerCompanyCompanyID As Long) As IDataReader

        ' Closes the previous reader and connection and disposes the previous DataStore before
        ' building new ones for this query.
        init_reader()
        ' Lets the Dispose path close the reader this method is about to produce.
        m_Closed = False

        ' The connection used here is the one Dispose closes later, after the reader.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Every returned row carries the same company name at ordinal 16, because the filter
        ' column is also the LEFT JOIN key to xCompanies. When no company row has that id, ordinal
        ' 16 is NULL in every row, but the quotes are still returned.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "WHERE TM1.[qQuoteCustomerCompanyCompanyID] = " & _
                                                  "@qQuoteCustomerCompanyCompanyID " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)

        ' The parameter is added only to a command that has none, so index 0 below refers to
        ' @qQuoteCustomerCompanyCompanyID.
        If cmqQuoteSelect12.IDbCommand.Parameters.Count = 0 Then
            ' Int64 matches the Long argument, and the name matches the placeholder in the WHERE
            ' clause above.
            cmqQuoteSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))
        End If
        ' For OpenByqQuoteCustomerCompanyCompanyID(15), the reader returns every quote for company
        ' 15, with 15 at ordinal 31 in each row.
        cmqQuoteSelect12.SetParameter(0, qQuoteCustomerCompanyCompanyID)
        ' In a transaction the connection stays open after the reader closes. Outside one, what
        ' closing does is set by Configuration.ReaderCommandBehavior.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The caller gets the instance's own reader, which the next call on this instance will
        ' close.
        Return qQuoteSelect12
    End Function

    ''' <summary>
    ''' Same query and columns as Open, filtered on qEmployeeContactContactID, in ascending QuoteID
    ''' order.
    ''' </summary>
    Public Function OpenByqEmployeeContactContactID(ByVal qEmployeeContactContactID As Long) As IDataReader

        ' The first step, as in every Open method, also clears any reader an earlier call left
        ' open on this instance.
        init_reader()
        ' Marks a reader as pending so that Dispose will close it later.
        m_Closed = False

        ' Uses the resolved transaction, so this query sees that transaction's uncommitted changes
        ' when one is active.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' All returned rows share the employee contact columns at ordinals 22 to 25, because the
        ' filter column is also the join key for T4. The customer contact columns at 17 to 21 can
        ' still differ from row to row.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "WHERE TM1.[qEmployeeContactContactID] = " & _
                                                  "@qEmployeeContactContactID " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)

        ' The check keeps the command at exactly one parameter, which SetParameter below addresses
        ' at index 0.
        If cmqQuoteSelect12.IDbCommand.Parameters.Count = 0 Then
            ' The name matches the @qEmployeeContactContactID placeholder, and Int64 matches the
            ' Long argument.
            cmqQuoteSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))
        End If
        ' For OpenByqEmployeeContactContactID(4), @qEmployeeContactContactID becomes 4 and the
        ' reader lists every quote with employee contact 4.
        cmqQuoteSelect12.SetParameter(0, qEmployeeContactContactID)
        ' Stores the new reader in qQuoteSelect12, the only reader Dispose knows about.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The employee contact key appears at ordinal 33 of each row.
        Return qQuoteSelect12
    End Function

    ''' <summary>
    ''' Same query and columns as Open, filtered on qCustomerContactContactID, in ascending QuoteID
    ''' order.
    ''' </summary>
    Public Function OpenByqCustomerContactContactID(ByVal qCustomerContactContactID As Long) As IDataReader

        ' Releases the earlier set on this instance before the customer contact query is built.
        init_reader()
        ' Lowered here so that Dispose closes the reader this method returns.
        m_Closed = False

        ' Gets the connection for the resolved transaction and records it in connDefault for
        ' Dispose.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' All returned rows share the customer contact columns at ordinals 17 to 21, because the
        ' filter column is also the join key for T3. The employee contact at 22 to 25 can vary per
        ' row.
        cmqQuoteSelect12 = connDefault.GetCommand("SELECT " & _
                                                  "TM1.[QuoteID], " & _
                                                  "TM1.[QuoteNo], " & _
                                                  "TM1.[QuoteDescription], " & _
                                                  "TM1.[QuoteDateTime], " & _
                                                  "TM1.[QuoteEstConversionDate], " & _
                                                  "TM1.[QuoteEstSuccessRate], " & _
                                                  "TM1.[QuoteActConversionDate], " & _
                                                  "TM1.[QuoteMessage], " & _
                                                  "TM1.[QuoteColourLetterHead], " & _
                                                  "TM1.[QuotePrintTermsConditions], " & _
                                                  "TM1.[QuoteIsVerbal], " & _
                                                  "TM1.[QuoteGST], " & _
                                                  "TM1.[QuoteFreight], " & _
                                                  "TM1.[QuoteProfIndemnity], " & _
                                                  "TM1.[QuoteCurrencyVariation], " & _
                                                  "TM1.[QuoteLostTo], " & _
                                                  "T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
                                                  "T3.[ContactFirstName] AS qCustomerContactContactFirstName, " & _
                                                  "T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
                                                  "T3.[ContactEmail] AS qCustomerContactContactEmail, " & _
                                                  "T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
                                                  "T3.[ContactFax] AS qCustomerContactContactFax, " & _
                                                  "T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
                                                  "T4.[ContactLastName] AS qEmployeeContactContactLastName, " & _
                                                  "T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
                                                  "T4.[ContactPosition] AS qEmployeeContactContactPosition, " & _
                                                  "TM1.[QuoteIsActive], " & _
                                                  "TM1.[StageID], " & _
                                                  "TM1.[ReferralID], " & _
                                                  "TM1.[PaymentID], " & _
                                                  "TM1.[TradingNameID], " & _
                                                  "TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
                                                  "TM1.[qCustomerContactContactID] AS qCustomerContactContactID, " & _
                                                  "TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID " & _
                                                  "FROM ((([qQuote] TM1 WITH (NOLOCK) " & _
                                                  "LEFT JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) " & _
                                                  "LEFT JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) " & _
                                                  "LEFT JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & _
                                                  "WHERE TM1.[qCustomerContactContactID] = " & _
                                                  "@qCustomerContactContactID " & _
                                                  "ORDER BY TM1.[QuoteID] ", False)

        ' Adds @qCustomerContactContactID only when the command has no parameters, so index 0
        ' below is that parameter.
        If cmqQuoteSelect12.IDbCommand.Parameters.Count = 0 Then
            ' The name must stay in step with the placeholder in the WHERE clause above.
            cmqQuoteSelect12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))
        End If
        ' For OpenByqCustomerContactContactID(7), @qCustomerContactContactID becomes 7 and every
        ' quote with customer contact 7 is returned, with 7 at ordinal 32.
        cmqQuoteSelect12.SetParameter(0, qCustomerContactContactID)
        ' Executes with the reader behaviour matching the current transaction state, as every Open
        ' method does.
        qQuoteSelect12 = cmqQuoteSelect12.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' Hands back the reader this instance owns until its next call, Close or Dispose.
        Return qQuoteSelect12
    End Function
#End Region
#Region "Delete Commands"

    ''' <summary>
    ''' Deletes every quote whose qCustomerContactContactID equals the argument. It runs on the
    ''' connection obtained for daCurrentTransaction. This class never commits or rolls back, so
    ''' with a transaction set that step is left to the caller. Returns whatever ExecuteStmt
    ''' reports. No reader is opened, so m_Closed stays True.
    ''' </summary>
    Public Function DeleteByqCustomerContactContactID(ByVal qCustomerContactContactID As Long) As Integer

        ' Besides preparing the store, this closes any reader an earlier Open on this instance
        ' still has open, so reading and deleting through one instance cannot overlap.
        init_reader()
        ' Overwritten by ExecuteStmt below. If that call throws, the exception leaves the method
        ' and this 0 is never returned.
        Dim iRC As Integer = 0
        ' A transaction that Initialize took from the thread slot is used here too, so the delete
        ' joins it even when the caller never set the Transaction property.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Touches only qQuote; the xContacts row whose id is given stays in place.
        cmqQuoteDelete2 = connDefault.GetCommand("DELETE FROM [qQuote]  " & _
                                                  "WHERE [qCustomerContactContactID] = @qCustomerContactContactID", False)


        ' The parameter is added only when the command has none, and SetParameter then addresses
        ' it by index 0.
        If cmqQuoteDelete2.IDbCommand.Parameters.Count = 0 Then
            ' Int64 matches the Long argument, so the value reaches the server without narrowing.
            cmqQuoteDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))
        End If
        ' For DeleteByqCustomerContactContactID(7), @qCustomerContactContactID becomes 7, so every
        ' quote whose customer contact is 7 is removed. Quotes with NULL in that column are never
        ' matched.
        cmqQuoteDelete2.SetParameter(0, qCustomerContactContactID)
        ' If this throws, connDefault and dsDefault stay referenced and are released by the next
        ' Open or Delete call, Close or Dispose on this instance.
        iRC = cmqQuoteDelete2.ExecuteStmt()

        ' The value is handed back untouched, and this method treats no value as an error.
        Return iRC
    End Function

    ''' <summary>
    ''' Same pattern as DeleteByqCustomerContactContactID, removing every quote with the given
    ''' qEmployeeContactContactID.
    ''' </summary>
    Public Function DeleteByqEmployeeContactContactID(ByVal qEmployeeContactContactID As Long) As Integer

        ' Closes any reader from a previous Open on this instance before the delete runs.
        init_reader()
        Dim iRC As Integer = 0
        ' Replaces connDefault, so Dispose closes this connection even though no reader was
        ' opened.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Removes quotes by their employee contact only; the contact row itself in xContacts is
        ' not deleted.
        cmqQuoteDelete3 = connDefault.GetCommand("DELETE FROM [qQuote]  " & _
                                                  "WHERE [qEmployeeContactContactID] = @qEmployeeContactContactID", False)


        ' The parameter is added only to a command that has none, so SetParameter below finds it
        ' at index 0.
        If cmqQuoteDelete3.IDbCommand.Parameters.Count = 0 Then
            ' The name must match the @qEmployeeContactContactID placeholder in the statement
            ' above.
            cmqQuoteDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))
        End If
        ' For DeleteByqEmployeeContactContactID(12), every quote whose employee contact is 12 is
        ' removed, whoever its customer contact is.
        cmqQuoteDelete3.SetParameter(0, qEmployeeContactContactID)
        ' The whole delete is one statement, so it either completes or its error propagates to the
        ' caller.
        iRC = cmqQuoteDelete3.ExecuteStmt()

        ' The connection and DataStore stay alive after this returns and are released by the next
        ' call, Close or Dispose.
        Return iRC
    End Function

    ''' <summary>
    ''' Same pattern as DeleteByqCustomerContactContactID, removing every quote with the given
    ''' qQuoteCustomerCompanyCompanyID.
    ''' </summary>
    Public Function DeleteByqQuoteCustomerCompanyCompanyID(ByVal qQuoteCustomerCompanyCompanyID As Long) As Integer

        ' Prepares a new DataStore and releases the previous set, as every Open and Delete method
        ' does.
        init_reader()
        Dim iRC As Integer = 0
        ' With a transaction resolved, the delete is part of it; without one, nothing in this
        ' class wraps it.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Removes every quote for the given customer company in one statement. Quotes are matched
        ' only on this column, so the contact keys play no part.
        cmqQuoteDelete4 = connDefault.GetCommand("DELETE FROM [qQuote]  " & _
                                                  "WHERE [qQuoteCustomerCompanyCompanyID] = @qQuoteCustomerCompanyCompanyID", False)


        ' Keeps the command at one parameter, which index 0 below relies on.
        If cmqQuoteDelete4.IDbCommand.Parameters.Count = 0 Then
            ' The name matches the placeholder in the statement, and Int64 matches the Long
            ' argument.
            cmqQuoteDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))
        End If
        ' For DeleteByqQuoteCustomerCompanyCompanyID(15), all quotes for company 15 go. The
        ' xCompanies row with id 15 stays.
        cmqQuoteDelete4.SetParameter(0, qQuoteCustomerCompanyCompanyID)
        ' Matching rows are removed by this one statement, and its error, if any, propagates
        ' unchanged.
        iRC = cmqQuoteDelete4.ExecuteStmt()

        ' Dispose or the next call on this instance releases the connection used here.
        Return iRC
    End Function

    ''' <summary>
    ''' Same pattern as DeleteByqCustomerContactContactID, removing every quote with the given
    ''' StageID.
    ''' </summary>
    Public Function DeleteByStageID(ByVal stageID As Long) As Integer

        ' Any reader still open from an earlier Open on this instance is closed before the stage
        ' delete runs.
        init_reader()
        Dim iRC As Integer = 0
        ' Gets the connection for the resolved transaction and keeps it in connDefault for
        ' Dispose.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Deletes every quote in one stage at once. Quotes with a NULL StageID are never matched.
        cmqQuoteDelete5 = connDefault.GetCommand("DELETE FROM [qQuote]  " & _
                                                  "WHERE [StageID] = @StageID", False)


        ' Adds @StageID only when the command has no parameters yet.
        If cmqQuoteDelete5.IDbCommand.Parameters.Count = 0 Then
            ' Int64 matches the Long argument passed to SetParameter below.
            cmqQuoteDelete5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
        End If
        ' For DeleteByStageID(2), every quote with StageID 2 is removed, whatever its other keys
        ' hold.
        cmqQuoteDelete5.SetParameter(0, stageID)
        ' An exception here leaves the method and the connection referenced until the next
        ' release.
        iRC = cmqQuoteDelete5.ExecuteStmt()

        ' Nothing is reopened after the delete, so the Dispose flag logic sees m_Closed still True
        ' from init_reader.
        Return iRC
    End Function

    ''' <summary>
    ''' Same pattern as DeleteByqCustomerContactContactID, removing every quote with the given
    ''' ReferralID.
    ''' </summary>
    Public Function DeleteByReferralID(ByVal referralID As Long) As Integer

        ' Releases the previous set before the referral delete is prepared.
        init_reader()
        Dim iRC As Integer = 0
        ' Uses the transaction resolved by Initialize, so an outer transaction on the thread slot
        ' also covers this delete.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Removes every quote with the given ReferralID. Rows in other tables that share the id
        ' are not touched by this statement.
        cmqQuoteDelete6 = connDefault.GetCommand("DELETE FROM [qQuote]  " & _
                                                  "WHERE [ReferralID] = @ReferralID", False)


        ' The guard keeps exactly one parameter on the command for SetParameter's index 0.
        If cmqQuoteDelete6.IDbCommand.Parameters.Count = 0 Then
            ' The name matches the @ReferralID placeholder above.
            cmqQuoteDelete6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
        End If
        ' For DeleteByReferralID(9), every quote with ReferralID 9 is removed.
        cmqQuoteDelete6.SetParameter(0, referralID)
        ' The result of the statement goes straight to iRC with no further check.
        iRC = cmqQuoteDelete6.ExecuteStmt()

        ' This method leaves commit or rollback to whoever owns the transaction.
        Return iRC
    End Function

    ''' <summary>
    ''' Same pattern as DeleteByqCustomerContactContactID, removing every quote with the given
    ''' PaymentID.
    ''' </summary>
    Public Function DeleteByPaymentID(ByVal paymentID As Long) As Integer

        ' Closes any reader this instance still has open, so the delete never runs while a read is
        ' in progress on the same object.
        init_reader()
        Dim iRC As Integer = 0
        ' The connection stored here is the one Dispose closes later.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Deletes every quote tied to the given PaymentID. A NULL PaymentID is never matched.
        cmqQuoteDelete7 = connDefault.GetCommand("DELETE FROM [qQuote]  " & _
                                                  "WHERE [PaymentID] = @PaymentID", False)


        ' Adds the parameter only to a command without one, keeping @PaymentID at index 0.
        If cmqQuoteDelete7.IDbCommand.Parameters.Count = 0 Then
            ' Int64 matches the Long argument.
            cmqQuoteDelete7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If
        ' For DeleteByPaymentID(3), every quote with PaymentID 3 is removed.
        cmqQuoteDelete7.SetParameter(0, paymentID)
        ' One statement covers all matching quotes, and any error propagates to the caller.
        iRC = cmqQuoteDelete7.ExecuteStmt()

        ' The instance keeps the connection and DataStore until its next call, Close or Dispose.
        Return iRC
    End Function

    ''' <summary>
    ''' Same pattern as DeleteByqCustomerContactContactID, removing every quote with the given
    ''' TradingNameID.
    ''' </summary>
    Public Function DeleteByTradingNameID(ByVal tradingNameID As Long) As Integer

        ' Releases the earlier set and resolves the transaction before the trading name delete.
        init_reader()
        Dim iRC As Integer = 0
        ' Takes the connection for the resolved transaction and records it for Dispose.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Removes every quote with the given TradingNameID in one statement.
        cmqQuoteDelete8 = connDefault.GetCommand("DELETE FROM [qQuote]  " & _
                                                  "WHERE [TradingNameID] = @TradingNameID", False)


        ' The parameter is added only when the command has none, so index 0 below is
        ' @TradingNameID.
        If cmqQuoteDelete8.IDbCommand.Parameters.Count = 0 Then
            ' The name matches the placeholder in the statement above, and the type matches the
            ' Long argument.
            cmqQuoteDelete8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
        End If
        ' For DeleteByTradingNameID(5), every quote with TradingNameID 5 is removed, and quotes
        ' with a NULL TradingNameID remain.
        cmqQuoteDelete8.SetParameter(0, tradingNameID)
        ' If this throws, the exception propagates and release waits for the next call, Close or
        ' Dispose.
        iRC = cmqQuoteDelete8.ExecuteStmt()

        ' Returns with the connection still referenced, as every Delete method does.
        Return iRC
    End Function
#End Region
#Region "Dispose Methods"

    ''' <summary>
    ''' Releases in a fixed order: the reader, then the connection, then the DataStore. It leaves
    ''' qQuoteSelect12, connDefault and dsDefault pointing at the released objects. That is why
    ''' init_reader's Nothing test on dsDefault passes on every call after the first, and why
    ''' m_Disposed is what stops a second release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Makes a second Dispose, or a Close after Dispose, do nothing. init_reader resets
        ' m_Disposed, so a later Open on the same instance works again.
        If m_Disposed Then Return
        ' Set before any release step, so if one of them throws, a later Dispose or Close returns
        ' at once instead of repeating the steps.
        m_Disposed = True
        ' An exception from the reader close is not caught; it propagates after both Finally
        ' blocks have run.
        Try
            ' Only an Open call leaves m_Closed False. After a Delete call no reader close is
            ' attempted, and only the connection and DataStore are released.
            If Not m_Closed Then
                ' Nothing here means no Open has produced a reader yet on this instance, for
                ' example when the first ExecuteReader threw.
                If Not qQuoteSelect12 Is Nothing Then
                    ' The flag is set before Close is called, so it is already True even if Close
                    ' throws.
                    m_Closed = True
                    ' This is the same object the caller received from Open, so a caller still
                    ' looping over it finds it closed.
                    qQuoteSelect12.Close()
                End If
            End If
        Finally
            ' The nested Finally blocks close the connection even if closing the reader throws.
            ' They also dispose the DataStore even if closing the connection throws.
            Try
                ' Runs whether or not the reader close succeeded. connDefault is set by every Open
                ' and Delete method.
                If Not connDefault Is Nothing Then connDefault.Close()
            Finally
                ' Runs on every path that gets past the m_Disposed check, so the DataStore built
                ' by the latest init_reader is disposed even when the reader or connection close
                ' throws.
                Cleanup()
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' After Close the instance can be used again. The next Open or Delete call finds m_Disposed
    ''' True, so its Dispose returns at once, and it then builds a new DataStore and connection.
    ''' </summary>
    Public Sub Close()
        ' Behaves exactly like Dispose. Calling both is harmless because of the m_Disposed check.
        Dispose()
    End Sub
    ''' <summary>
    ''' Disposes the DataStore created by the most recent init_reader call.
    ''' </summary>
    Protected Sub Cleanup()
        ' The field is not set to Nothing, so it keeps the disposed store until init_reader
        ' assigns a new one. The Nothing test matters only for an instance that never ran a query.
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

#End Region

#Region "Initialize Class"

    ''' <summary>
    ''' Resets per-call state. The m_Closed value set here is overwritten to True by init_reader,
    ''' which calls this method.
    ''' </summary>
    Private Sub Initialize()
        ' When there was an earlier set, the Dispose inside init_reader has just set this True.
        ' Clearing it lets the set about to be built be released later.
        m_Disposed = False
        m_Closed = False
        ' Reset on every Open and Delete call, before the transaction is resolved.
        scmdbuf = ""
        ' An explicitly set Transaction wins while it is open. The thread slot named by
        ' DeklaritTransaction.TransactionSlotName is read only while the field is still Nothing
        ' or holds a transaction that has ended.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
    End Sub

#End Region

End Class
