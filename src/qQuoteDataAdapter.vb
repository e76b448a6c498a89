' Reads and writes quotes in the qQuote table for a typed qQuoteDataSet on SQL Server, through the
' Deklarit DataStore and ReadWriteCommand layer. Each loading, counting or updating call first
' runs InitializeMembers, which builds a fresh DataStore and resets the per-call fields. The call
' then takes a connection for the current Transaction value and disposes the store in Cleanup.
' Fills run a SELECT that joins the company and both contacts, copy each reader row into a
' detached row, add the computed item total and append the row to the table. Update writes each
' changed row inside one transaction, with checks and events around every statement. All state
' lives in instance fields, so calls on one instance must not overlap.
Option Strict Off

Imports System
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Runtime.Serialization

Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Implements IDataAdapter so it can be used where a standard adapter is expected, but the
''' IDataAdapter members are reduced: the mapping and schema settings are fixed, and every Fill and
''' FillPage method that returns Integer returns 0 instead of a row count.
''' </summary>
Public Class qQuoteDataAdapter
	Implements IDataAdapter, IqQuoteDataAdapter



#Region " Instance Fields "
	''' <summary>
	''' The typed set being filled or updated. InitializeMembers replaces it with an empty set, so
	''' each public method assigns the caller's set after calling InitializeMembers.
	''' </summary>
	Private qQuoteSet As qQuoteDataSet
''' <summary>
''' Transaction passed to GetReadWriteConnection. Initialize fills it from the thread's named data
''' slot when it is unset or its Connection is Nothing.
''' </summary>
Private daCurrentTransaction As IDbTransaction
''' <summary>
''' The row that every private step reads or writes. During a fill it starts as a detached row
''' holding the filter key, then receives each reader row. During Update it is the row being
''' written.
''' </summary>
Private rowqQuote As qQuoteDataSet.qQuoteRow
''' <summary>
''' Created only by GetFillParameters. Once it exists and parameter 0 has a Value,
''' Fill(qQuoteDataSet) loads just that quote.
''' </summary>
Private fillDataParameters() As DbParameter
'   Statement strings
Private ReadOnly m_SelectString36 As String = "TM1.[QuoteID], TM1.[QuoteNo], TM1.[QuoteDescription], TM1.[QuoteDateTime], " & _
"TM1.[QuoteEstConversionDate], TM1.[QuoteEstSuccessRate], TM1.[QuoteActConversionDate], " & _
"TM1.[QuoteMessage], TM1.[QuoteColourLetterHead], TM1.[QuotePrintTermsConditions], " & _
"TM1.[QuoteIsVerbal], TM1.[QuoteGST], TM1.[QuoteFreight], TM1.[QuoteProfIndemnity], " & _
"TM1.[QuoteCurrencyVariation], TM1.[QuoteLostTo], T2.[CompanyName] AS qQuoteCustomerCompanyCompanyName, " & _
"T3.[ContactFirstName] AS qCustomerContactContactFirstName, T3.[ContactLastName] AS qCustomerContactContactLastName, " & _
"T3.[ContactEmail] AS qCustomerContactContactEmail, T3.[ContactPhone1] AS qCustomerContactContactPhone1, " & _
"T3.[ContactFax] AS qCustomerContactContactFax, T4.[ContactFirstName] AS qEmployeeContactContactFirstName, " & _
"T4.[ContactLastName] AS qEmployeeContactContactLastName, T4.[ContactEmail] AS qEmployeeContactContactEmail, " & _
"T4.[ContactPosition] AS qEmployeeContactContactPosition, TM1.[QuoteIsActive], TM1.[StageID], " & _
"TM1.[ReferralID], TM1.[PaymentID], TM1.[TradingNameID], TM1.[qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, " & _
"TM1.[qCustomerContactContactID] AS qCustomerContactContactID, TM1.[qEmployeeContactContactID] AS qEmployeeContactContactID"

''' <summary>
''' Set to 1 when the last read found a row and 0 otherwise. FillByQuoteID turns it into its Boolean
''' result.
''' </summary>
Private RcdFound36 As Int16
''' <summary>
''' Set to 0 by Initialize, and by EndLevelQquote after each written row.
''' </summary>
Private IsModified As Int16
''' <summary>
''' Holds the result of whichever COUNT query ran last.
''' </summary>
Private recordCount As Integer
''' <summary>
''' Scratch value for one item's price times quantity inside GetQuoteTotalValue.
''' </summary>
Private m_QuoteItemTotalPrice As Decimal
''' <summary>
''' SQL text built by the Scan methods before it is handed to GetCommand.
''' </summary>
Private scmdbuf As String
''' <summary>
''' WHERE clause of the current scan, empty for the unfiltered one. It is pasted into all three
''' query forms a Scan method can build.
''' </summary>
Private m_WhereString As String
''' <summary>
''' True while the row being written arrived in the Deleted state. Update uses it to send that row
''' to Delete.
''' </summary>
Private _Gxremove As Boolean
''' <summary>
''' Result of CheckOptimisticConcurrencyQquote. It becomes True once any kept original differs from
''' the database, or when the row is gone.
''' </summary>
Private _Condition As Boolean

    ''' <summary>
    ''' Built anew by InitializeMembers on each public call and disposed by Cleanup, so it lives for
    ''' one call only.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection for the current call, taken from dsDefault with daCurrentTransaction. Update
    ''' begins, commits and rolls back its transaction.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader pairs 1 to 7 run the filtered COUNT queries, one pair per filter column.
    ''' Pair 8 counts the whole table.
    ''' </summary>
    Private cmqQuoteSelect1 As ReadWriteCommand
    Private qQuoteSelect1 As System.Data.IDataReader
    Private cmqQuoteSelect2 As ReadWriteCommand
    Private qQuoteSelect2 As System.Data.IDataReader
    Private cmqQuoteSelect3 As ReadWriteCommand
    Private qQuoteSelect3 As System.Data.IDataReader
    Private cmqQuoteSelect4 As ReadWriteCommand
    Private qQuoteSelect4 As System.Data.IDataReader
    Private cmqQuoteSelect5 As ReadWriteCommand
    Private qQuoteSelect5 As System.Data.IDataReader
    Private cmqQuoteSelect6 As ReadWriteCommand
    Private qQuoteSelect6 As System.Data.IDataReader
    Private cmqQuoteSelect7 As ReadWriteCommand
    Private qQuoteSelect7 As System.Data.IDataReader
    Private cmqQuoteSelect8 As ReadWriteCommand
    Private qQuoteSelect8 As System.Data.IDataReader
    ''' <summary>
    ''' Pair 11 carries the open scan. A ScanBy method or ScanStartQquote opens it, ScanNextQquote
    ''' advances it and ScanEndQquote closes it.
    ''' </summary>
    Private cmqQuoteSelect11 As ReadWriteCommand
    Private qQuoteSelect11 As System.Data.IDataReader
    ''' <summary>
    ''' Statement type of the current step. ScanLoadQquote sets it to Select, ReadRowQquote sets it
    ''' from the row state, and Delete forces Delete. The value is passed to qQuoteUpdating.
    ''' </summary>
    Private Gx_mode As StatementType
''' <summary>
''' Holds Gx_mode while a nested step runs under another mode, so the mode can be put back
''' afterwards.
''' </summary>
Private sMode36 As StatementType

    ''' <summary>
    ''' Values the row had when it was read, set by ReadRowQquote. CheckOptimisticConcurrencyQquote
    ''' compares them with what the database holds before a write.
    ''' </summary>
    Private m__QuoteNoOriginal As Object
    Private m__QuoteDescriptionOriginal As Object
    Private m__QuoteDateTimeOriginal As Object
    Private m__QuoteEstConversionDateOriginal As Object
    Private m__QuoteEstSuccessRateOriginal As Object
    Private m__QuoteActConversionDateOriginal As Object
    Private m__QuoteMessageOriginal As Object
    Private m__QuoteColourLetterHeadOriginal As Object
    Private m__QuotePrintTermsConditionsOriginal As Object
    Private m__QuoteIsVerbalOriginal As Object
    Private m__QuoteGSTOriginal As Object
    Private m__QuoteFreightOriginal As Object
    Private m__QuoteProfIndemnityOriginal As Object
    Private m__QuoteCurrencyVariationOriginal As Object
    Private m__QuoteLostToOriginal As Object
    Private m__QuoteIsActiveOriginal As Object
    Private m__StageIDOriginal As Object
    Private m__ReferralIDOriginal As Object
    Private m__PaymentIDOriginal As Object
    Private m__TradingNameIDOriginal As Object
    Private m__qQuoteCustomerCompanyCompanyIDOriginal As Object
    Private m__qCustomerContactContactIDOriginal As Object
    Private m__qEmployeeContactContactIDOriginal As Object

#End Region


#Region " BecStyle Private Methods "
	''' <summary>
	''' Must come first in every loading, counting or updating call. It replaces qQuoteSet with an
	''' empty set, resets the per-call fields through Initialize, and builds the SQL Server
	''' DataStore from Configuration.ConnectionString and the named transaction slot.
	''' </summary>
	Private Sub InitializeMembers()
		qQuoteSet = New qQuoteDataSet()
		Me.Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

	End Sub

#End Region


#Region " Public Methods "
	''' <summary>
	''' Setting this before a call makes that call's connection use the given transaction.
	''' Initialize replaces a value that is Nothing, or whose Connection is Nothing, with the one
	''' stored in the thread slot.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
		  Return daCurrentTransaction
		End Get
		Set(ByVal txnValue As IDbTransaction)
		  daCurrentTransaction = txnValue
		End Set
	End Property


	''' <summary>
	''' The setter discards its value and the getter always reports Passthrough.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property


	''' <summary>
	''' The getter always reports Ignore and the setter discards its value.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property


	''' <summary>
	''' A new, empty collection is built on each read. Nothing in this class reads table mappings.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim dataTableCollection As New DataTableMappingCollection()
			Return dataTableCollection
		End Get
	End Property


	''' <summary>
	''' Builds no schema: it returns the set's existing tables as an array and does not use
	''' schemaType. A set with no tables gives an empty array, because the array's upper bound is
	''' Count minus one.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dt(dataSet.Tables.Count() - 1) As DataTable
		dataSet.Tables.CopyTo(dt, 0)
		Return dt
	End Function


    ''' <summary>
    ''' Takes the key from the record's QuoteID field. CLng throws if the field is DBNull or not
    ''' numeric, before any query runs.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As qQuoteDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
    	Return Fill(dataSet, CLng(dataRecord("QuoteID")))
	End Function


    ''' <summary>
    ''' Same as the IDataRecord overload, with the key taken from a DataRow's QuoteID column.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As qQuoteDataSet, ByVal dataRecord As DataRow) As Integer
    	Return Fill(dataSet, CLng(dataRecord("QuoteID")))
	End Function


    ''' <summary>
    ''' Strict form of FillByQuoteID. A missing quote raises qQuoteNotFoundException, whose message
    ''' is built from the resource string inex and the table name from the Tables resources.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As qQuoteDataSet, ByVal quoteID As Int64) As Integer Implements IqQuoteDataAdapter.Fill
    	If Not FillByQuoteID(dataSet, quoteID) Then
			Throw New qQuoteNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qQuote")))
		End If
		Return 0

	End Function

    ''' <summary>
    ''' With fill parameters set through GetFillParameters, this loads only the quote whose key is
    ''' in parameter 0 and throws if it is absent. Its Value must parse as a whole number. Without
    ''' fill parameters or with parameter 0 unset, it loads every quote the joins return.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As qQuoteDataSet) As Integer Implements IqQuoteDataAdapter.Fill
		' fillDataParameters is Nothing until GetFillParameters has run, and AndAlso keeps index 0
		' from being read in that case.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString()))
		Else
			' Unfiltered load. LoadChildQquote gets a maxRows of -1, so ScanStartQquote builds the
			' query without TOP or ROW_NUMBER and every joined quote is read.
			Try
				InitializeMembers()
		        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				' Assigned after InitializeMembers, which would otherwise leave qQuoteSet pointing
				' at its own empty set.
				Me.qQuoteSet = dataSet
		        LoadChildQquote(0, -1)
				' AcceptChanges marks the loaded rows Unchanged, so a later Update does not insert
				' them again. It applies to the whole set, so edits the caller had not saved yet
				' are accepted as well.
				dataSet.AcceptChanges()
				Finally
				Me.Cleanup()
			End Try
		End If

		Return 0

	End Function


    ''' <summary>
    ''' Loads one quote by key and does not throw when it is absent. A detached row carries the key
    ''' to ScanByQuoteID. RcdFound36, left at 1 by LoadDataQquote when a row was added, becomes the
    ''' result.
    ''' </summary>
    Public Overridable Function FillByQuoteID(ByVal dataSet As qQuoteDataSet, ByVal quoteID As Int64) As Boolean Implements IqQuoteDataAdapter.FillByQuoteID
		InitializeMembers()
		qQuoteSet = dataSet
		' NewqQuoteRow creates the row without adding it, so only rows that come back from the
		' query enter the table.
		rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		rowqQuote.QuoteID = quoteID
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByQuoteID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' Example: one match sets RcdFound36 to 1 and the final read sets it to 0. LoadDataQquote
		' then sets it back to 1 because its count is 1, so the method returns True.
		If RcdFound36 = 0 Then
			Return False
		Else
			Return True
		End If

	End Function


    ''' <summary>
    ''' Adds every joined quote that has this customer contact. An empty result leaves the set
    ''' unchanged and still returns 0.
    ''' </summary>
    Public Overridable Overloads Function FillByqCustomerContactContactID(ByVal dataSet As qQuoteDataSet, ByVal qCustomerContactContactID As Int64) As Integer Implements IqQuoteDataAdapter.FillByqCustomerContactContactID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		' The key is stored on the detached row because the Scan method reads its parameter value
 		' from rowqQuote.
 		Me.rowqQuote.qCustomerContactContactID = qCustomerContactContactID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByqCustomerContactContactID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Paged form. startRow is the number of matching rows to skip in QuoteID order and maxRows is
    ''' the page size. The Scan methods show the SQL each pair of values produces.
    ''' </summary>
    Public Overridable Overloads Function FillPageByqCustomerContactContactID(ByVal dataSet As qQuoteDataSet, ByVal qCustomerContactContactID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteDataAdapter.FillPageByqCustomerContactContactID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.qCustomerContactContactID = qCustomerContactContactID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByqCustomerContactContactID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Runs the COUNT in its own DataStore and disposes it in Finally. InitializeMembers also
    ''' resets qQuoteSet, so no other call on this instance should be in progress.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByqCustomerContactContactID(ByVal qCustomerContactContactID As Int64) As Integer Implements IqQuoteDataAdapter.GetRecordCountByqCustomerContactContactID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByqCustomerContactContactID(qCustomerContactContactID)
		Finally
			Cleanup()
		End Try

	End Function


	''' <summary>
	''' Counts qQuote rows alone, without the joins the fill queries use. A quote whose company or
	''' contact row is missing is counted here but is never loaded. Because of NOLOCK, the count can
	''' include rows from transactions that have not committed.
	''' </summary>
	Private Function GetInternalRecordCountByqCustomerContactContactID(ByVal qCustomerContactContactID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqQuoteSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuote] WITH (NOLOCK) WHERE [qCustomerContactContactID] = @qCustomerContactContactID ", False)

		' Parameters are added only when the command has none yet. SetParameter then fills them by
		' position, so index 0 is this query's one parameter.
		If cmqQuoteSelect1.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))

		End If

		cmqQuoteSelect1.SetParameter(0, qCustomerContactContactID)
		qQuoteSelect1 = cmqQuoteSelect1.FetchData()
		' The reader is used at its current row straight after FetchData. A DBNull count is taken
		' as 0.
		If qQuoteSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteSelect1.GetInt32(0)
		End If
		qQuoteSelect1.Close()
		Return recordCount

	End Function


    ''' <summary>
    ''' Loads every joined quote that has this employee contact, with no row limit.
    ''' </summary>
    Public Overridable Overloads Function FillByqEmployeeContactContactID(ByVal dataSet As qQuoteDataSet, ByVal qEmployeeContactContactID As Int64) As Integer Implements IqQuoteDataAdapter.FillByqEmployeeContactContactID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.qEmployeeContactContactID = qEmployeeContactContactID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByqEmployeeContactContactID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Example: startRow 20 and maxRows 10 load the 21st to the 30th matching quote in QuoteID
    ''' order.
    ''' </summary>
    Public Overridable Overloads Function FillPageByqEmployeeContactContactID(ByVal dataSet As qQuoteDataSet, ByVal qEmployeeContactContactID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteDataAdapter.FillPageByqEmployeeContactContactID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.qEmployeeContactContactID = qEmployeeContactContactID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByqEmployeeContactContactID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Meant to pair with the employee paging fill. Because it counts without the joins, the last
    ''' page can hold fewer rows than the count suggests.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByqEmployeeContactContactID(ByVal qEmployeeContactContactID As Int64) As Integer Implements IqQuoteDataAdapter.GetRecordCountByqEmployeeContactContactID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByqEmployeeContactContactID(qEmployeeContactContactID)
		Finally
			Cleanup()
		End Try

	End Function


	''' <summary>
	''' Like the other private count methods, it takes its connection from dsDefault, so it only
	''' works when called through the public wrapper that creates dsDefault first.
	''' </summary>
	Private Function GetInternalRecordCountByqEmployeeContactContactID(ByVal qEmployeeContactContactID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqQuoteSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuote] WITH (NOLOCK) WHERE [qEmployeeContactContactID] = @qEmployeeContactContactID ", False)

		If cmqQuoteSelect2.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))

		End If

		cmqQuoteSelect2.SetParameter(0, qEmployeeContactContactID)
		qQuoteSelect2 = cmqQuoteSelect2.FetchData()
		If qQuoteSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteSelect2.GetInt32(0)
		End If
		qQuoteSelect2.Close()
		Return recordCount

	End Function


    ''' <summary>
    ''' Rows already in the caller's set are kept, and the loaded quotes are appended after them.
    ''' </summary>
    Public Overridable Overloads Function FillByqQuoteCustomerCompanyCompanyID(ByVal dataSet As qQuoteDataSet, ByVal qQuoteCustomerCompanyCompanyID As Int64) As Integer Implements IqQuoteDataAdapter.FillByqQuoteCustomerCompanyCompanyID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.qQuoteCustomerCompanyCompanyID = qQuoteCustomerCompanyCompanyID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByqQuoteCustomerCompanyCompanyID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' A maxRows of 0 yields an empty page. With startRow 0 the query uses TOP 0; otherwise its
    ''' BETWEEN range has an upper end below its lower end.
    ''' </summary>
    Public Overridable Overloads Function FillPageByqQuoteCustomerCompanyCompanyID(ByVal dataSet As qQuoteDataSet, ByVal qQuoteCustomerCompanyCompanyID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteDataAdapter.FillPageByqQuoteCustomerCompanyCompanyID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.qQuoteCustomerCompanyCompanyID = qQuoteCustomerCompanyCompanyID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByqQuoteCustomerCompanyCompanyID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Counts quotes for one customer company, on its own DataStore.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByqQuoteCustomerCompanyCompanyID(ByVal qQuoteCustomerCompanyCompanyID As Int64) As Integer Implements IqQuoteDataAdapter.GetRecordCountByqQuoteCustomerCompanyCompanyID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByqQuoteCustomerCompanyCompanyID(qQuoteCustomerCompanyCompanyID)
		Finally
			Cleanup()
		End Try

	End Function


	''' <summary>
	''' Uses its own command pair 3 with a single Int64 parameter named after the company ID column.
	''' </summary>
	Private Function GetInternalRecordCountByqQuoteCustomerCompanyCompanyID(ByVal qQuoteCustomerCompanyCompanyID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqQuoteSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuote] WITH (NOLOCK) WHERE [qQuoteCustomerCompanyCompanyID] = @qQuoteCustomerCompanyCompanyID ", False)

		If cmqQuoteSelect3.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))

		End If

		cmqQuoteSelect3.SetParameter(0, qQuoteCustomerCompanyCompanyID)
		qQuoteSelect3 = cmqQuoteSelect3.FetchData()
		If qQuoteSelect3.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteSelect3.GetInt32(0)
		End If
		qQuoteSelect3.Close()
		Return recordCount

	End Function


    ''' <summary>
    ''' Loads every joined quote in the given stage. A stage that no quote uses simply adds nothing.
    ''' </summary>
    Public Overridable Overloads Function FillByStageID(ByVal dataSet As qQuoteDataSet, ByVal stageID As Int64) As Integer Implements IqQuoteDataAdapter.FillByStageID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.StageID = stageID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByStageID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' The page is taken after the StageID filter, so startRow counts only the quotes in that
    ''' stage.
    ''' </summary>
    Public Overridable Overloads Function FillPageByStageID(ByVal dataSet As qQuoteDataSet, ByVal stageID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteDataAdapter.FillPageByStageID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.StageID = stageID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByStageID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Stage count, without the joins the fill queries use.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByStageID(ByVal stageID As Int64) As Integer Implements IqQuoteDataAdapter.GetRecordCountByStageID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByStageID(stageID)
		Finally
			Cleanup()
		End Try

	End Function


	''' <summary>
	''' StageID is bound as an Int64 parameter, matching how the row and the fill queries treat the
	''' column.
	''' </summary>
	Private Function GetInternalRecordCountByStageID(ByVal stageID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqQuoteSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuote] WITH (NOLOCK) WHERE [StageID] = @StageID ", False)

		If cmqQuoteSelect4.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))

		End If

		cmqQuoteSelect4.SetParameter(0, stageID)
		qQuoteSelect4 = cmqQuoteSelect4.FetchData()
		If qQuoteSelect4.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteSelect4.GetInt32(0)
		End If
		qQuoteSelect4.Close()
		Return recordCount

	End Function


    ''' <summary>
    ''' Referral filter. The key stays on the detached row's ReferralID until ScanByReferralID reads
    ''' it.
    ''' </summary>
    Public Overridable Overloads Function FillByReferralID(ByVal dataSet As qQuoteDataSet, ByVal referralID As Int64) As Integer Implements IqQuoteDataAdapter.FillByReferralID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.ReferralID = referralID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByReferralID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' A startRow beyond the last match returns an empty page and leaves the set as it was.
    ''' </summary>
    Public Overridable Overloads Function FillPageByReferralID(ByVal dataSet As qQuoteDataSet, ByVal referralID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteDataAdapter.FillPageByReferralID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.ReferralID = referralID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByReferralID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Counts quotes with this referral through GetInternalRecordCountByReferralID.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByReferralID(ByVal referralID As Int64) As Integer Implements IqQuoteDataAdapter.GetRecordCountByReferralID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByReferralID(referralID)
		Finally
			Cleanup()
		End Try

	End Function


	''' <summary>
	''' Command pair 5 belongs to this count alone.
	''' </summary>
	Private Function GetInternalRecordCountByReferralID(ByVal referralID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqQuoteSelect5 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuote] WITH (NOLOCK) WHERE [ReferralID] = @ReferralID ", False)

		If cmqQuoteSelect5.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))

		End If

		cmqQuoteSelect5.SetParameter(0, referralID)
		qQuoteSelect5 = cmqQuoteSelect5.FetchData()
		If qQuoteSelect5.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteSelect5.GetInt32(0)
		End If
		qQuoteSelect5.Close()
		Return recordCount

	End Function


    ''' <summary>
    ''' Payment filter. As with the other filters, rows already in the set are kept.
    ''' </summary>
    Public Overridable Overloads Function FillByPaymentID(ByVal dataSet As qQuoteDataSet, ByVal paymentID As Int64) As Integer Implements IqQuoteDataAdapter.FillByPaymentID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.PaymentID = paymentID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByPaymentID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Paged payment fill. Pages follow QuoteID order after filtering on PaymentID.
    ''' </summary>
    Public Overridable Overloads Function FillPageByPaymentID(ByVal dataSet As qQuoteDataSet, ByVal paymentID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteDataAdapter.FillPageByPaymentID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.PaymentID = paymentID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByPaymentID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Counts quotes that use this payment ID.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByPaymentID(ByVal paymentID As Int64) As Integer Implements IqQuoteDataAdapter.GetRecordCountByPaymentID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByPaymentID(paymentID)
		Finally
			Cleanup()
		End Try

	End Function


	''' <summary>
	''' Command pair 6 belongs to this count alone.
	''' </summary>
	Private Function GetInternalRecordCountByPaymentID(ByVal paymentID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqQuoteSelect6 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuote] WITH (NOLOCK) WHERE [PaymentID] = @PaymentID ", False)

		If cmqQuoteSelect6.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))

		End If

		cmqQuoteSelect6.SetParameter(0, paymentID)
		qQuoteSelect6 = cmqQuoteSelect6.FetchData()
		If qQuoteSelect6.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteSelect6.GetInt32(0)
		End If
		qQuoteSelect6.Close()
		Return recordCount

	End Function


    ''' <summary>
    ''' Trading-name filter, with the same load path as the other FillBy methods.
    ''' </summary>
    Public Overridable Overloads Function FillByTradingNameID(ByVal dataSet As qQuoteDataSet, ByVal tradingNameID As Int64) As Integer Implements IqQuoteDataAdapter.FillByTradingNameID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.TradingNameID = tradingNameID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByTradingNameID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Paged trading-name fill. maxRows below 0 drops the page limit and loads every match after
    ''' the filter.
    ''' </summary>
    Public Overridable Overloads Function FillPageByTradingNameID(ByVal dataSet As qQuoteDataSet, ByVal tradingNameID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteDataAdapter.FillPageByTradingNameID
		InitializeMembers()
		Me.qQuoteSet = dataSet
		Me.rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
 		Me.rowqQuote.TradingNameID = tradingNameID

		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByTradingNameID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function


    ''' <summary>
    ''' Counts quotes for one trading name.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByTradingNameID(ByVal tradingNameID As Int64) As Integer Implements IqQuoteDataAdapter.GetRecordCountByTradingNameID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByTradingNameID(tradingNameID)
		Finally
			Cleanup()
		End Try

	End Function


	''' <summary>
	''' Command pair 7 belongs to this count alone.
	''' </summary>
	Private Function GetInternalRecordCountByTradingNameID(ByVal tradingNameID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqQuoteSelect7 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuote] WITH (NOLOCK) WHERE [TradingNameID] = @TradingNameID ", False)

		If cmqQuoteSelect7.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))

		End If

		cmqQuoteSelect7.SetParameter(0, tradingNameID)
		qQuoteSelect7 = cmqQuoteSelect7.FetchData()
		If qQuoteSelect7.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteSelect7.GetInt32(0)
		End If
		qQuoteSelect7.Close()
		Return recordCount

	End Function


	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IqQuoteDataAdapter.Fill
		' Any other DataSet type is filled through a new qQuoteDataSet merged into it.
		qQuoteSet = TryCast(dataSet, qQuoteDataSet)
		' A typed set goes straight to the typed overload, so fill parameters set through
		' GetFillParameters apply here too.
		If Not (qQuoteSet) Is Nothing Then
			Return Fill(qQuoteSet)
		Else
			qQuoteSet = New qQuoteDataSet()
			Fill(qQuoteSet)
			' The temporary set was already accepted, and Merge keeps row states, so the rows
			' arrive in the caller's set as Unchanged.
			dataSet.Merge(qQuoteSet)
			Return 0
		End If
	End Function


    ''' <summary>
    ''' Unfiltered paging over all joined quotes. LoadChildQquote creates the first detached row
    ''' before ScanStartQquote fills it.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As qQuoteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteDataAdapter.FillPage
 		InitializeMembers()
		Me.qQuoteSet = dataSet
		Try
		   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		   LoadChildQquote(startRow, maxRows)
		   dataSet.AcceptChanges()
		Finally
		   Cleanup()
		End Try
		Return 0

	End Function


    ''' <summary>
    ''' Total quote count on a fresh DataStore, disposed in Finally.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount() As Integer Implements IqQuoteDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try

	End Function


	''' <summary>
	''' Counts every qQuote row. The query has no filter, so this command gets no parameter block.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqQuoteSelect8 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuote] WITH (NOLOCK) ", False)
		qQuoteSelect8 = cmqQuoteSelect8.FetchData()
		If qQuoteSelect8.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteSelect8.GetInt32(0)
		End If
		qQuoteSelect8.Close()
		Return recordCount

	End Function


	''' <summary>
	''' On the first call it creates one Int64 parameter named QuoteID through the SqlClient
	''' provider factory, and returns the same array on later calls. Setting that parameter's Value
	''' turns the parameterless Fill into a fill of that one quote.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If Me.fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim param As DbParameter = factory.CreateParameter()
			param.ParameterName = "QuoteID"
			param.DbType = System.Data.DbType.Int64
			Me.fillDataParameters = New DbParameter() {param}
		End If
		Return fillDataParameters
	End Function


	''' <summary>
	''' Writes every changed row of the qQuote table in one transaction on connDefault. For each
	''' row, ReadRowQquote records the originals and the mode, and then the row state selects
	''' insert, delete or update. Any exception rolls back the rows written so far in this call and
	''' is rethrown.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IqQuoteDataAdapter.Update
		' CType throws InvalidCastException for a DataSet that is not a qQuoteDataSet. A Nothing
		' argument passes through and reaches the ArgumentException below.
		Dim updateSet As qQuoteDataSet = CType(dataSet, qQuoteDataSet)
		InitializeMembers()
		Me.qQuoteSet = updateSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not (Me.qQuoteSet Is Nothing) Then
			Try
			connDefault.BeginTransaction()
			' Enumerating the table includes rows in the Deleted state, which is how deletions
			' reach Delete.
			For Each qQuoteRecord As qQuoteDataSet.qQuoteRow In qQuoteSet.qQuote
			    Me.rowqQuote = qQuoteRecord
		      	' Rows that Deklarit.Data.Helpers.IsRowChanged does not report as changed are
		      	' passed over and cost no queries.
		      	If Deklarit.Data.Helpers.IsRowChanged(rowqQuote) Then
					Me.ReadRowQquote()
					' The Added test comes first. _Gxremove, set by ReadRowQquote, then separates
					' deleted rows from modified ones.
					If rowqQuote.RowState = DataRowState.Added Then
		                 InsertQquote()
				  	ElseIf Me._Gxremove Then
						  Delete()
					Else
		                 UpdateQquote()
					End If
		    	End If
			Next
		    ' AcceptChanges runs only after every row has been written and committed. If a row
		    ' or the commit fails, the DataSet keeps its Added, Modified and Deleted states.
			connDefault.Commit()
		    dataSet.AcceptChanges()
  		  	Catch e As Exception
	  			connDefault.Rollback()
				  Throw e
			Finally
			  Cleanup()
			End Try
		Else
			Cleanup()
			' dsDefault is disposed here before throwing, because this path never enters the Try
			' that holds the other Cleanup call.
			Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0

	End Function


    ''' <summary>
    ''' Computes the quote total on the detached row before adding it, so the total is already
    ''' present when the row enters the table.
    ''' </summary>
    Private Sub LoadRowQquote()
        OnLoadActionsQquote()
        
		' Add record to the DataSet
        AddRowQquote()
        
	End Sub 'LoadRowQquote


    ''' <summary>
    ''' Prepares rowqQuote for a write. It sets Gx_mode from the row state, copies the values the
    ''' concurrency check compares against, and for a deleted row swaps in the row
    ''' DataSetUtil.CloneOriginalDataRow returns.
    ''' </summary>
    Private Sub ReadRowQquote()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowqQuote.RowState)

        ' Reading or writing the current version of a Deleted row throws
        ' DeletedRowInaccessibleException, so the date adjustment is skipped for such rows.
        If rowqQuote.RowState <> DataRowState.Deleted Then
            ' The adjusted dates are written back to the row, so the INSERT or UPDATE below sends
            ' the adjusted values.
            rowqQuote.Item("QuoteDateTime") = DateTimeUtil.ResetMillisecondsObject(rowqQuote.Item("QuoteDateTime"))
            rowqQuote.Item("QuoteEstConversionDate") = DateTimeUtil.ResetMillisecondsObject(rowqQuote.Item("QuoteEstConversionDate"))
            rowqQuote.Item("QuoteActConversionDate") = DateTimeUtil.ResetMillisecondsObject(rowqQuote.Item("QuoteActConversionDate"))
        End If
        ' --- Initializes the row Original values ( used for concurrency check ) ---
        If rowqQuote.RowState <> DataRowState.Added Then
            ' For modified and deleted rows the originals come from DataRowVersion.Original, the
            ' values as last loaded or accepted. Example: a QuoteNo loaded as A1 and edited to A2
            ' is checked as A1 against the database.
            m__QuoteNoOriginal = rowqQuote.Item("QuoteNo", DataRowVersion.Original)
            m__QuoteDescriptionOriginal = rowqQuote.Item("QuoteDescription", DataRowVersion.Original)
            m__QuoteDateTimeOriginal = rowqQuote.Item("QuoteDateTime", DataRowVersion.Original)
            m__QuoteEstConversionDateOriginal = rowqQuote.Item("QuoteEstConversionDate", DataRowVersion.Original)
            m__QuoteEstSuccessRateOriginal = rowqQuote.Item("QuoteEstSuccessRate", DataRowVersion.Original)
            m__QuoteActConversionDateOriginal = rowqQuote.Item("QuoteActConversionDate", DataRowVersion.Original)
            m__QuoteMessageOriginal = rowqQuote.Item("QuoteMessage", DataRowVersion.Original)
            m__QuoteColourLetterHeadOriginal = rowqQuote.Item("QuoteColourLetterHead", DataRowVersion.Original)
            m__QuotePrintTermsConditionsOriginal = rowqQuote.Item("QuotePrintTermsConditions", DataRowVersion.Original)
            m__QuoteIsVerbalOriginal = rowqQuote.Item("QuoteIsVerbal", DataRowVersion.Original)
            m__QuoteGSTOriginal = rowqQuote.Item("QuoteGST", DataRowVersion.Original)
            m__QuoteFreightOriginal = rowqQuote.Item("QuoteFreight", DataRowVersion.Original)
            m__QuoteProfIndemnityOriginal = rowqQuote.Item("QuoteProfIndemnity", DataRowVersion.Original)
            m__QuoteCurrencyVariationOriginal = rowqQuote.Item("QuoteCurrencyVariation", DataRowVersion.Original)
            m__QuoteLostToOriginal = rowqQuote.Item("QuoteLostTo", DataRowVersion.Original)
            m__QuoteIsActiveOriginal = rowqQuote.Item("QuoteIsActive", DataRowVersion.Original)
            m__StageIDOriginal = rowqQuote.Item("StageID", DataRowVersion.Original)
            m__ReferralIDOriginal = rowqQuote.Item("ReferralID", DataRowVersion.Original)
            m__PaymentIDOriginal = rowqQuote.Item("PaymentID", DataRowVersion.Original)
            m__TradingNameIDOriginal = rowqQuote.Item("TradingNameID", DataRowVersion.Original)
            m__qQuoteCustomerCompanyCompanyIDOriginal = rowqQuote.Item("qQuoteCustomerCompanyCompanyID", DataRowVersion.Original)
            m__qCustomerContactContactIDOriginal = rowqQuote.Item("qCustomerContactContactID", DataRowVersion.Original)
            m__qEmployeeContactContactIDOriginal = rowqQuote.Item("qEmployeeContactContactID", DataRowVersion.Original)
        Else
            ' An added row has no Original version, so its current values are used. The
            ' concurrency check does nothing when Gx_mode is Insert.
            m__QuoteNoOriginal = rowqQuote.Item("QuoteNo")
            m__QuoteDescriptionOriginal = rowqQuote.Item("QuoteDescription")
            m__QuoteDateTimeOriginal = rowqQuote.Item("QuoteDateTime")
            m__QuoteEstConversionDateOriginal = rowqQuote.Item("QuoteEstConversionDate")
            m__QuoteEstSuccessRateOriginal = rowqQuote.Item("QuoteEstSuccessRate")
            m__QuoteActConversionDateOriginal = rowqQuote.Item("QuoteActConversionDate")
            m__QuoteMessageOriginal = rowqQuote.Item("QuoteMessage")
            m__QuoteColourLetterHeadOriginal = rowqQuote.Item("QuoteColourLetterHead")
            m__QuotePrintTermsConditionsOriginal = rowqQuote.Item("QuotePrintTermsConditions")
            m__QuoteIsVerbalOriginal = rowqQuote.Item("QuoteIsVerbal")
            m__QuoteGSTOriginal = rowqQuote.Item("QuoteGST")
            m__QuoteFreightOriginal = rowqQuote.Item("QuoteFreight")
            m__QuoteProfIndemnityOriginal = rowqQuote.Item("QuoteProfIndemnity")
            m__QuoteCurrencyVariationOriginal = rowqQuote.Item("QuoteCurrencyVariation")
            m__QuoteLostToOriginal = rowqQuote.Item("QuoteLostTo")
            m__QuoteIsActiveOriginal = rowqQuote.Item("QuoteIsActive")
            m__StageIDOriginal = rowqQuote.Item("StageID")
            m__ReferralIDOriginal = rowqQuote.Item("ReferralID")
            m__PaymentIDOriginal = rowqQuote.Item("PaymentID")
            m__TradingNameIDOriginal = rowqQuote.Item("TradingNameID")
            m__qQuoteCustomerCompanyCompanyIDOriginal = rowqQuote.Item("qQuoteCustomerCompanyCompanyID")
            m__qCustomerContactContactIDOriginal = rowqQuote.Item("qCustomerContactContactID")
            m__qEmployeeContactContactIDOriginal = rowqQuote.Item("qEmployeeContactContactID")

        End If
        If (rowqQuote.RowState = DataRowState.Deleted) Then
            _Gxremove = True
							
            ' From here on, the Delete statement's key and the event arguments are read from the
            ' returned row instead of the deleted one.
            rowqQuote = DataSetUtil.CloneOriginalDataRow(rowqQuote)
            
        Else
            _Gxremove = False
        End If

    End Sub 'ReadRowQquote
    ''' <summary>
    ''' Fills the computed total and the company and contact names for rowqQuote, using separate
    ''' lookups on its three IDs. A lookup that finds no row leaves those name columns as they were.
    ''' </summary>
    Private Sub LoadQquote()
        Dim cmqQuoteSelect10 As ReadWriteCommand
        Dim qQuoteSelect10 As System.Data.IDataReader
        Dim cmqQuoteSelect13 As ReadWriteCommand
        Dim qQuoteSelect13 As System.Data.IDataReader
        Dim cmqQuoteSelect14 As ReadWriteCommand
        Dim qQuoteSelect14 As System.Data.IDataReader
        ' The total is computed first and does not depend on the lookups below.
        GetQuoteTotalValue(rowqQuote.QuoteID)

        cmqQuoteSelect10 = connDefault.GetCommand("SELECT [CompanyName] AS qQuoteCustomerCompanyCompanyName FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @qQuoteCustomerCompanyCompanyID ", False)
        If cmqQuoteSelect10.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))

        End If
        ' The parameter value is taken from the row as an Object, so whatever the row holds for
        ' that ID is bound.
        cmqQuoteSelect10.SetParameter(0, rowqQuote.Item("qQuoteCustomerCompanyCompanyID"))
        qQuoteSelect10 = cmqQuoteSelect10.FetchData()
        If cmqQuoteSelect10.HasMoreRows Then
            rowqQuote.Item("qQuoteCustomerCompanyCompanyName") = dsDefault.Db.GetString(qQuoteSelect10, 0)
        End If
        qQuoteSelect10.Close()
        cmqQuoteSelect13 = connDefault.GetCommand("SELECT [ContactFirstName] AS qCustomerContactContactFirstName, [ContactLastName] AS qCustomerContactContactLastName, [ContactEmail] AS qCustomerContactContactEmail, [ContactPhone1] AS qCustomerContactContactPhone1, [ContactFax] AS qCustomerContactContactFax FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @qCustomerContactContactID ", False)
        If cmqQuoteSelect13.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))

        End If
        cmqQuoteSelect13.SetParameter(0, rowqQuote.Item("qCustomerContactContactID"))
        qQuoteSelect13 = cmqQuoteSelect13.FetchData()
        If cmqQuoteSelect13.HasMoreRows Then
            rowqQuote.Item("qCustomerContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect13, 0)
            rowqQuote.Item("qCustomerContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect13, 1)
            rowqQuote.Item("qCustomerContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect13, 2)
            rowqQuote.Item("qCustomerContactContactPhone1") = dsDefault.Db.GetString(qQuoteSelect13, 3)
            rowqQuote.Item("qCustomerContactContactFax") = dsDefault.Db.GetString(qQuoteSelect13, 4)
        End If
        qQuoteSelect13.Close()
        cmqQuoteSelect14 = connDefault.GetCommand("SELECT [ContactFirstName] AS qEmployeeContactContactFirstName, [ContactLastName] AS qEmployeeContactContactLastName, [ContactEmail] AS qEmployeeContactContactEmail, [ContactPosition] AS qEmployeeContactContactPosition FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @qEmployeeContactContactID ", False)
        If cmqQuoteSelect14.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect14.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))

        End If
        cmqQuoteSelect14.SetParameter(0, rowqQuote.Item("qEmployeeContactContactID"))
        qQuoteSelect14 = cmqQuoteSelect14.FetchData()
        If cmqQuoteSelect14.HasMoreRows Then
            rowqQuote.Item("qEmployeeContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect14, 0)
            rowqQuote.Item("qEmployeeContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect14, 1)
            rowqQuote.Item("qEmployeeContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect14, 2)
            rowqQuote.Item("qEmployeeContactContactPosition") = dsDefault.Db.GetString(qQuoteSelect14, 3)
        End If
        qQuoteSelect14.Close()
        
    End Sub 'LoadQquote
    
    
    ''' <summary>
    ''' The only per-row query a fill runs before adding a row. The names already arrive through the
    ''' joined query, so only the total needs a query of its own.
    ''' </summary>
    Private Sub OnLoadActionsQquote()
        GetQuoteTotalValue(rowqQuote.QuoteID)
        
    End Sub 'OnLoadActionsQquote

    
    ''' <summary>
    ''' Runs before each insert and update. It recomputes the total and looks up the company and
    ''' both contacts by their IDs, copying the names into the row. Unlike LoadQquote, it throws
    ''' when a lookup finds nothing.
    ''' </summary>
    Private Sub CheckExtendedTableQquote()
        Dim cmqQuoteSelect10 As ReadWriteCommand
        Dim qQuoteSelect10 As System.Data.IDataReader
        Dim cmqQuoteSelect13 As ReadWriteCommand
        Dim qQuoteSelect13 As System.Data.IDataReader
        Dim cmqQuoteSelect14 As ReadWriteCommand
        Dim qQuoteSelect14 As System.Data.IDataReader
        GetQuoteTotalValue(rowqQuote.QuoteID)
        cmqQuoteSelect10 = connDefault.GetCommand("SELECT [CompanyName] AS qQuoteCustomerCompanyCompanyName FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @qQuoteCustomerCompanyCompanyID ", False)
        If cmqQuoteSelect10.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect10.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))

        End If
        cmqQuoteSelect10.SetParameter(0, rowqQuote.Item("qQuoteCustomerCompanyCompanyID"))
        qQuoteSelect10 = cmqQuoteSelect10.FetchData()
        ' The reader is closed before throwing, so the exception does not leave it open on the
        ' connection.
        If Not cmqQuoteSelect10.HasMoreRows Then
            qQuoteSelect10.Close()
            Throw New xCompaniesForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))
  
        End If
        rowqQuote.Item("qQuoteCustomerCompanyCompanyName") = dsDefault.Db.GetString(qQuoteSelect10, 0)
        qQuoteSelect10.Close()
        cmqQuoteSelect13 = connDefault.GetCommand("SELECT [ContactFirstName] AS qCustomerContactContactFirstName, [ContactLastName] AS qCustomerContactContactLastName, [ContactEmail] AS qCustomerContactContactEmail, [ContactPhone1] AS qCustomerContactContactPhone1, [ContactFax] AS qCustomerContactContactFax FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @qCustomerContactContactID ", False)
        If cmqQuoteSelect13.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))

        End If
        cmqQuoteSelect13.SetParameter(0, rowqQuote.Item("qCustomerContactContactID"))
        qQuoteSelect13 = cmqQuoteSelect13.FetchData()
        ' A missing customer contact and a missing employee contact both throw
        ' xContactsForeignKeyNotFoundException, so handlers cannot tell the two cases apart by
        ' exception type.
        If Not cmqQuoteSelect13.HasMoreRows Then
            qQuoteSelect13.Close()
            Throw New xContactsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
  
        End If
        rowqQuote.Item("qCustomerContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect13, 0)
        rowqQuote.Item("qCustomerContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect13, 1)
        rowqQuote.Item("qCustomerContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect13, 2)
        rowqQuote.Item("qCustomerContactContactPhone1") = dsDefault.Db.GetString(qQuoteSelect13, 3)
        rowqQuote.Item("qCustomerContactContactFax") = dsDefault.Db.GetString(qQuoteSelect13, 4)
        qQuoteSelect13.Close()
        cmqQuoteSelect14 = connDefault.GetCommand("SELECT [ContactFirstName] AS qEmployeeContactContactFirstName, [ContactLastName] AS qEmployeeContactContactLastName, [ContactEmail] AS qEmployeeContactContactEmail, [ContactPosition] AS qEmployeeContactContactPosition FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @qEmployeeContactContactID ", False)
        If cmqQuoteSelect14.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect14.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))

        End If
        cmqQuoteSelect14.SetParameter(0, rowqQuote.Item("qEmployeeContactContactID"))
        qQuoteSelect14 = cmqQuoteSelect14.FetchData()
        If Not cmqQuoteSelect14.HasMoreRows Then
            qQuoteSelect14.Close()
            Throw New xContactsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
  
        End If
        rowqQuote.Item("qEmployeeContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect14, 0)
        rowqQuote.Item("qEmployeeContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect14, 1)
        rowqQuote.Item("qEmployeeContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect14, 2)
        rowqQuote.Item("qEmployeeContactContactPosition") = dsDefault.Db.GetString(qQuoteSelect14, 3)
        qQuoteSelect14.Close()
        
    End Sub 'CheckExtendedTableQquote

	''' <summary>
	''' Called only after a write reported ForeignKeyError. It looks up the stage, trading name,
	''' payment and referral in that order and throws the exception for the first one missing. If
	''' all four exist it throws the general ForeignKeyNotFoundException with the refinterror
	''' message, so it never returns normally.
	''' </summary>
	Private Sub CheckIntegrityErrorsQquote()
        Dim cmqQuoteSelect20 As ReadWriteCommand
        Dim qQuoteSelect20 As System.Data.IDataReader
        Dim cmqQuoteSelect22 As ReadWriteCommand
        Dim qQuoteSelect22 As System.Data.IDataReader
        Dim cmqQuoteSelect18 As ReadWriteCommand
        Dim qQuoteSelect18 As System.Data.IDataReader
        Dim cmqQuoteSelect16 As ReadWriteCommand
        Dim qQuoteSelect16 As System.Data.IDataReader

		' Each lookup takes its ID from rowqQuote and only tests whether a row comes back. No
		' column value is used.
		cmqQuoteSelect22 = connDefault.GetCommand("SELECT [StageID] FROM [qStage] WITH (NOLOCK) WHERE [StageID] = @StageID ", False)
        If cmqQuoteSelect22.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect22.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))

        End If
        cmqQuoteSelect22.SetParameter(0, rowqQuote.Item("StageID"))
        qQuoteSelect22 = cmqQuoteSelect22.FetchData()
        If Not cmqQuoteSelect22.HasMoreRows Then
            qQuoteSelect22.Close()
            Throw New qStageForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qStage")))
  
        End If
        qQuoteSelect22.Close()
        cmqQuoteSelect20 = connDefault.GetCommand("SELECT [TradingNameID] FROM [qTradingNames] WITH (NOLOCK) WHERE [TradingNameID] = @TradingNameID ", False)
        If cmqQuoteSelect20.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect20.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))

        End If
        cmqQuoteSelect20.SetParameter(0, rowqQuote.Item("TradingNameID"))
        qQuoteSelect20 = cmqQuoteSelect20.FetchData()
        If Not cmqQuoteSelect20.HasMoreRows Then
            qQuoteSelect20.Close()
            Throw New qTradingNamesForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qTradingNames")))
  
        End If
        qQuoteSelect20.Close()
        cmqQuoteSelect16 = connDefault.GetCommand("SELECT [PaymentID] FROM [qPayment] WITH (NOLOCK) WHERE [PaymentID] = @PaymentID ", False)
        If cmqQuoteSelect16.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect16.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))

        End If
        cmqQuoteSelect16.SetParameter(0, rowqQuote.Item("PaymentID"))
        qQuoteSelect16 = cmqQuoteSelect16.FetchData()
        If Not cmqQuoteSelect16.HasMoreRows Then
            qQuoteSelect16.Close()
            Throw New qPaymentForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qPayment")))
  
        End If
        qQuoteSelect16.Close()
        cmqQuoteSelect18 = connDefault.GetCommand("SELECT [ReferralID] FROM [qReferral] WITH (NOLOCK) WHERE [ReferralID] = @ReferralID ", False)
        If cmqQuoteSelect18.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect18.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))

        End If
        cmqQuoteSelect18.SetParameter(0, rowqQuote.Item("ReferralID"))
        qQuoteSelect18 = cmqQuoteSelect18.FetchData()
        If Not cmqQuoteSelect18.HasMoreRows Then
            qQuoteSelect18.Close()
            Throw New qReferralForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qReferral")))
  
        End If
        qQuoteSelect18.Close()
        ' Inside this class the unqualified name resolves to the nested
        ' ForeignKeyNotFoundException declared below, not to the Deklarit base type.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub


	''' <summary>
	''' Reads one qQuote row by the key in rowqQuote, without joins, and sets RcdFound36. When the
	''' row is found, it copies the columns into rowqQuote and LoadQquote adds the total and names
	''' under Select mode.
	''' </summary>
	Private Sub GetByPrimaryKey()
        Dim cmqQuoteSelect24 As ReadWriteCommand
        Dim qQuoteSelect24 As System.Data.IDataReader
        
        cmqQuoteSelect24 = connDefault.GetCommand("SELECT [QuoteID], [QuoteNo], [QuoteDescription], [QuoteDateTime], [QuoteEstConversionDate], [QuoteEstSuccessRate], [QuoteActConversionDate], [QuoteMessage], [QuoteColourLetterHead], [QuotePrintTermsConditions], [QuoteIsVerbal], [QuoteGST], [QuoteFreight], [QuoteProfIndemnity], [QuoteCurrencyVariation], [QuoteLostTo], [QuoteIsActive], [StageID], [ReferralID], [PaymentID], [TradingNameID], [qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, [qCustomerContactContactID] AS qCustomerContactContactID, [qEmployeeContactContactID] AS qEmployeeContactContactID FROM [qQuote] WITH (NOLOCK) WHERE [QuoteID] = @QuoteID ", False)

        If cmqQuoteSelect24.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect24.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))

        End If

        cmqQuoteSelect24.SetParameter(0, rowqQuote.Item("QuoteID"))

        qQuoteSelect24 = cmqQuoteSelect24.FetchData()

        If cmqQuoteSelect24.HasMoreRows Then
            RcdFound36 = 1
            rowqQuote.Item("QuoteID") = dsDefault.Db.GetInt64(qQuoteSelect24, 0)
            rowqQuote.Item("QuoteNo") = dsDefault.Db.GetString(qQuoteSelect24, 1)
            rowqQuote.Item("QuoteDescription") = dsDefault.Db.GetString(qQuoteSelect24, 2)
            rowqQuote.Item("QuoteDateTime") = dsDefault.Db.GetDateTime(qQuoteSelect24, 3)
            rowqQuote.Item("QuoteEstConversionDate") = dsDefault.Db.GetDateTime(qQuoteSelect24, 4)
            rowqQuote.Item("QuoteEstSuccessRate") = dsDefault.Db.GetInt16(qQuoteSelect24, 5)
            rowqQuote.Item("QuoteActConversionDate") = dsDefault.Db.GetDateTime(qQuoteSelect24, 6)
            rowqQuote.Item("QuoteMessage") = dsDefault.Db.GetString(qQuoteSelect24, 7)
            rowqQuote.Item("QuoteColourLetterHead") = dsDefault.Db.GetBoolean(qQuoteSelect24, 8)
            rowqQuote.Item("QuotePrintTermsConditions") = dsDefault.Db.GetBoolean(qQuoteSelect24, 9)
            rowqQuote.Item("QuoteIsVerbal") = dsDefault.Db.GetBoolean(qQuoteSelect24, 10)
            ' GST and freight go through GetNullableDecimal, so a database NULL becomes DBNull in
            ' the row instead of a number.
            rowqQuote.Item("QuoteGST") = GetNullableDecimal(qQuoteSelect24, 11)
            rowqQuote.Item("QuoteFreight") = GetNullableDecimal(qQuoteSelect24, 12)
            rowqQuote.Item("QuoteProfIndemnity") = dsDefault.Db.GetString(qQuoteSelect24, 13)
            rowqQuote.Item("QuoteCurrencyVariation") = dsDefault.Db.GetString(qQuoteSelect24, 14)
            rowqQuote.Item("QuoteLostTo") = dsDefault.Db.GetString(qQuoteSelect24, 15)
            rowqQuote.Item("QuoteIsActive") = dsDefault.Db.GetBoolean(qQuoteSelect24, 16)
            rowqQuote.Item("StageID") = dsDefault.Db.GetInt64(qQuoteSelect24, 17)
            rowqQuote.Item("ReferralID") = dsDefault.Db.GetInt64(qQuoteSelect24, 18)
            rowqQuote.Item("PaymentID") = dsDefault.Db.GetInt64(qQuoteSelect24, 19)
            rowqQuote.Item("TradingNameID") = dsDefault.Db.GetInt64(qQuoteSelect24, 20)
            rowqQuote.Item("qQuoteCustomerCompanyCompanyID") = dsDefault.Db.GetInt64(qQuoteSelect24, 21)
            rowqQuote.Item("qCustomerContactContactID") = dsDefault.Db.GetInt64(qQuoteSelect24, 22)
            rowqQuote.Item("qEmployeeContactContactID") = dsDefault.Db.GetInt64(qQuoteSelect24, 23)
            sMode36 = Gx_mode
            Gx_mode = StatementType.Select
            LoadQquote()
            Gx_mode = sMode36

        Else
            RcdFound36 = 0

        End If

        qQuoteSelect24.Close()

    End Sub 'GetByPrimaryKey


    ''' <summary>A nullable column as the row holds it: DBNull where the database holds NULL.</summary>
    Private Function GetNullableDecimal(ByVal dataReader As IDataReader, ByVal i As Integer) As Object
        Dim isNull As Boolean
        Dim value As Decimal = dsDefault.Db.GetDecimal(dataReader, i, isNull)
        ' Returning DBNull keeps a NULL column equal to a DBNull original in the concurrency
        ' check, because DBNull.Value.Equals(DBNull.Value) is True.
        If isNull Then Return DBNull.Value
        Return value
    End Function

    ''' <summary>
    ''' Rereads the stored row under UPDLOCK and compares each column with the originals
    ''' ReadRowQquote kept. If any column differs, or the row no longer exists, it throws
    ''' qQuoteDataChangedException. SQL Server holds the update lock until Update's transaction
    ''' ends, so the row cannot change between this check and the write.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyQquote()
        Dim cmqQuoteSelect26 As ReadWriteCommand
        Dim qQuoteSelect26 As System.Data.IDataReader

		' An insert has no stored row to compare, so the whole check is skipped when Gx_mode is
		' Insert.
		If Gx_mode <> StatementType.Insert Then
		    cmqQuoteSelect26 = connDefault.GetCommand("SELECT [QuoteID], [QuoteNo], [QuoteDescription], [QuoteDateTime], [QuoteEstConversionDate], [QuoteEstSuccessRate], [QuoteActConversionDate], [QuoteMessage], [QuoteColourLetterHead], [QuotePrintTermsConditions], [QuoteIsVerbal], [QuoteGST], [QuoteFreight], [QuoteProfIndemnity], [QuoteCurrencyVariation], [QuoteLostTo], [QuoteIsActive], [StageID], [ReferralID], [PaymentID], [TradingNameID], [qQuoteCustomerCompanyCompanyID] AS qQuoteCustomerCompanyCompanyID, [qCustomerContactContactID] AS qCustomerContactContactID, [qEmployeeContactContactID] AS qEmployeeContactContactID FROM [qQuote] WITH (UPDLOCK) WHERE [QuoteID] = @QuoteID ", False)
		    If cmqQuoteSelect26.IDbCommand.Parameters.Count = 0 Then
				cmqQuoteSelect26.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))

	        End If
		    cmqQuoteSelect26.SetParameter(0, rowqQuote.Item("QuoteID"))

  		  
			qQuoteSelect26 = cmqQuoteSelect26.FetchData()
			' Locked is read from the command after FetchData. When it is set, the reader is
			' closed and qQuoteDataLockedException is thrown with the lock message.
			If (cmqQuoteSelect26.Locked) Then
				qQuoteSelect26.Close()
			    Throw New qQuoteDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("qQuote")))
			End If

			' The comparisons run in five groups joined by GoTo labels. The first difference jumps
			' to its group's label and sets _Condition, and the later groups are skipped by their
			' Not _Condition guards.
			_Condition = False
			' When the row is gone, HasMoreRows is False and control falls through to
			' CondEvalLblqQuote, which sets _Condition to True. A deleted row is therefore
			' reported as changed.
			If ( cmqQuoteSelect26.HasMoreRows ) Then
				' Strings and dates are compared through the StringUtil and DateTimeUtil helpers.
				' Numbers and flags use Object.Equals on the boxed values.
				If Not (StringUtil.ObjectStringEquals(m__QuoteNoOriginal,  dsDefault.Db.GetString(qQuoteSelect26, 1)))   Then
					GoTo CondEvalLblqQuote
				End If
				If Not (StringUtil.ObjectStringEquals(m__QuoteDescriptionOriginal,  dsDefault.Db.GetString(qQuoteSelect26, 2)))   Then
					GoTo CondEvalLblqQuote
				End If
				If Not (DateTimeUtil.ObjectDateTimeEquals(m__QuoteDateTimeOriginal,  dsDefault.Db.GetDateTime(qQuoteSelect26, 3))) Then
					GoTo CondEvalLblqQuote
				End If
				If Not (DateTimeUtil.ObjectDateTimeEquals(m__QuoteEstConversionDateOriginal,  dsDefault.Db.GetDateTime(qQuoteSelect26, 4))) Then
					GoTo CondEvalLblqQuote
				End If
				' Object.Equals on boxed values needs matching types: the original must be a boxed
				' Int16 to equal the result of GetInt16.
				If Not (m__QuoteEstSuccessRateOriginal.Equals(dsDefault.Db.GetInt16(qQuoteSelect26, 5)))   Then
					GoTo CondEvalLblqQuote
				End If
				' Reached only when all five columns of the first group match. The jump skips the
				' label, so _Condition stays False.
				GoTo CondEvalEndIfLblqQuote
			End If
CondEvalLblqQuote:
			_Condition = True
CondEvalEndIfLblqQuote:
			If (Not _Condition) Then
				If Not (DateTimeUtil.ObjectDateTimeEquals(m__QuoteActConversionDateOriginal,  dsDefault.Db.GetDateTime(qQuoteSelect26, 6))) Then
					GoTo CondEvalLblqQuote0
				End If
				If Not (StringUtil.ObjectStringEquals(m__QuoteMessageOriginal,  dsDefault.Db.GetString(qQuoteSelect26, 7)))   Then
					GoTo CondEvalLblqQuote0
				End If
				If Not (m__QuoteColourLetterHeadOriginal.Equals(dsDefault.Db.GetBoolean(qQuoteSelect26, 8)))   Then
					GoTo CondEvalLblqQuote0
				End If
				If Not (m__QuotePrintTermsConditionsOriginal.Equals(dsDefault.Db.GetBoolean(qQuoteSelect26, 9)))   Then
					GoTo CondEvalLblqQuote0
				End If
				If Not (m__QuoteIsVerbalOriginal.Equals(dsDefault.Db.GetBoolean(qQuoteSelect26, 10)))   Then
					GoTo CondEvalLblqQuote0
				End If
				GoTo CondEvalEndIfLblqQuote0
CondEvalLblqQuote0:
				_Condition = True
CondEvalEndIfLblqQuote0:
			End If
			If (Not _Condition) Then
				' Decimal.Equals compares values, so 10.0 and 10.00 count as equal. A NULL column
				' matches only a DBNull original.
				If Not (m__QuoteGSTOriginal.Equals(GetNullableDecimal(qQuoteSelect26, 11)))   Then
					GoTo CondEvalLblqQuote1
				End If
				If Not (m__QuoteFreightOriginal.Equals(GetNullableDecimal(qQuoteSelect26, 12)))   Then
					GoTo CondEvalLblqQuote1
				End If
				If Not (StringUtil.ObjectStringEquals(m__QuoteProfIndemnityOriginal,  dsDefault.Db.GetString(qQuoteSelect26, 13)))   Then
					GoTo CondEvalLblqQuote1
				End If
				If Not (StringUtil.ObjectStringEquals(m__QuoteCurrencyVariationOriginal,  dsDefault.Db.GetString(qQuoteSelect26, 14)))   Then
					GoTo CondEvalLblqQuote1
				End If
				If Not (StringUtil.ObjectStringEquals(m__QuoteLostToOriginal,  dsDefault.Db.GetString(qQuoteSelect26, 15)))   Then
					GoTo CondEvalLblqQuote1
				End If
				GoTo CondEvalEndIfLblqQuote1
CondEvalLblqQuote1:
				_Condition = True
CondEvalEndIfLblqQuote1:
			End If
			If (Not _Condition) Then
				If Not (m__QuoteIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(qQuoteSelect26, 16)))   Then
					GoTo CondEvalLblqQuote2
				End If
				' The ID originals are Int64 values in the row and the database values are read
				' with GetInt64, so Equals compares like types.
				If Not (m__StageIDOriginal.Equals(dsDefault.Db.GetInt64(qQuoteSelect26, 17)))   Then
					GoTo CondEvalLblqQuote2
				End If
				If Not (m__ReferralIDOriginal.Equals(dsDefault.Db.GetInt64(qQuoteSelect26, 18)))   Then
					GoTo CondEvalLblqQuote2
				End If
				If Not (m__PaymentIDOriginal.Equals(dsDefault.Db.GetInt64(qQuoteSelect26, 19)))   Then
					GoTo CondEvalLblqQuote2
				End If
				If Not (m__TradingNameIDOriginal.Equals(dsDefault.Db.GetInt64(qQuoteSelect26, 20)))   Then
					GoTo CondEvalLblqQuote2
				End If
				GoTo CondEvalEndIfLblqQuote2
CondEvalLblqQuote2:
				_Condition = True
CondEvalEndIfLblqQuote2:
			End If
			If (Not _Condition) Then
				If Not (m__qQuoteCustomerCompanyCompanyIDOriginal.Equals(dsDefault.Db.GetInt64(qQuoteSelect26, 21))) Then
					GoTo CondEvalLblqQuote3
				End If
				If Not (m__qCustomerContactContactIDOriginal.Equals(dsDefault.Db.GetInt64(qQuoteSelect26, 22))) Then
					GoTo CondEvalLblqQuote3
				End If
				If Not (m__qEmployeeContactContactIDOriginal.Equals(dsDefault.Db.GetInt64(qQuoteSelect26, 23))) Then
					GoTo CondEvalLblqQuote3
				End If
				GoTo CondEvalEndIfLblqQuote3
CondEvalLblqQuote3:
				_Condition = True
CondEvalEndIfLblqQuote3:
			End If

		   ' Example: someone else changed QuoteLostTo after this row was loaded. Group three
		   ' jumps to its label, _Condition becomes True, and the write stops with the waschg
		   ' message.
		   If (_Condition) Then
 				qQuoteSelect26.Close()
			    Throw New qQuoteDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("qQuote")))
	  	   End If

		   qQuoteSelect26.Close()

		 End If

    End Sub 'CheckOptimisticConcurrencyQquote

    ''' <summary>
    ''' Writes an added row. The steps run in a fixed order: the concurrency check (a no-op for
    ''' inserts), the lookup checks that also fill names and total, the qQuoteUpdating event, then
    ''' the INSERT. The batch ends with SELECT SCOPE_IDENTITY() to return the new key.
    ''' </summary>
    Private Sub InsertQquote()
        Dim cmqQuoteSave29 As ReadWriteCommand
        Dim qQuoteSave29 As System.Data.IDataReader

        CheckOptimisticConcurrencyQquote()
        CheckExtendedTableQquote()
        AfterConfirmQquote()
        cmqQuoteSave29 = connDefault.GetCommand("INSERT INTO [qQuote] ([QuoteNo], [QuoteDescription], [QuoteDateTime], " & _
        "[QuoteEstConversionDate], [QuoteEstSuccessRate], [QuoteActConversionDate], " & _
        "[QuoteMessage], [QuoteColourLetterHead], [QuotePrintTermsConditions], [QuoteIsVerbal], " & _
        "[QuoteGST], [QuoteFreight], [QuoteProfIndemnity], [QuoteCurrencyVariation], [QuoteLostTo], " & _
        "[QuoteIsActive], [StageID], [ReferralID], [PaymentID], [TradingNameID], " & _
        "[qQuoteCustomerCompanyCompanyID], [qCustomerContactContactID], [qEmployeeContactContactID]) " & _
        "VALUES (@QuoteNo, @QuoteDescription, @QuoteDateTime, @QuoteEstConversionDate, " & _
        "@QuoteEstSuccessRate, @QuoteActConversionDate, @QuoteMessage, @QuoteColourLetterHead, " & _
        "@QuotePrintTermsConditions, @QuoteIsVerbal, @QuoteGST, @QuoteFreight, @QuoteProfIndemnity, " & _
        "@QuoteCurrencyVariation, @QuoteLostTo, @QuoteIsActive, @StageID, @ReferralID, " & _
        "@PaymentID, @TradingNameID, @qQuoteCustomerCompanyCompanyID, @qCustomerContactContactID, @qEmployeeContactContactID); SELECT SCOPE_IDENTITY()", False)

        ' Parameters are added in the order of the VALUES list and set by that position below. A
        ' new column needs both lists changed together.
        If cmqQuoteSave29.IDbCommand.Parameters.Count = 0 Then
            ' String parameters carry lengths of 50, 500, 1000 and 250, and the two money values
            ' use DbType.Currency.
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteNo", DbType.AnsiString, 50))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteDescription", DbType.AnsiString, 500))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteDateTime", DbType.DateTime))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteEstConversionDate", DbType.DateTime))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteEstSuccessRate", DbType.Int16))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteActConversionDate", DbType.DateTime))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMessage", DbType.AnsiString, 1000))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteColourLetterHead", DbType.Boolean))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePrintTermsConditions", DbType.Boolean))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteIsVerbal", DbType.Boolean))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteGST", DbType.Currency))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFreight", DbType.Currency))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteProfIndemnity", DbType.AnsiString, 250))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteCurrencyVariation", DbType.AnsiString, 250))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteLostTo", DbType.AnsiString, 250))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteIsActive", DbType.Boolean))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))
            cmqQuoteSave29.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))
        End If
        ' Two ErrorMask bits are OR-ed into the command before it runs. After the run, the method
        ' reads the command's ForeignKeyError and DupKey flags.
        cmqQuoteSave29.ErrorMask = cmqQuoteSave29.ErrorMask Or CType(2, ErrorMask)
        cmqQuoteSave29.ErrorMask = cmqQuoteSave29.ErrorMask Or CType(16, ErrorMask)
        cmqQuoteSave29.SetParameter(0, rowqQuote.Item("QuoteNo"))
        cmqQuoteSave29.SetParameter(1, rowqQuote.Item("QuoteDescription"))
        ' Date values go through SetParameterDateTimeObject instead of SetParameter.
        cmqQuoteSave29.SetParameterDateTimeObject(2, rowqQuote.Item("QuoteDateTime"))
        cmqQuoteSave29.SetParameterDateTimeObject(3, rowqQuote.Item("QuoteEstConversionDate"))
        cmqQuoteSave29.SetParameter(4, rowqQuote.Item("QuoteEstSuccessRate"))
        cmqQuoteSave29.SetParameterDateTimeObject(5, rowqQuote.Item("QuoteActConversionDate"))
        cmqQuoteSave29.SetParameter(6, rowqQuote.Item("QuoteMessage"))
        cmqQuoteSave29.SetParameter(7, rowqQuote.Item("QuoteColourLetterHead"))
        cmqQuoteSave29.SetParameter(8, rowqQuote.Item("QuotePrintTermsConditions"))
        cmqQuoteSave29.SetParameter(9, rowqQuote.Item("QuoteIsVerbal"))
        cmqQuoteSave29.SetParameter(10, rowqQuote.Item("QuoteGST"))
        cmqQuoteSave29.SetParameter(11, rowqQuote.Item("QuoteFreight"))
        cmqQuoteSave29.SetParameter(12, rowqQuote.Item("QuoteProfIndemnity"))
        cmqQuoteSave29.SetParameter(13, rowqQuote.Item("QuoteCurrencyVariation"))
        cmqQuoteSave29.SetParameter(14, rowqQuote.Item("QuoteLostTo"))
        cmqQuoteSave29.SetParameter(15, rowqQuote.Item("QuoteIsActive"))
        cmqQuoteSave29.SetParameter(16, rowqQuote.Item("StageID"))
        cmqQuoteSave29.SetParameter(17, rowqQuote.Item("ReferralID"))
        cmqQuoteSave29.SetParameter(18, rowqQuote.Item("PaymentID"))
        cmqQuoteSave29.SetParameter(19, rowqQuote.Item("TradingNameID"))
        cmqQuoteSave29.SetParameter(20, rowqQuote.Item("qQuoteCustomerCompanyCompanyID"))
        cmqQuoteSave29.SetParameter(21, rowqQuote.Item("qCustomerContactContactID"))
        cmqQuoteSave29.SetParameter(22, rowqQuote.Item("qEmployeeContactContactID"))

        ' FetchData runs the INSERT batch and returns a reader on the SCOPE_IDENTITY result.
        qQuoteSave29 = cmqQuoteSave29.FetchData()
        If Not cmqQuoteSave29.ForeignKeyError AndAlso Not cmqQuoteSave29.DupKey Then
            ' SCOPE_IDENTITY returns a numeric value that the reader gives as Decimal, so it is
            ' read with GetDecimal and converted to Int64. Storing it in the row lets the caller
            ' see the new key after Update.
            rowqQuote.QuoteID = Convert.ToInt64(qQuoteSave29.GetDecimal(0))
        End If
        qQuoteSave29.Close()
        ' A foreign-key failure goes to CheckIntegrityErrorsQquote, which always throws, so the
        ' event below is not raised in that case.
        If cmqQuoteSave29.ForeignKeyError Then
            CheckIntegrityErrorsQquote()
        End If
        If cmqQuoteSave29.DupKey Then
            ' A duplicate key surfaces as a ConstraintException whose message is the table name
            ' from the Tables resources.
            Throw New ConstraintException(resourceManagerTables.GetString("qQuote"))
        End If
        ' qQuoteUpdated is raised after the INSERT, when the row already carries its new QuoteID.
        OnqQuoteUpdated(New qQuoteEventArgs(rowqQuote, StatementType.Insert))
        EndLevelQquote()

    End Sub 'InsertQquote


	''' <summary>
	''' Writes a modified row. It runs the same checks and event as InsertQquote, then an UPDATE
	''' keyed on QuoteID.
	''' </summary>
	Private Sub UpdateQquote()
        Dim cmqQuoteSave119 As ReadWriteCommand

        CheckOptimisticConcurrencyQquote()
        CheckExtendedTableQquote()
        AfterConfirmQquote()
        cmqQuoteSave119 = connDefault.GetCommand("UPDATE [qQuote] SET [QuoteNo]=@QuoteNo, [QuoteDescription]=@QuoteDescription, [QuoteDateTime]=@QuoteDateTime, " & _
                 "[QuoteEstConversionDate]=@QuoteEstConversionDate, [QuoteEstSuccessRate]=@QuoteEstSuccessRate, [QuoteActConversionDate]=@QuoteActConversionDate, " & _
                 "[QuoteMessage]=@QuoteMessage, [QuoteColourLetterHead]=@QuoteColourLetterHead, [QuotePrintTermsConditions]=@QuotePrintTermsConditions, " & _
                 "[QuoteIsVerbal]=@QuoteIsVerbal, [QuoteGST]=@QuoteGST, [QuoteFreight]=@QuoteFreight, [QuoteProfIndemnity]=@QuoteProfIndemnity, " & _
                 "[QuoteCurrencyVariation]=@QuoteCurrencyVariation, [QuoteLostTo]=@QuoteLostTo, [QuoteIsActive]=@QuoteIsActive, [StageID]=@StageID, " & _
                 "[ReferralID]=@ReferralID, [PaymentID]=@PaymentID, [TradingNameID]=@TradingNameID, [qQuoteCustomerCompanyCompanyID]=@qQuoteCustomerCompanyCompanyID, " & _
                 "[qCustomerContactContactID]=@qCustomerContactContactID, [qEmployeeContactContactID]=@qEmployeeContactContactID  WHERE [QuoteID] = @QuoteID", False)
        If cmqQuoteSave119.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteNo", DbType.AnsiString, 50))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteDescription", DbType.AnsiString, 500))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteDateTime", DbType.DateTime))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteEstConversionDate", DbType.DateTime))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteEstSuccessRate", DbType.Int16))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteActConversionDate", DbType.DateTime))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMessage", DbType.AnsiString, 1000))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteColourLetterHead", DbType.Boolean))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePrintTermsConditions", DbType.Boolean))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteIsVerbal", DbType.Boolean))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteGST", DbType.Currency))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFreight", DbType.Currency))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteProfIndemnity", DbType.AnsiString, 250))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteCurrencyVariation", DbType.AnsiString, 250))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteLostTo", DbType.AnsiString, 250))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteIsActive", DbType.Boolean))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))
            ' @QuoteID comes last because it belongs to the WHERE clause. Its position, 23, must
            ' match the SetParameter call below.
            cmqQuoteSave119.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
        End If
        ' Only the ForeignKeyError flag is checked after this statement.
        cmqQuoteSave119.ErrorMask = cmqQuoteSave119.ErrorMask Or CType(2, ErrorMask)
        cmqQuoteSave119.SetParameter(0, rowqQuote.Item("QuoteNo"))
        cmqQuoteSave119.SetParameter(1, rowqQuote.Item("QuoteDescription"))
        cmqQuoteSave119.SetParameterDateTimeObject(2, rowqQuote.Item("QuoteDateTime"))
        cmqQuoteSave119.SetParameterDateTimeObject(3, rowqQuote.Item("QuoteEstConversionDate"))
        cmqQuoteSave119.SetParameter(4, rowqQuote.Item("QuoteEstSuccessRate"))
        cmqQuoteSave119.SetParameterDateTimeObject(5, rowqQuote.Item("QuoteActConversionDate"))
        cmqQuoteSave119.SetParameter(6, rowqQuote.Item("QuoteMessage"))
        cmqQuoteSave119.SetParameter(7, rowqQuote.Item("QuoteColourLetterHead"))
        cmqQuoteSave119.SetParameter(8, rowqQuote.Item("QuotePrintTermsConditions"))
        cmqQuoteSave119.SetParameter(9, rowqQuote.Item("QuoteIsVerbal"))
        cmqQuoteSave119.SetParameter(10, rowqQuote.Item("QuoteGST"))
        cmqQuoteSave119.SetParameter(11, rowqQuote.Item("QuoteFreight"))
        cmqQuoteSave119.SetParameter(12, rowqQuote.Item("QuoteProfIndemnity"))
        cmqQuoteSave119.SetParameter(13, rowqQuote.Item("QuoteCurrencyVariation"))
        cmqQuoteSave119.SetParameter(14, rowqQuote.Item("QuoteLostTo"))
        cmqQuoteSave119.SetParameter(15, rowqQuote.Item("QuoteIsActive"))
        cmqQuoteSave119.SetParameter(16, rowqQuote.Item("StageID"))
        cmqQuoteSave119.SetParameter(17, rowqQuote.Item("ReferralID"))
        cmqQuoteSave119.SetParameter(18, rowqQuote.Item("PaymentID"))
        cmqQuoteSave119.SetParameter(19, rowqQuote.Item("TradingNameID"))
        cmqQuoteSave119.SetParameter(20, rowqQuote.Item("qQuoteCustomerCompanyCompanyID"))
        cmqQuoteSave119.SetParameter(21, rowqQuote.Item("qCustomerContactContactID"))
        cmqQuoteSave119.SetParameter(22, rowqQuote.Item("qEmployeeContactContactID"))
        cmqQuoteSave119.SetParameter(23, rowqQuote.Item("QuoteID"))

        ' ExecuteStmt runs the UPDATE without a reader, since the statement returns no rows.
        cmqQuoteSave119.ExecuteStmt()
        If cmqQuoteSave119.ForeignKeyError Then
            CheckIntegrityErrorsQquote()
        End If
        OnqQuoteUpdated(New qQuoteEventArgs(rowqQuote, StatementType.Update))
        EndLevelQquote()

    End Sub 'UpdateQquote


    ''' <summary>
    ''' Removes the stored quote for a row that Update found in the Deleted state. It runs the
    ''' concurrency check, refreshes names and total without failing on missing lookups, raises
    ''' qQuoteUpdating, then runs the DELETE. A foreign-key error goes to CheckDeleteErrorsQquote.
    ''' </summary>
    Private Sub Delete()
        Dim cmqQuoteDelete147 As ReadWriteCommand
		' Set explicitly so the concurrency check runs and qQuoteUpdating reports Delete.
		Gx_mode = StatementType.Delete

		CheckOptimisticConcurrencyQquote()
        OnDeleteControlsQquote()

        AfterConfirmQquote()

		' Delete the main record
        cmqQuoteDelete147 = connDefault.GetCommand("DELETE FROM [qQuote]  WHERE [QuoteID] = @QuoteID", False)
        If cmqQuoteDelete147.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteDelete147.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
        End If
		cmqQuoteDelete147.ErrorMask = cmqQuoteDelete147.ErrorMask Or CType(2, ErrorMask)
        cmqQuoteDelete147.SetParameter(0, rowqQuote.Item("QuoteID"))

        cmqQuoteDelete147.ExecuteStmt()
		If cmqQuoteDelete147.ForeignKeyError Then
        ' The DELETE is sent first and dependent rows are looked up only when the database reports
        ' a foreign-key error.
        CheckDeleteErrorsQquote()
		End If
    	' The Delete event is raised after the statement and before the row is marked deleted in
    	' the DataSet.
    	OnqQuoteUpdated(New qQuoteEventArgs(rowqQuote, StatementType.Delete))

        ' Delete the row from the DataSet
        rowqQuote.Delete()

        sMode36 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelQquote()
        Gx_mode = sMode36

    End Sub 'Delete
    
    
    ''' <summary>
    ''' Same lookups as LoadQquote, on its own command pairs. Delete handlers see the total and
    ''' names, and a missing company or contact does not stop the delete.
    ''' </summary>
    Private Sub OnDeleteControlsQquote()
        Dim cmqQuoteSelect148 As ReadWriteCommand
        Dim qQuoteSelect148 As System.Data.IDataReader
        Dim cmqQuoteSelect149 As ReadWriteCommand
        Dim qQuoteSelect149 As System.Data.IDataReader
        Dim cmqQuoteSelect150 As ReadWriteCommand
        Dim qQuoteSelect150 As System.Data.IDataReader

        GetQuoteTotalValue(rowqQuote.QuoteID)
        cmqQuoteSelect148 = connDefault.GetCommand("SELECT [CompanyName] AS qQuoteCustomerCompanyCompanyName FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @qQuoteCustomerCompanyCompanyID ", False)
        If cmqQuoteSelect148.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect148.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))
            
        End If
        cmqQuoteSelect148.SetParameter(0, rowqQuote.Item("qQuoteCustomerCompanyCompanyID"))
        qQuoteSelect148 = cmqQuoteSelect148.FetchData()
        If cmqQuoteSelect148.HasMoreRows Then
            rowqQuote.Item("qQuoteCustomerCompanyCompanyName") = dsDefault.Db.GetString(qQuoteSelect148, 0)
        End If
        qQuoteSelect148.Close()
        cmqQuoteSelect149 = connDefault.GetCommand("SELECT [ContactFirstName] AS qCustomerContactContactFirstName, [ContactLastName] AS qCustomerContactContactLastName, [ContactEmail] AS qCustomerContactContactEmail, [ContactPhone1] AS qCustomerContactContactPhone1, [ContactFax] AS qCustomerContactContactFax FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @qCustomerContactContactID ", False)
        If cmqQuoteSelect149.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect149.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))
            
        End If
        cmqQuoteSelect149.SetParameter(0, rowqQuote.Item("qCustomerContactContactID"))
        qQuoteSelect149 = cmqQuoteSelect149.FetchData()
        If cmqQuoteSelect149.HasMoreRows Then
            rowqQuote.Item("qCustomerContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect149, 0)
            rowqQuote.Item("qCustomerContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect149, 1)
            rowqQuote.Item("qCustomerContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect149, 2)
            rowqQuote.Item("qCustomerContactContactPhone1") = dsDefault.Db.GetString(qQuoteSelect149, 3)
            rowqQuote.Item("qCustomerContactContactFax") = dsDefault.Db.GetString(qQuoteSelect149, 4)
        End If
        qQuoteSelect149.Close()
        cmqQuoteSelect150 = connDefault.GetCommand("SELECT [ContactFirstName] AS qEmployeeContactContactFirstName, [ContactLastName] AS qEmployeeContactContactLastName, [ContactEmail] AS qEmployeeContactContactEmail, [ContactPosition] AS qEmployeeContactContactPosition FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @qEmployeeContactContactID ", False)
        If cmqQuoteSelect150.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect150.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))
            
        End If
        cmqQuoteSelect150.SetParameter(0, rowqQuote.Item("qEmployeeContactContactID"))
        qQuoteSelect150 = cmqQuoteSelect150.FetchData()
        If cmqQuoteSelect150.HasMoreRows Then
            rowqQuote.Item("qEmployeeContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect150, 0)
            rowqQuote.Item("qEmployeeContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect150, 1)
            rowqQuote.Item("qEmployeeContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect150, 2)
            rowqQuote.Item("qEmployeeContactContactPosition") = dsDefault.Db.GetString(qQuoteSelect150, 3)
        End If
        qQuoteSelect150.Close()
        
    End Sub 'OnDeleteControlsQquote


	''' <summary>
	''' Runs after the DELETE reported a foreign-key error. It looks for one qQuoteFollowup row and
	''' then one qQuoteItem row that still reference the quote, and throws the matching
	''' InvalidDeleteException with the del resource message for the first one it finds. TOP 1 keeps
	''' each probe to a single row.
	''' </summary>
	Private Sub CheckDeleteErrorsQquote()
        Dim cmqQuoteSelect151 As ReadWriteCommand
        Dim qQuoteSelect151 As System.Data.IDataReader
        Dim cmqQuoteSelect152 As ReadWriteCommand
        Dim qQuoteSelect152 As System.Data.IDataReader

		cmqQuoteSelect151 = connDefault.GetCommand("SELECT TOP 1 [QuoteFollowupID] FROM [qQuoteFollowup] WITH (NOLOCK) WHERE [QuoteID] = @QuoteID ", False)
		If cmqQuoteSelect151.IDbCommand.Parameters.Count = 0 Then
		   	cmqQuoteSelect151.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))

		End If
		cmqQuoteSelect151.SetParameter(0, rowqQuote.Item("QuoteID"))
		qQuoteSelect151 = cmqQuoteSelect151.FetchData()

  		If cmqQuoteSelect151.HasMoreRows Then

			qQuoteSelect151.Close()
			  Throw New qQuoteFollowupInvalidDeleteException(System.String.Format(resourceManager.GetString("del"), "qQuoteFollowup"))

	    End If

	    qQuoteSelect151.Close()
        cmqQuoteSelect152 = connDefault.GetCommand("SELECT TOP 1 [QuoteItemID] FROM [qQuoteItem] WITH (NOLOCK) WHERE [QuoteID] = @QuoteID ", False)
        If cmqQuoteSelect152.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect152.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))

        End If
        cmqQuoteSelect152.SetParameter(0, rowqQuote.Item("QuoteID"))
        qQuoteSelect152 = cmqQuoteSelect152.FetchData()
        If cmqQuoteSelect152.HasMoreRows Then
            qQuoteSelect152.Close()
            Throw New qQuoteItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qQuoteItem"))

        End If

        qQuoteSelect152.Close()

    End Sub 'CheckDeleteErrorsQquote

 
	''' <summary>
	''' Finishes the work on one row by resetting IsModified. Insert, update and delete all end
	''' here.
	''' </summary>
	Private Sub EndLevelQquote()
 		' Reset modified control
	    Me.IsModified = 0

	End Sub 'EndLevelQquote


    ''' <summary>
    ''' Builds and runs the joined query filtered on the key in rowqQuote, copies the first result
    ''' row into rowqQuote, and hands over to LoadDataQquote. A maxRows below 0 means no limit.
    ''' </summary>
    Private Sub ScanByQuoteID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[QuoteID] = @QuoteID"
		' Three query forms. A maxRows below 0 gives no limit; startRow 0 with a limit uses TOP; a
		' later start wraps the query in ROW_NUMBER ordered by QuoteID. Example: startRow 20 and
		' maxRows 10 give DK_PAGENUM BETWEEN 21 AND 30.
		If maxRows >= 0 Then

			If startRow = 0 Then

				' The INNER JOINs drop any quote whose company or either contact row is missing,
				' so no fill can load such a quote.
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				' DK_PAGENUM comes last in SELECT *, after index 33, so the indices in
				' ScanLoadQquote still hold for paged queries.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       ' Only the filter value is a parameter. The TOP count and the row range are written into
       ' the text from Integer arguments.
       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteSelect11.IDbCommand.Parameters.Count = 0 Then
		    cmqQuoteSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))

		End If
        cmqQuoteSelect11.SetParameter(0, rowqQuote.Item("QuoteID"))
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		' RcdFound36 is cleared so that ScanLoadQquote alone decides whether LoadDataQquote adds
		' anything.
		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanByQuoteID


    ''' <summary>
    ''' Same three query forms as ScanByQuoteID, filtered on TradingNameID. The value comes from
    ''' rowqQuote, where the public fill method stored it.
    ''' </summary>
    Private Sub ScanByTradingNameID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[TradingNameID] = @TradingNameID"
		If maxRows >= 0 Then

			If startRow = 0 Then

				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				' startRow + maxRows is checked Integer arithmetic in VB, so a sum above
				' Integer.MaxValue throws OverflowException while the SQL is being built.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteSelect11.IDbCommand.Parameters.Count = 0 Then
		    cmqQuoteSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))

		End If
        cmqQuoteSelect11.SetParameter(0, rowqQuote.Item("TradingNameID"))
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanByTradingNameID


    ''' <summary>
    ''' Payment-filtered scan. It differs from the others only in the WHERE column and its
    ''' parameter.
    ''' </summary>
    Private Sub ScanByPaymentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[PaymentID] = @PaymentID"
		If maxRows >= 0 Then

			If startRow = 0 Then

				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteSelect11.IDbCommand.Parameters.Count = 0 Then
		    cmqQuoteSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))

		End If
        cmqQuoteSelect11.SetParameter(0, rowqQuote.Item("PaymentID"))
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanByPaymentID


    Private Sub ScanByReferralID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[ReferralID] = @ReferralID"
		If maxRows >= 0 Then

			If startRow = 0 Then

				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteSelect11.IDbCommand.Parameters.Count = 0 Then
		    cmqQuoteSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", DbType.Int64))

		End If
        cmqQuoteSelect11.SetParameter(0, rowqQuote.Item("ReferralID"))
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanByReferralID


    Private Sub ScanByStageID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[StageID] = @StageID"
		If maxRows >= 0 Then

			If startRow = 0 Then

				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteSelect11.IDbCommand.Parameters.Count = 0 Then
		    cmqQuoteSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))

		End If
        cmqQuoteSelect11.SetParameter(0, rowqQuote.Item("StageID"))
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanByStageID


    ''' <summary>
    ''' Company-filtered scan. The filter is on the quote's own column, so the join to xCompanies
    ''' still applies.
    ''' </summary>
    Private Sub ScanByqQuoteCustomerCompanyCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[qQuoteCustomerCompanyCompanyID] = @qQuoteCustomerCompanyCompanyID"
		If maxRows >= 0 Then

			If startRow = 0 Then

				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteSelect11.IDbCommand.Parameters.Count = 0 Then
		    cmqQuoteSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qQuoteCustomerCompanyCompanyID", DbType.Int64))

		End If
        cmqQuoteSelect11.SetParameter(0, rowqQuote.Item("qQuoteCustomerCompanyCompanyID"))
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanByqQuoteCustomerCompanyCompanyID


    ''' <summary>
    ''' Employee-contact scan, filtered on the column that also feeds the T4 join.
    ''' </summary>
    Private Sub ScanByqEmployeeContactContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[qEmployeeContactContactID] = @qEmployeeContactContactID"
		If maxRows >= 0 Then

			If startRow = 0 Then

				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteSelect11.IDbCommand.Parameters.Count = 0 Then
		    cmqQuoteSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qEmployeeContactContactID", DbType.Int64))

		End If
        cmqQuoteSelect11.SetParameter(0, rowqQuote.Item("qEmployeeContactContactID"))
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanByqEmployeeContactContactID


    ''' <summary>
    ''' Customer-contact scan, filtered on the column that also feeds the T3 join.
    ''' </summary>
    Private Sub ScanByqCustomerContactContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[qCustomerContactContactID] = @qCustomerContactContactID"
		If maxRows >= 0 Then

			If startRow = 0 Then

				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteSelect11.IDbCommand.Parameters.Count = 0 Then
		    cmqQuoteSelect11.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qCustomerContactContactID", DbType.Int64))

		End If
        cmqQuoteSelect11.SetParameter(0, rowqQuote.Item("qCustomerContactContactID"))
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanByqCustomerContactContactID


    ''' <summary>
    ''' Unfiltered scan. m_WhereString is empty, so the same templates select all joined quotes, and
    ''' the command takes no parameter.
    ''' </summary>
    Private Sub ScanStartQquote(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		If maxRows >= 0 Then

			If startRow = 0 Then

				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString36 & "  FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM  " & _
				  " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
				scmdbuf = "SELECT " & m_SelectString36 & " FROM ((([qQuote] TM1 WITH (NOLOCK) INNER JOIN [xCompanies] T2 WITH (NOLOCK) ON T2.[CompanyID] = TM1.[qQuoteCustomerCompanyCompanyID]) INNER JOIN [xContacts] T3 WITH (NOLOCK) ON T3.[ContactID] = TM1.[qCustomerContactContactID]) INNER JOIN [xContacts] T4 WITH (NOLOCK) ON T4.[ContactID] = TM1.[qEmployeeContactContactID])" & m_WhereString & " ORDER BY TM1.[QuoteID] "
		End If

       cmqQuoteSelect11 = connDefault.GetCommand(scmdbuf, False)
		qQuoteSelect11 = cmqQuoteSelect11.FetchData()

		RcdFound36 = 0
	   	ScanLoadQquote()
		LoadDataQquote(maxRows)

    End Sub 'ScanStartQquote


    ''' <summary>
    ''' Advances the open reader. After the last row Read returns False, which clears HasMoreRows,
    ''' so ScanLoadQquote leaves RcdFound36 at 0 and the loop in LoadDataQquote ends.
    ''' </summary>
    Private Sub ScanNextQquote()
		cmqQuoteSelect11.HasMoreRows = qQuoteSelect11.Read()
		RcdFound36 = 0
	   	ScanLoadQquote()
    End Sub 'ScanNextQquote


	''' <summary>
	''' Copies the reader's current row into rowqQuote by column index, in m_SelectString36 order,
	''' and sets RcdFound36 to 1. When there is no current row, no column is changed.
	''' </summary>
	Private Sub ScanLoadQquote()
   		' Gx_mode becomes Select on every call, even when no row is read.
   		Gx_mode = StatementType.Select
		If cmqQuoteSelect11.HasMoreRows Then
			RcdFound36 = 1

			rowqQuote.Item("QuoteID") = dsDefault.Db.GetInt64(qQuoteSelect11, 0)
			rowqQuote.Item("QuoteNo") = dsDefault.Db.GetString(qQuoteSelect11, 1)
			rowqQuote.Item("QuoteDescription") = dsDefault.Db.GetString(qQuoteSelect11, 2)
			rowqQuote.Item("QuoteDateTime") = dsDefault.Db.GetDateTime(qQuoteSelect11, 3)
			rowqQuote.Item("QuoteEstConversionDate") = dsDefault.Db.GetDateTime(qQuoteSelect11, 4)
			rowqQuote.Item("QuoteEstSuccessRate") = dsDefault.Db.GetInt16(qQuoteSelect11, 5)
			rowqQuote.Item("QuoteActConversionDate") = dsDefault.Db.GetDateTime(qQuoteSelect11, 6)
			rowqQuote.Item("QuoteMessage") = dsDefault.Db.GetString(qQuoteSelect11, 7)
			rowqQuote.Item("QuoteColourLetterHead") = dsDefault.Db.GetBoolean(qQuoteSelect11, 8)
			rowqQuote.Item("QuotePrintTermsConditions") = dsDefault.Db.GetBoolean(qQuoteSelect11, 9)
			rowqQuote.Item("QuoteIsVerbal") = dsDefault.Db.GetBoolean(qQuoteSelect11, 10)
			' The nullable money columns keep NULL as DBNull here as well.
			rowqQuote.Item("QuoteGST") = GetNullableDecimal(qQuoteSelect11, 11)
			rowqQuote.Item("QuoteFreight") = GetNullableDecimal(qQuoteSelect11, 12)
			rowqQuote.Item("QuoteProfIndemnity") = dsDefault.Db.GetString(qQuoteSelect11, 13)
			rowqQuote.Item("QuoteCurrencyVariation") = dsDefault.Db.GetString(qQuoteSelect11, 14)
			rowqQuote.Item("QuoteLostTo") = dsDefault.Db.GetString(qQuoteSelect11, 15)
			rowqQuote.Item("qQuoteCustomerCompanyCompanyName") = dsDefault.Db.GetString(qQuoteSelect11, 16)
			rowqQuote.Item("qCustomerContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect11, 17)
			rowqQuote.Item("qCustomerContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect11, 18)
			rowqQuote.Item("qCustomerContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect11, 19)
			rowqQuote.Item("qCustomerContactContactPhone1") = dsDefault.Db.GetString(qQuoteSelect11, 20)
			rowqQuote.Item("qCustomerContactContactFax") = dsDefault.Db.GetString(qQuoteSelect11, 21)
			rowqQuote.Item("qEmployeeContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect11, 22)
			rowqQuote.Item("qEmployeeContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect11, 23)
			rowqQuote.Item("qEmployeeContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect11, 24)
			rowqQuote.Item("qEmployeeContactContactPosition") = dsDefault.Db.GetString(qQuoteSelect11, 25)
            ' Indices 26 to 33 are the quote columns listed after the joined names in
            ' m_SelectString36.
            rowqQuote.Item("QuoteIsActive") = dsDefault.Db.GetBoolean(qQuoteSelect11, 26)
            rowqQuote.Item("StageID") = dsDefault.Db.GetInt64(qQuoteSelect11, 27)
            rowqQuote.Item("ReferralID") = dsDefault.Db.GetInt64(qQuoteSelect11, 28)
            rowqQuote.Item("PaymentID") = dsDefault.Db.GetInt64(qQuoteSelect11, 29)
            rowqQuote.Item("TradingNameID") = dsDefault.Db.GetInt64(qQuoteSelect11, 30)
            rowqQuote.Item("qQuoteCustomerCompanyCompanyID") = dsDefault.Db.GetInt64(qQuoteSelect11, 31)
            rowqQuote.Item("qCustomerContactContactID") = dsDefault.Db.GetInt64(qQuoteSelect11, 32)
            rowqQuote.Item("qEmployeeContactContactID") = dsDefault.Db.GetInt64(qQuoteSelect11, 33)
			rowqQuote.Item("qQuoteCustomerCompanyCompanyName") = dsDefault.Db.GetString(qQuoteSelect11, 16)
			rowqQuote.Item("qCustomerContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect11, 17)
			rowqQuote.Item("qCustomerContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect11, 18)
			rowqQuote.Item("qCustomerContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect11, 19)
			rowqQuote.Item("qCustomerContactContactPhone1") = dsDefault.Db.GetString(qQuoteSelect11, 20)
			rowqQuote.Item("qCustomerContactContactFax") = dsDefault.Db.GetString(qQuoteSelect11, 21)
			rowqQuote.Item("qEmployeeContactContactFirstName") = dsDefault.Db.GetString(qQuoteSelect11, 22)
			rowqQuote.Item("qEmployeeContactContactLastName") = dsDefault.Db.GetString(qQuoteSelect11, 23)
			rowqQuote.Item("qEmployeeContactContactEmail") = dsDefault.Db.GetString(qQuoteSelect11, 24)
			rowqQuote.Item("qEmployeeContactContactPosition") = dsDefault.Db.GetString(qQuoteSelect11, 25)
		End If

    End Sub 'ScanLoadQquote


	''' <summary>
	''' Closes the scan reader. LoadDataQquote calls it on every path, including an empty result.
	''' </summary>
	Private Sub ScanEndQquote()
		qQuoteSelect11.Close()
	End Sub 'ScanEndQquote


    ''' <summary>
    ''' Raises qQuoteUpdating with the current Gx_mode just before each write statement, after the
    ''' checks have passed.
    ''' </summary>
    Private Sub AfterConfirmQquote()
    	OnqQuoteUpdating(New qQuoteEventArgs(rowqQuote, Gx_mode))
    End Sub 'AfterConfirmQquote


    ''' <summary>
    ''' Called after each added row, so the next reader row is copied into a new row instead of over
    ''' one already in the table.
    ''' </summary>
    Private Sub CreateNewRowQquote()
		'   --- Initializes a new record row in the DataSet ---
		rowqQuote = qQuoteSet.qQuote.NewqQuoteRow()
	End Sub


    ''' <summary>
    ''' Unfiltered counterpart of the LoadBy methods, used by Fill and FillPage. It creates its own
    ''' detached row because no key has to be stored first.
    ''' </summary>
    Private Sub LoadChildQquote(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
		CreateNewRowQquote()

		
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        ' BeginLoadData suspends notifications, index upkeep and constraint checks while rows are
        ' added. EndLoadData turns them back on and can throw ConstraintException if the added
        ' rows break a constraint.
        qQuoteSet.qQuote.BeginLoadData()
        ScanStartQquote(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        ' EnforceConstraints is set back to the value read before loading.
        qQuoteSet.EnforceConstraints = isEnforced

	End Sub


    ''' <summary>
    ''' Moves the rows of the open scan into the table. Each pass adds the filled rowqQuote, makes a
    ''' new detached row and reads the next reader row, until the reader ends or maxRows rows are
    ''' added. Example: maxRows 10 with 25 matches adds 10 rows; maxRows -1 never equals the count,
    ''' so all 25 are added.
    ''' </summary>
    Private Sub LoadDataQquote(ByVal maxRows As Integer)
    	Dim recordCount As Integer = 0
		If (RcdFound36 <> 0) Then
			ScanLoadQquote()
			While ((RcdFound36 <> 0) AndAlso (recordCount <> maxRows))
				recordCount = recordCount + 1
		    	LoadRowQquote()
				CreateNewRowQquote()
				ScanNextQquote()
			End While
		End If
        ' The last ScanNextQquote leaves RcdFound36 at 0, so it is set back to 1 whenever at least
        ' one row was added. FillByQuoteID relies on this.
        If recordCount > 0 Then
            RcdFound36 = 1
        End If
		ScanEndQquote()
		' rowqQuote ends on the table's last row. If nothing was loaded but the set already held
		' rows, that is the last of those. With an empty table it stays the detached row.
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


    ''' <summary>
    ''' Wraps ScanByQuoteID in BeginLoadData and EndLoadData and restores EnforceConstraints. The
    ''' LoadBy methods below differ only in the Scan method they call.
    ''' </summary>
    Private Sub LoadByQuoteID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        qQuoteSet.qQuote.BeginLoadData()
		ScanByQuoteID(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        qQuoteSet.EnforceConstraints = isEnforced
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


    ''' <summary>
    ''' Customer-contact counterpart of LoadByQuoteID.
    ''' </summary>
    Private Sub LoadByqCustomerContactContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        qQuoteSet.qQuote.BeginLoadData()
		ScanByqCustomerContactContactID(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        qQuoteSet.EnforceConstraints = isEnforced
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


    ''' <summary>
    ''' Employee-contact counterpart of LoadByQuoteID.
    ''' </summary>
    Private Sub LoadByqEmployeeContactContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        qQuoteSet.qQuote.BeginLoadData()
		ScanByqEmployeeContactContactID(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        qQuoteSet.EnforceConstraints = isEnforced
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


    ''' <summary>
    ''' Company counterpart of LoadByQuoteID.
    ''' </summary>
    Private Sub LoadByqQuoteCustomerCompanyCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        qQuoteSet.qQuote.BeginLoadData()
		ScanByqQuoteCustomerCompanyCompanyID(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        qQuoteSet.EnforceConstraints = isEnforced
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


    ''' <summary>
    ''' Stage counterpart of LoadByQuoteID.
    ''' </summary>
    Private Sub LoadByStageID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        qQuoteSet.qQuote.BeginLoadData()
		ScanByStageID(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        qQuoteSet.EnforceConstraints = isEnforced
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


    ''' <summary>
    ''' Referral counterpart of LoadByQuoteID.
    ''' </summary>
    Private Sub LoadByReferralID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        qQuoteSet.qQuote.BeginLoadData()
		ScanByReferralID(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        qQuoteSet.EnforceConstraints = isEnforced
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


    ''' <summary>
    ''' Payment counterpart of LoadByQuoteID.
    ''' </summary>
    Private Sub LoadByPaymentID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        qQuoteSet.qQuote.BeginLoadData()
		ScanByPaymentID(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        qQuoteSet.EnforceConstraints = isEnforced
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


    ''' <summary>
    ''' Trading-name counterpart of LoadByQuoteID.
    ''' </summary>
    Private Sub LoadByTradingNameID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim isEnforced As Boolean
        ' Get the current ConstraintsEnforcement value and enforce on LoadData call
        ' Disable constraint check during data load
        isEnforced = qQuoteSet.EnforceConstraints
        qQuoteSet.qQuote.BeginLoadData()
		ScanByTradingNameID(startRow, maxRows)
        qQuoteSet.qQuote.EndLoadData()
        qQuoteSet.EnforceConstraints = isEnforced
		If qQuoteSet.qQuote.Count > 0 Then
			rowqQuote = qQuoteSet.qQuote(qQuoteSet.qQuote.Count - 1)
		End If
	End Sub


	''' <summary>
	''' AddqQuoteRow attaches the detached row, which stays in the Added state until AcceptChanges
	''' runs.
	''' </summary>
	Private Sub AddRowQquote()
		' Add the row to the DataSet
        qQuoteSet.qQuote.AddqQuoteRow(rowqQuote)
	End Sub

    ''' <summary>
    ''' Sets rowqQuote.QuoteTotalValue to the sum of price times quantity over the quote's
    ''' qQuoteItem rows. Example: 2 items at 12.50 and 3 at 4.00 give 25.00 plus 12.00, a total of
    ''' 37.00. A quote with no items gets 0. The result always goes to rowqQuote, so callers pass
    ''' rowqQuote.QuoteID.
    ''' </summary>
    Private Sub GetQuoteTotalValue(ByVal QuoteID As Int64)

        ' Reset value
        rowqQuote.QuoteTotalValue = 0D
        Dim cmqCalc As ReadWriteCommand
        Dim qCalc As System.Data.IDataReader

        ' QuoteItemID is selected but not read. Index 1 is the quantity and index 2 the price.
        cmqCalc = connDefault.GetCommand("SELECT [QuoteItemID], [QuoteItemQty], [QuoteItemPrice] FROM [qQuoteItem] WITH (NOLOCK) WHERE [QuoteID] = @QuoteID ", False)
        If cmqCalc.IDbCommand.Parameters.Count = 0 Then
            cmqCalc.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))

        End If
        cmqCalc.SetParameter(0, QuoteID)
        qCalc = cmqCalc.FetchData()

        Do While cmqCalc.HasMoreRows
            ' Quantity is read with GetInt32 and price with GetDecimal, so the product is a
            ' Decimal.
            m_QuoteItemTotalPrice = qCalc.GetDecimal(2) * qCalc.GetInt32(1)
            rowqQuote.QuoteTotalValue = rowqQuote.QuoteTotalValue + m_QuoteItemTotalPrice
            ' HasMoreRows is advanced by hand from Read, the same way ScanNextQquote does it.
            cmqCalc.HasMoreRows = qCalc.Read
        Loop

        qCalc.Close()

    End Sub

    ''' <summary>
    ''' Raised after each insert, update or delete statement, inside Update's transaction. A handler
    ''' that throws makes Update roll back.
    ''' </summary>
    Public Event qQuoteUpdated As qQuoteUpdateEventHandler

    Private Sub OnqQuoteUpdated(ByVal e As qQuoteEventArgs)
        ' qQuoteUpdatedEvent is the delegate field VB creates behind the event. It is Nothing when
        ' no handler is attached.
        If Not qQuoteUpdatedEvent Is Nothing Then
            RaiseEvent qQuoteUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each write statement, with the row and the mode about to run. A handler
    ''' exception stops the write and rolls back the transaction.
    ''' </summary>
    Public Event qQuoteUpdating As qQuoteUpdateEventHandler

    Private Sub OnqQuoteUpdating(ByVal e As qQuoteEventArgs)
        If Not qQuoteUpdatingEvent Is Nothing Then
            RaiseEvent qQuoteUpdating(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the DataStore built by InitializeMembers. Each public method that builds one
    ''' reaches this call through Finally, or, in Update's null case, before throwing.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()

    End Sub
    ''' <summary>
    ''' Resets the per-call state before each public call: the resource managers, the counters, the
    ''' originals and the transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance

        ' Reads the embedded Tables resources of this assembly, which supply the table names in
        ' exception messages.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        Me.RcdFound36 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False

        ' Each original starts as a new Object, which equals only itself, so until ReadRowQquote
        ' runs these placeholders match no database value.
        Me.m__QuoteNoOriginal = New Object()
        Me.m__QuoteDescriptionOriginal = New Object()
        Me.m__QuoteDateTimeOriginal = New Object()
        Me.m__QuoteEstConversionDateOriginal = New Object()
        Me.m__QuoteEstSuccessRateOriginal = New Object()
        Me.m__QuoteActConversionDateOriginal = New Object()
        Me.m__QuoteMessageOriginal = New Object()
        Me.m__QuoteColourLetterHeadOriginal = New Object()
        Me.m__QuotePrintTermsConditionsOriginal = New Object()
        Me.m__QuoteIsVerbalOriginal = New Object()
        Me.m__QuoteGSTOriginal = New Object()
        Me.m__QuoteFreightOriginal = New Object()
        Me.m__QuoteProfIndemnityOriginal = New Object()
        Me.m__QuoteCurrencyVariationOriginal = New Object()
        Me.m__QuoteLostToOriginal = New Object()
        Me.m__QuoteIsActiveOriginal = New Object()
        Me.m__StageIDOriginal = New Object()
        Me.m__ReferralIDOriginal = New Object()
        Me.m__PaymentIDOriginal = New Object()
        Me.m__TradingNameIDOriginal = New Object()
        Me.m__qQuoteCustomerCompanyCompanyIDOriginal = New Object()
        Me.m__qCustomerContactContactIDOriginal = New Object()
        Me.m__qEmployeeContactContactIDOriginal = New Object()
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        m_QuoteItemTotalPrice = 0


        ' Only an unset value, or one whose transaction has ended, is replaced by the slot's.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            ' Thread.GetData returns Nothing when the slot is empty, and the property then stays
            ' Nothing.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

#End Region


#Region " Event Params "
	''' <summary>
	''' Carries the row and the statement type to qQuoteUpdating and qQuoteUpdated handlers. Row is
	''' the row the adapter is writing, so edits a handler makes during qQuoteUpdating are in the
	''' values sent. Replacing Row through its setter does not change which row is written.
	''' </summary>
	Public Class qQuoteEventArgs : Inherits EventArgs
		Private m_statementType As StatementType
		Private m_dataRow As qQuoteDataSet.qQuoteRow

		Public Sub New(ByVal row As qQuoteDataSet.qQuoteRow, ByVal statementType As StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
		Get
			Return m_statementType
		End Get
		End Property

		Public Property Row() As qQuoteDataSet.qQuoteRow
		Get
			Return m_dataRow
		End Get
		Set(ByVal Value As qQuoteDataSet.qQuoteRow)
		    m_dataRow  = value
		End Set
		End Property
	End Class

	''' <summary>
	''' Signature shared by qQuoteUpdating and qQuoteUpdated.
	''' </summary>
	Public Delegate Sub qQuoteUpdateEventHandler(ByVal sender As Object, ByVal e As qQuoteEventArgs)
#End Region

#Region " Exceptions "
    ''' <summary>
    ''' Thrown by Fill(dataSet, quoteID) when no joined quote has that key.
    ''' </summary>
    <Serializable()> Public Class qQuoteNotFoundException : Inherits Deklarit.DataNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' This protected constructor lets the exception be rebuilt from SerializationInfo when it
        ''' is deserialized, which goes with the Serializable attribute.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class 'qQuoteNotFoundException

	''' <summary>
	''' Thrown by CheckExtendedTableQquote when the company ID matches no xCompanies row.
	''' </summary>
	<Serializable()> Public Class xCompaniesForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckExtendedTableQquote for a missing customer contact or a missing employee
	''' contact. Both cases use this one type.
	''' </summary>
	<Serializable()> Public Class xContactsForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckIntegrityErrorsQquote when StageID matches no qStage row, the first of its
	''' four lookups.
	''' </summary>
	<Serializable()> Public Class qStageForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckIntegrityErrorsQquote when TradingNameID matches no qTradingNames row.
	''' </summary>
	<Serializable()> Public Class qTradingNamesForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckIntegrityErrorsQquote when PaymentID matches no qPayment row.
	''' </summary>
	<Serializable()> Public Class qPaymentForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckIntegrityErrorsQquote when ReferralID matches no qReferral row, the last of
	''' its four lookups.
	''' </summary>
	<Serializable()> Public Class qReferralForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Shares its name with the Deklarit base type it inherits. CheckIntegrityErrorsQquote throws
	''' it when all four of its lookups succeed.
	''' </summary>
	<Serializable()> Public Class ForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckOptimisticConcurrencyQquote when the command reports the row as locked.
	''' </summary>
	<Serializable()> Public Class qQuoteDataLockedException : Inherits Deklarit.DataLockedException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckOptimisticConcurrencyQquote when a stored value differs from its original or
	''' the row no longer exists.
	''' </summary>
	<Serializable()> Public Class qQuoteDataChangedException : Inherits Deklarit.DataChangedException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckDeleteErrorsQquote when a qQuoteFollowup row still references the quote.
	''' </summary>
	<Serializable()> Public Class qQuoteFollowupInvalidDeleteException : Inherits Deklarit.InvalidDeleteException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown by CheckDeleteErrorsQquote when a qQuoteItem row still references the quote and no
	''' follow-up row does.
	''' </summary>
	<Serializable()> Public Class qQuoteItemInvalidDeleteException : Inherits Deklarit.InvalidDeleteException
		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.new(info, context)
		End Sub

	End Class


#End Region

End Class
