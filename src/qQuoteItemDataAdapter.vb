' Moves rows of the qQuoteItem table between SQL Server and a typed qQuoteItemDataSet. It can load
' rows by primary key, by one of four foreign key columns or all at once, optionally a page at a
' time, and it writes inserts, updates and deletes back inside one database transaction. Each
' loading, counting and saving method first calls InitializeMembers to reset state and build a
' fresh DataStore, opens a ReadWriteConnection from it, and calls Cleanup afterwards to dispose
' that store. Reads go through a Scan method that builds the SQL, ScanLoadQquoteitem, which copies
' reader columns by ordinal into the shared field rowqQuoteItem, and LoadDataQquoteitem, which
' appends rows until the range or the data ends. Update walks the changed rows, compares their
' original values with the database under an update lock, then runs the matching statement and
' raises the Updating and Updated events around it.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Text
Imports System.Resources
Imports System.Collections
Imports System.Runtime.Serialization
Imports System.Threading
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Logging
Imports Deklarit.Security
Imports Deklarit.Utils.Config
Imports Deklarit.Utils
Imports System.Reflection
Imports System.Collections.Generic

''' <summary>
''' Implements both the typed adapter interface and IDataAdapter. The mapping and schema members of
''' IDataAdapter do no work here; Fill, GetFillParameters and Update do the real work. All per-call
''' state lives in instance fields, so concurrent calls on one instance would share rowqQuoteItem,
''' the connection and the DataStore.
''' </summary>
Public Class qQuoteItemDataAdapter
Implements IqQuoteItemDataAdapter
Implements IDataAdapter

#Region " Member Variables "

  ''' <summary>
  ''' The typed DataSet being filled or saved. Each public method points it at the caller's DataSet,
  ''' so loaded rows land directly in the caller's qQuoteItem table instead of a copy.
  ''' </summary>
  Private qQuoteItemSet As qQuoteItemDataSet
  ''' <summary>
  ''' Caller-supplied transaction. When it is Nothing, or its Connection is Nothing, Initialize
  ''' replaces it with the one stored in the thread's named data slot. Every GetReadWriteConnection
  ''' call receives it.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' Cursor row shared by every load and save step. Scans fill it column by column while it is
  ''' still detached, and AddRowQquoteitem adds it to the table. During Update it points at each
  ''' changed row in turn, or at a clone of a deleted row.
  ''' </summary>
  Private rowqQuoteItem As qQuoteItemDataSet.qQuoteItemRow
  ''' <summary>
  ''' Created on first use by GetFillParameters. Once the caller gives its first element a Value,
  ''' the parameterless typed Fill loads only the row with that QuoteItemID.
  ''' </summary>
  Private fillDataParameters() As DbParameter
  ''' <summary>
  ''' Column list shared by all the Scan methods. Ordinals 0 to 8 here must match the reads in
  ''' ScanLoadQquoteitem, so moving or inserting a column means changing both. The lead-time
  ''' description comes from the left-joined qLeadTime alias T2 and is NULL when no lead time
  ''' matches.
  ''' </summary>
  Private ReadOnly m_SelectString39 As String = "TM1.[QuoteItemID], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice], TM1.[QuoteItemQty], T2.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], TM1.[QuoteSectionID], TM1.[QuoteID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID"
  #End Region

#Region " Private Member Declarations "

  ''' <summary>
  ''' Event raised after the Update method has updated each row.
  ''' </summary>
  Public Event qQuoteItemUpdated As qQuoteItemUpdateEventHandler
  ''' <summary>
  ''' Event raised when the Update method is called.
  ''' </summary>
  Public Event qQuoteItemUpdating As qQuoteItemUpdateEventHandler
  ''' <summary>
  ''' Set to 1 while the current scan or key lookup has a row, and to 0 otherwise. FillByQuoteItemID
  ''' turns 0 into a False result, and the key-based Fill turns that into a not-found exception.
  ''' </summary>
  Private RcdFound39 As Short
  Private IsModified As Short
  Private recordCount As Integer
  ''' <summary>
  ''' Price times quantity for the current row, recomputed in the load, check and delete steps. For
  ''' example, a price of 12.50 with a quantity of 4 gives 50.00.
  ''' </summary>
  Private m_QuoteItemTotalPrice As Decimal
  ''' <summary>
  ''' SQL text that a Scan method assembles before it creates the command.
  ''' </summary>
  Private scmdbuf As String
  ''' <summary>
  ''' WHERE clause used by the Scan methods. It is empty for the unfiltered scan, which therefore
  ''' binds no parameter.
  ''' </summary>
  Private m_WhereString As String
  ''' <summary>
  ''' True when the row Update is processing was deleted in the DataSet. That routes the row to
  ''' Delete instead of UpdateQquoteitem.
  ''' </summary>
  Private _Gxremove As Boolean
  ''' <summary>
  ''' Holds the result of the first half of the column comparison in
  ''' CheckOptimisticConcurrencyQquoteitem, which the second half then combines with the remaining
  ''' columns.
  ''' </summary>
  Private _Condition As Boolean
  ''' <summary>
  ''' Rebuilt on every InitializeMembers call and disposed by Cleanup, so it lives only for the span
  ''' of one public call.
  ''' </summary>
  Private dsDefault As DataStore

  ''' <summary>
  ''' Source of the shared message formats looked up by key ("inex", "lock", "waschg", "nulldset",
  ''' "refinterror"), which are combined with table display names in exception messages.
  ''' </summary>
  Private resourceManager As System.Resources.ResourceManager
  ''' <summary>
  ''' Reads table display names from the "Tables" resource of the executing assembly. These names
  ''' are inserted into the exception messages.
  ''' </summary>
  Private resourceManagerTables As System.Resources.ResourceManager

  ''' <summary>
  ''' Connection for the current call, taken from dsDefault. Every command in the class is created
  ''' from it, so all statements of one Update share its transaction.
  ''' </summary>
  Private connDefault As ReadWriteConnection
  'ReadWriteCommand object for table qQuoteItem
  Private cmqQuoteItemSelect1 As ReadWriteCommand
  'Data reader object for table qQuoteItem
  Private qQuoteItemSelect1 As IDataReader
  'ReadWriteCommand object for table qQuoteItem
  Private cmqQuoteItemSelect2 As ReadWriteCommand
  'Data reader object for table qQuoteItem
  Private qQuoteItemSelect2 As IDataReader
  'ReadWriteCommand object for table qQuoteItem
  Private cmqQuoteItemSelect3 As ReadWriteCommand
  'Data reader object for table qQuoteItem
  Private qQuoteItemSelect3 As IDataReader
  'ReadWriteCommand object for table qQuoteItem
  Private cmqQuoteItemSelect4 As ReadWriteCommand
  'Data reader object for table qQuoteItem
  Private qQuoteItemSelect4 As IDataReader
  'ReadWriteCommand object for table qQuoteItem
  Private cmqQuoteItemSelect5 As ReadWriteCommand
  'Data reader object for table qQuoteItem
  Private qQuoteItemSelect5 As IDataReader
  'ReadWriteCommand object for table qQuoteItem
  Private cmqQuoteItemSelect8 As ReadWriteCommand
  'Data reader object for table qQuoteItem
  Private qQuoteItemSelect8 As IDataReader
  ''' <summary>
  ''' Statement type of the row being processed. ScanLoadQquoteitem sets it to Select,
  ''' ReadRowQquoteitem sets it from the row state, and Delete sets it to Delete.
  ''' AfterConfirmQquoteitem passes it to the Updating event.
  ''' </summary>
  Dim Gx_mode As StatementType
  ''' <summary>
  ''' Saves Gx_mode while a nested step switches it temporarily, so the caller's mode can be
  ''' restored afterwards.
  ''' </summary>
  Dim sMode39 As StatementType

  'Declare original data variables to enable optimistic concurrency
  Private m__QuoteItemDescriptionOriginal As Object
  Private m__QuoteItemPriceOriginal As Object
  Private m__QuoteItemQtyOriginal As Object
  Private m__ItemIDOriginal As Object
  Private m__QuoteSectionIDOriginal As Object
  Private m__QuoteIDOriginal As Object
  Private m__qLeadLeadTimeIDOriginal As Object

#End Region

#Region " Initialization "

  ''' <summary>
  ''' Resets every field through Initialize, then builds a new DataStore for SQL Server from the
  ''' configured connection string and the transaction slot name. Any DataStore created by an
  ''' earlier call is simply replaced, which is why Cleanup must run at the end of each call.
  ''' </summary>
  Private Sub InitializeMembers()

    'Initialize member variables and objects
    qQuoteItemSet = New qQuoteItemDataSet
    ' Runs before the DataStore is built, because it also settles which transaction the
    ' Transaction property holds.
    Initialize()

    'Initialize the DataStore instance
    dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

  End Sub

  ''' <summary>
  ''' Gets the IDbTransaction that the qQuoteItemDataAdapter uses when 
  ''' communicating with a database. In most circumstances this property will 
  ''' return Nothing.  Only when you are using your own transaction management 
  ''' system, should you set this property.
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
  ''' Gets or sets the type of mapping to use when a table or column 
  ''' is missing. This property has no effect on data adapters, but 
  ''' it is present for the use of providers. The 
  ''' MissingMappingAction.Passthrough property has no effect 
  ''' in this class.
  ''' </summary>
  Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      ' Always Passthrough. The setter discards whatever value it is given.
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
      'Not functioning.
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the type of mapping to use when a table or column
  ''' is missing. This property has no effect on data adapters, but
  ''' it is present for the use of providers.  The 
  ''' MissingSchemaAction.Ignore property has no effect in 
  ''' this class.
  ''' </summary>
  Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      ' Always Ignore. The setter discards whatever value it is given.
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
      'Not functioning.
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets a collection that provides the master mapping between a 
  ''' source table and a DataTable. This property has no effect on 
  ''' data adapters, but it is present for the use of providers.  Returns 
  ''' an empty DataTableMappingCollection in this class.
  ''' </summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      ' Returns a new, empty collection on every call, so mappings added to it are not kept.
      Dim dtm As New DataTableMappingCollection
      Return dtm
    End Get
  End Property

  ''' <summary>
  ''' Configures the schema of the specified <see cref="DataTable"></see> based on 
  ''' the specified <see cref="SchemaType"></see>.  This method has no effect on 
  ''' the qQuoteItemDataAdapter. This method is present for the use of providers.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    ' Returns the tables already in the DataSet without touching their schema. For a DataSet with
    ' no tables, Count - 1 is -1, which declares a zero-length array.
    Dim tables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(tables, 0)
    Return tables
  End Function

#End Region

#Region " Public Methods "

  ''' <summary>
  ''' Adds or refreshes rows in the specified range in the DataSet to match 
  ''' those in the data source using the DataSet name, and creates a 
  ''' DataTable named "qQuoteItem".
  ''' </summary>
  ''' <param name="dataSet">A strongly-typed qQuoteItemDataSet.</param>
  ''' <param name="dataRecord">DataRecord with information to be stored in 
  ''' DataTable</param>
  ''' <returns>Always 0.</returns>
  Public Overridable Function Fill(ByVal dataSet As qQuoteItemDataSet, ByVal dataRecord As IDataRecord) As Integer
    ' Reads QuoteItemID from the record and converts it to Long. A missing column, or a value that
    ' cannot be converted, fails here before any database work starts.
    Return Fill(dataSet, CType(dataRecord.Item("QuoteItemID"), Long))
  End Function

  ''' <summary>
  ''' Adds or refreshes rows in the specified range in the DataSet to match 
  ''' those in the data source using the DataSet name, and creates a 
  ''' DataTable named "qQuoteItem".
  ''' </summary>
  ''' <param name="dataSet">A strongly-typed qQuoteItemDataSet.</param>
  ''' <param name="dataRecord">DataRecord with information to be stored in 
  ''' DataTable</param>
  ''' <returns>Always 0.</returns>
  Public Overridable Function Fill(ByVal dataSet As qQuoteItemDataSet, ByVal dataRecord As DataRow) As Integer
    ' Same as the IDataRecord overload, but reads the key from the DataRow's current value.
    Return Fill(dataSet, CType(dataRecord.Item("QuoteItemID"), Long))
  End Function

  ''' <summary>
  ''' Adds or refreshes rows in the specified range in the DataSet to match 
  ''' those in the data source using the DataSet name, and creates a 
  ''' DataTable named "qQuoteItem".
  ''' </summary>
  ''' <param name="dataSet">A strongly-typed qQuoteItemDataSet.</param>
  ''' <param name="quoteItemID">The primary key of the table.</param>
  ''' <returns>Always 0.</returns>
  Public Overridable Function Fill(ByVal dataSet As qQuoteItemDataSet, ByVal quoteItemID As Long) As Integer Implements IqQuoteItemDataAdapter.Fill
    ' FillByQuoteItemID reports an absent row as False. This overload turns that into a
    ' qQuoteItemNotFoundException whose message is built from the "inex" format and the table's
    ' display name.
    If Not FillByQuoteItemID(dataSet, quoteItemID) Then
      Throw New qQuoteItemNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qQuoteItem")))
    End If
    Return 0
  End Function

  ''' <summary>
  ''' Adds or refreshes rows in the specified range in the DataSet to match 
  ''' those in the data source using the DataSet name, and creates a 
  ''' DataTable named "qQuoteItem".
  ''' </summary>
  ''' <param name="dataSet">A strongly-typed qQuoteItemDataSet.</param>
  ''' <returns>Always 0.</returns>
  Public Overridable Function Fill(ByVal dataSet As qQuoteItemDataSet) As Integer Implements IqQuoteItemDataAdapter.Fill
    ' Tests the array for Nothing first, so the element is never read when GetFillParameters has
    ' not been called.
    If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
      ' Once the parameter from GetFillParameters has a value, this overload fills the single row whose
      ' QuoteItemID is in the first parameter. It throws qQuoteItemNotFoundException if the row
      ' is absent. Without that value, every row is loaded.
      Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
    Else
      ' The whole table is loaded with startRow 0 and maxRows -1. ScanStartQquoteitem turns these
      ' values into an unpaged SELECT ordered by QuoteItemID.
      Try
        InitializeMembers()

        'Create a ReadWriteConnection object with a ReadWriteCommand initialized
        'with relevant SQL statements.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        'Initialize data row variable
        qQuoteItemSet = dataSet

        ' Rows go into the caller's dataSet, because qQuoteItemSet was pointed at it just above.
        LoadChildQquoteitem(0, -1)
        'Accept changes
        dataSet.AcceptChanges()
      Finally
        ' Disposes the DataStore even when loading throws.
        Cleanup()
      End Try
    End If
    Return 0
  End Function

  ''' <summary>
  ''' Fills the DataSet with the row that has the specified primary key.
  ''' </summary>
  ''' <returns>True if the row was found, otherwise False.</returns>
  Public Overridable Function FillByQuoteItemID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteItemID As Long) As Boolean Implements IqQuoteItemDataAdapter.FillByQuoteItemID
    ' Builds a fresh DataStore, then a detached row that holds only the key. ScanByQuoteItemID
    ' binds its parameter from that row, and the same row is then overwritten by the first result
    ' and added to the table.
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.QuoteItemID = quoteItemID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByQuoteItemID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    ' RcdFound39 is 1 after LoadDataQquoteitem loaded at least one row, and 0 when the key matched
    ' nothing.
    If RcdFound39 = 0 Then
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' Loads every row whose ItemID equals itemID into dataSet, ordered by QuoteItemID. It returns 0
  ''' whether or not any rows match, so an empty result is not an error here.
  ''' </summary>
  Public Overridable Function FillByItemID(ByVal dataSet As qQuoteItemDataSet, ByVal itemID As Long) As Integer Implements IqQuoteItemDataAdapter.FillByItemID
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.ItemID = itemID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByItemID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Paged form of FillByItemID. startRow is zero-based and maxRows is a row count: startRow 20
  ''' with maxRows 10 loads the 21st to 30th matching rows by QuoteItemID. A negative maxRows
  ''' ignores startRow and loads every match.
  ''' </summary>
  Public Overridable Function FillPageByItemID(ByVal dataSet As qQuoteItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteItemDataAdapter.FillPageByItemID
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.ItemID = itemID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByItemID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts matching rows without loading any. The Finally block disposes the DataStore that
  ''' InitializeMembers created.
  ''' </summary>
  Public Overridable Function GetRecordCountByItemID(ByVal itemID As Long) As Integer Implements IqQuoteItemDataAdapter.GetRecordCountByItemID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByItemID(itemID)
    Finally
      Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' Runs COUNT(*) filtered on ItemID. The parameter is added only when the command comes back with
  ''' none, and it is then bound by position 0.
  ''' </summary>
  Private Function GetInternalRecordCountByItemID(ByVal itemID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmqQuoteItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuoteItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
    If cmqQuoteItemSelect1.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
    End If
    cmqQuoteItemSelect1.SetParameter(0, itemID)
    qQuoteItemSelect1 = cmqQuoteItemSelect1.FetchData()
    ' A NULL first column counts as 0.
    If qQuoteItemSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = qQuoteItemSelect1.GetInt32(0)
    End If
    qQuoteItemSelect1.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Loads all rows for one quote section. QuoteSectionID is nullable and the filter uses =, so no
  ''' value passed here ever matches rows whose section is NULL.
  ''' </summary>
  Public Overridable Function FillByQuoteSectionID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteSectionID As Long) As Integer Implements IqQuoteItemDataAdapter.FillByQuoteSectionID
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.QuoteSectionID = quoteSectionID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByQuoteSectionID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Paged by QuoteSectionID. startRow and maxRows map onto the query as in FillPageByItemID, with
  ''' a negative maxRows loading every match.
  ''' </summary>
  Public Overridable Function FillPageByQuoteSectionID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteItemDataAdapter.FillPageByQuoteSectionID
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.QuoteSectionID = quoteSectionID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByQuoteSectionID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts rows for one quote section; like the other counts, it never loads rows into a DataSet.
  ''' </summary>
  Public Overridable Function GetRecordCountByQuoteSectionID(ByVal quoteSectionID As Long) As Integer Implements IqQuoteItemDataAdapter.GetRecordCountByQuoteSectionID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByQuoteSectionID(quoteSectionID)
    Finally
      Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' COUNT(*) filtered on QuoteSectionID, with the parameter added only when the command has none
  ''' yet.
  ''' </summary>
  Private Function GetInternalRecordCountByQuoteSectionID(ByVal quoteSectionID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmqQuoteItemSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuoteItem] WITH (NOLOCK) WHERE [QuoteSectionID] = @QuoteSectionID ", False)
    If cmqQuoteItemSelect2.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
    End If
    cmqQuoteItemSelect2.SetParameter(0, quoteSectionID)
    qQuoteItemSelect2 = cmqQuoteItemSelect2.FetchData()
    If qQuoteItemSelect2.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = qQuoteItemSelect2.GetInt32(0)
    End If
    qQuoteItemSelect2.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Loads every row of one quote, ordered by QuoteItemID, and returns 0 even when the quote has no
  ''' rows.
  ''' </summary>
  Public Overridable Function FillByQuoteID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteID As Long) As Integer Implements IqQuoteItemDataAdapter.FillByQuoteID
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.QuoteID = quoteID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByQuoteID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Paged by QuoteID. For example, startRow 0 with maxRows 5 produces a TOP 5 query.
  ''' </summary>
  Public Overridable Function FillPageByQuoteID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteItemDataAdapter.FillPageByQuoteID
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.QuoteID = quoteID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByQuoteID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts the rows of one quote.
  ''' </summary>
  Public Overridable Function GetRecordCountByQuoteID(ByVal quoteID As Long) As Integer Implements IqQuoteItemDataAdapter.GetRecordCountByQuoteID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByQuoteID(quoteID)
    Finally
      Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' COUNT(*) filtered on QuoteID; a NULL result is reported as 0.
  ''' </summary>
  Private Function GetInternalRecordCountByQuoteID(ByVal quoteID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmqQuoteItemSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuoteItem] WITH (NOLOCK) WHERE [QuoteID] = @QuoteID ", False)
    If cmqQuoteItemSelect3.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
    End If
    cmqQuoteItemSelect3.SetParameter(0, quoteID)
    qQuoteItemSelect3 = cmqQuoteItemSelect3.FetchData()
    If qQuoteItemSelect3.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = qQuoteItemSelect3.GetInt32(0)
    End If
    qQuoteItemSelect3.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Loads rows by lead time. qLeadLeadTimeID is nullable, and rows with a NULL lead time never
  ''' match the = filter.
  ''' </summary>
  Public Overridable Function FillByqLeadLeadTimeID(ByVal dataSet As qQuoteItemDataSet, ByVal qLeadLeadTimeID As Long) As Integer Implements IqQuoteItemDataAdapter.FillByqLeadLeadTimeID
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.qLeadLeadTimeID = qLeadLeadTimeID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByqLeadLeadTimeID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Paged by lead time, with the same startRow and maxRows rules as the other paged fills.
  ''' </summary>
  Public Overridable Function FillPageByqLeadLeadTimeID(ByVal dataSet As qQuoteItemDataSet, ByVal qLeadLeadTimeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteItemDataAdapter.FillPageByqLeadLeadTimeID
    InitializeMembers()
    qQuoteItemSet = dataSet
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
    rowqQuoteItem.qLeadLeadTimeID = qLeadLeadTimeID
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadByqLeadLeadTimeID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts rows that reference one lead time.
  ''' </summary>
  Public Overridable Function GetRecordCountByqLeadLeadTimeID(ByVal qLeadLeadTimeID As Long) As Integer Implements IqQuoteItemDataAdapter.GetRecordCountByqLeadLeadTimeID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByqLeadLeadTimeID(qLeadLeadTimeID)
    Finally
      Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' COUNT(*) filtered on qLeadLeadTimeID, with the parameter bound at position 0.
  ''' </summary>
  Private Function GetInternalRecordCountByqLeadLeadTimeID(ByVal qLeadLeadTimeID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmqQuoteItemSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuoteItem] WITH (NOLOCK) WHERE [qLeadLeadTimeID] = @qLeadLeadTimeID ", False)
    If cmqQuoteItemSelect4.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
    End If
    cmqQuoteItemSelect4.SetParameter(0, qLeadLeadTimeID)
    qQuoteItemSelect4 = cmqQuoteItemSelect4.FetchData()
    If qQuoteItemSelect4.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = qQuoteItemSelect4.GetInt32(0)
    End If
    qQuoteItemSelect4.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Fills the specified DataSet with all rows of the "qQuoteItem" table.
  ''' </summary>
  ''' <returns>Always 0.</returns>
  Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IqQuoteItemDataAdapter.Fill
    ' A typed DataSet is filled directly. Any other DataSet gets a new typed one, which is filled
    ' and then merged in, so the caller's DataSet receives the qQuoteItem rows and schema through
    ' Merge.
    qQuoteItemSet = TryCast(dataSet, qQuoteItemDataSet)
    If Not qQuoteItemSet Is Nothing Then
      Return Fill(qQuoteItemSet)
    End If
    qQuoteItemSet = New qQuoteItemDataSet
    Fill(qQuoteItemSet)
    dataSet.Merge(qQuoteItemSet)
    Return 0
  End Function

  ''' <summary>
  ''' Loads one page of the whole table. For example, startRow 40 with maxRows 20 keeps rows 41 to
  ''' 60 ordered by QuoteItemID.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As qQuoteItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqQuoteItemDataAdapter.FillPage
    InitializeMembers()
    qQuoteItemSet = dataSet
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      LoadChildQquoteitem(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts every row of the table.
  ''' </summary>
  Public Overridable Function GetRecordCount() As Integer Implements IqQuoteItemDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' Unfiltered COUNT(*). It binds no parameter, since the SQL has none.
  ''' </summary>
  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmqQuoteItemSelect5 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuoteItem] WITH (NOLOCK) ", False)
    qQuoteItemSelect5 = cmqQuoteItemSelect5.FetchData()
    If qQuoteItemSelect5.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = qQuoteItemSelect5.GetInt32(0)
    End If
    qQuoteItemSelect5.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Returns a <see cref="IDataParameter">DataParameters</see> array that can
  ''' be used to Fill a <see cref="DataSet"></see> using the ObjectSpaces API.
  ''' </summary>
  ''' <returns>An array of DataParameters.</returns>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    ' Built once and then kept, so a Value the caller sets stays in place for the next Fill. The
    ' name carries no @ because only Fill reads the value; it is not sent to the database as a
    ' parameter.
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim param1 As DbParameter = factory.CreateParameter
      param1.ParameterName = "QuoteItemID"
      param1.DbType = DbType.Int64
      fillDataParameters = New DbParameter() {param1}
    End If
    Return fillDataParameters
  End Function

  ''' <summary>
  ''' Saves the changed rows of the specified DataSet to the "qQuoteItem" table.
  ''' </summary>
  ''' <param name="dataSet">A strongly-typed qQuoteItemDataSet.</param>
  ''' <returns>Always 0.</returns>
  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IqQuoteItemDataAdapter.Update
    ' Resets state and the DataStore before casting. CType raises InvalidCastException for a
    ' DataSet that is not a qQuoteItemDataSet, while Nothing reaches the Else branch below.
    InitializeMembers()
    qQuoteItemSet = CType(dataSet, qQuoteItemDataSet)
    'Create a ReadWriteConnection object with a ReadWriteCommand initialized
    'with relevant SQL statements.
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    If Not qQuoteItemSet Is Nothing Then
      Try
        ' All statements for all rows share one transaction, so a failure on any row also undoes
        ' the rows already written in this call.
        connDefault.BeginTransaction()

        ' Enumerates every row of the table, including rows marked deleted. Rows that
        ' Helpers.IsRowChanged rejects are left untouched.
        Dim Ienum39 As IEnumerator = qQuoteItemSet.qQuoteItem.GetEnumerator
        Do While Ienum39.MoveNext
          Dim tempRow As qQuoteItemDataSet.qQuoteItemRow = CType(Ienum39.Current, qQuoteItemDataSet.qQuoteItemRow)
          rowqQuoteItem = tempRow
          If Helpers.IsRowChanged(CType(rowqQuoteItem, DataRow)) Then
            ' Captures the original values and the statement mode before a deleted row is swapped
            ' for its clone.
            ReadRowQquoteitem()

            ' Added rows are inserted. Any other changed row is deleted when ReadRowQquoteitem
            ' marked it removed, and updated otherwise.
            If rowqQuoteItem.RowState = DataRowState.Added Then
              'Insert a record
              InsertQquoteitem()
            Else
              If _Gxremove Then
                'Delete current record
                Delete()
              Else
                'Update the record
                UpdateQquoteitem()
              End If
            End If
          End If
        Loop

        'Commit transaction
        connDefault.Commit()

        'Accept changes
        dataSet.AcceptChanges()
      Catch ex As Exception
        ' Rollback undoes every statement of this call before the exception propagates.
        ' AcceptChanges has not run, so the DataSet keeps its pending changes and can be saved
        ' again.
        connDefault.Rollback()
        'Rethrow the exception
        Throw ex
      Finally
        Cleanup()
      End Try
    Else
      ' With no DataSet, the DataStore is still disposed before the ArgumentException is thrown.
      Cleanup()
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If
    Return 0
  End Function

#End Region

#Region " Load procedure "

  ''' <summary>
  ''' Computes the derived total for the current row, then appends the row to the table. It runs
  ''' once for each scanned row.
  ''' </summary>
  Private Sub LoadRowQquoteitem()
    OnLoadActionsQquoteitem()
    AddRowQquoteitem()
  End Sub

  ''' <summary>
  ''' Sets Gx_mode from the row state and copies each column's comparison value into the
  ''' m__...Original fields. Rows that are not Added read DataRowVersion.Original, the values last
  ''' loaded or accepted. An Added row has no Original version in ADO.NET, so its current values are
  ''' used instead.
  ''' </summary>
  Private Sub ReadRowQquoteitem()
    Gx_mode = Utils.Mode.FromRowState(rowqQuoteItem.RowState)
    If rowqQuoteItem.RowState <> DataRowState.Added Then
      m__QuoteItemDescriptionOriginal = rowqQuoteItem.Item("QuoteItemDescription", DataRowVersion.Original)
      m__QuoteItemPriceOriginal = rowqQuoteItem.Item("QuoteItemPrice", DataRowVersion.Original)
      m__QuoteItemQtyOriginal = rowqQuoteItem.Item("QuoteItemQty", DataRowVersion.Original)
      m__ItemIDOriginal = rowqQuoteItem.Item("ItemID", DataRowVersion.Original)
      m__QuoteSectionIDOriginal = rowqQuoteItem.Item("QuoteSectionID", DataRowVersion.Original)
      m__QuoteIDOriginal = rowqQuoteItem.Item("QuoteID", DataRowVersion.Original)
      m__qLeadLeadTimeIDOriginal = rowqQuoteItem.Item("qLeadLeadTimeID", DataRowVersion.Original)
    Else
      m__QuoteItemDescriptionOriginal = rowqQuoteItem.Item("QuoteItemDescription")
      m__QuoteItemPriceOriginal = rowqQuoteItem.Item("QuoteItemPrice")
      m__QuoteItemQtyOriginal = rowqQuoteItem.Item("QuoteItemQty")
      m__ItemIDOriginal = rowqQuoteItem.Item("ItemID")
      m__QuoteSectionIDOriginal = rowqQuoteItem.Item("QuoteSectionID")
      m__QuoteIDOriginal = rowqQuoteItem.Item("QuoteID")
      m__qLeadLeadTimeIDOriginal = rowqQuoteItem.Item("qLeadLeadTimeID")
    End If
    ' In ADO.NET, the current values of a deleted row cannot be read. Later steps therefore work
    ' on a clone built from its original values.
    _Gxremove = (rowqQuoteItem.RowState = DataRowState.Deleted)
    If _Gxremove Then
      rowqQuoteItem = CType(Utils.DataSetUtil.CloneOriginalDataRow(CType(rowqQuoteItem, DataRow)), qQuoteItemDataSet.qQuoteItemRow)
    End If
  End Sub

  ''' <summary>
  ''' Recomputes the total and looks up the lead-time description in qLeadTime. A NULL lead time
  ''' sets the description to DBNull. An id with no matching qLeadTime row leaves the description as
  ''' it was, without raising an error.
  ''' </summary>
  Private Sub LoadQquoteitem()
    'Level start of trn
    m_QuoteItemTotalPrice = rowqQuoteItem.QuoteItemPrice * rowqQuoteItem.QuoteItemQty
    If rowqQuoteItem.IsqLeadLeadTimeIDNull = False Then
      Dim cmdBuffer As ReadWriteCommand = connDefault.GetCommand("SELECT [LeadTimeDescription] AS qLeadLeadTimeDescription FROM [qLeadTime] WITH (NOLOCK) WHERE [LeadTimeID] = @qLeadLeadTimeID ", False)

      If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
        cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
      End If
      cmdBuffer.SetParameter(0, rowqQuoteItem.Item("qLeadLeadTimeID"))
      Dim dr1 As IDataReader = cmdBuffer.FetchData
      If cmdBuffer.HasMoreRows Then
        rowqQuoteItem.Item("qLeadLeadTimeDescription") = dsDefault.Db.GetString(dr1, 0)
      End If
      dr1.Close()
    Else
      rowqQuoteItem.Item("qLeadLeadTimeDescription") = Convert.DBNull
    End If
    'End of Level
  End Sub

  ''' <summary>
  ''' Only the derived total is computed here, because the scan already brought the description in
  ''' through its join.
  ''' </summary>
  Private Sub OnLoadActionsQquoteitem()
    m_QuoteItemTotalPrice = rowqQuoteItem.QuoteItemPrice * rowqQuoteItem.QuoteItemQty
  End Sub

  ''' <summary>
  ''' Before an insert or update, recomputes the total and copies the referenced lead time's
  ''' description into the row. A missing qLeadTime row throws qLeadTimeForeignKeyNotFoundException
  ''' unless the id is 0. A NULL id skips the lookup and sets the description to DBNull.
  ''' </summary>
  Private Sub CheckExtendedTableQquoteitem()
    m_QuoteItemTotalPrice = rowqQuoteItem.QuoteItemPrice * rowqQuoteItem.QuoteItemQty
    If rowqQuoteItem.IsqLeadLeadTimeIDNull = False Then
      Dim cmdBuffer As ReadWriteCommand = connDefault.GetCommand("SELECT [LeadTimeDescription] AS qLeadLeadTimeDescription FROM [qLeadTime] WITH (NOLOCK) WHERE [LeadTimeID] = @qLeadLeadTimeID ", False)

      If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
        cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
      End If
      cmdBuffer.SetParameter(0, rowqQuoteItem.Item("qLeadLeadTimeID"))
      Dim dr0 As IDataReader = cmdBuffer.FetchData
      If Not cmdBuffer.HasMoreRows AndAlso Not (0 = rowqQuoteItem.qLeadLeadTimeID) Then
        dr0.Close()
        Throw New qLeadTimeForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qLeadTime")))
      End If
      rowqQuoteItem.Item("qLeadLeadTimeDescription") = dsDefault.Db.GetString(dr0, 0)
      dr0.Close()
    Else
      rowqQuoteItem.Item("qLeadLeadTimeDescription") = Convert.DBNull
    End If
  End Sub

  ''' <summary>
  ''' Called only after the database reported a foreign key error. It checks qItem for ItemID,
  ''' qQuote for QuoteID and, when set and non-zero, qQuoteSection for QuoteSectionID, and throws
  ''' the exception for the first parent found missing. If every parent is present it still throws,
  ''' so the caller always ends in an exception.
  ''' </summary>
  Private Sub CheckIntegrityErrorsQquoteitem()
    'Check if primary parent key exists
    Dim cmdBuffer1 As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemID] FROM [qItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
    If cmdBuffer1.IDbCommand.Parameters.Count = 0 Then
      cmdBuffer1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
    End If
    cmdBuffer1.SetParameter(0, rowqQuoteItem.Item("ItemID"))
    Dim dr11 As IDataReader = cmdBuffer1.FetchData
    If Not cmdBuffer1.HasMoreRows Then
      dr11.Close()
      Throw New qItemForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qItem")))
    End If
    dr11.Close()
    'Check if primary parent key exists
    Dim cmdBuffer14 As ReadWriteCommand = connDefault.GetCommand("SELECT [QuoteID] FROM [qQuote] WITH (NOLOCK) WHERE [QuoteID] = @QuoteID ", False)
    If cmdBuffer14.IDbCommand.Parameters.Count = 0 Then
      cmdBuffer14.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
    End If
    cmdBuffer14.SetParameter(0, rowqQuoteItem.Item("QuoteID"))
    Dim dr14 As IDataReader = cmdBuffer14.FetchData
    If Not cmdBuffer14.HasMoreRows Then
      dr14.Close()
      Throw New qQuoteForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qQuote")))
    End If
    dr14.Close()
    ' QuoteSectionID is optional. NULL skips this check, and 0 is accepted even without a matching
    ' section.
    If rowqQuoteItem.IsQuoteSectionIDNull = False Then
      'Check if primary parent key exists
      Dim cmdBuffer12 As ReadWriteCommand = connDefault.GetCommand("SELECT [QuoteSectionID] FROM [qQuoteSection] WITH (NOLOCK) WHERE [QuoteSectionID] = @QuoteSectionID ", False)
      If cmdBuffer12.IDbCommand.Parameters.Count = 0 Then
        cmdBuffer12.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
      End If
      cmdBuffer12.SetParameter(0, rowqQuoteItem.Item("QuoteSectionID"))
      Dim dr12 As IDataReader = cmdBuffer12.FetchData
      If Not cmdBuffer12.HasMoreRows AndAlso Not (0 = rowqQuoteItem.QuoteSectionID) Then
        dr12.Close()
        Throw New qQuoteSectionForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qQuoteSection")))
      End If
      dr12.Close()
    End If
    ' Reached only when every checked parent exists. The unqualified name resolves to the nested
    ' ForeignKeyNotFoundException class declared further down, not to the Deklarit one.
    Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
  End Sub

  ''' <summary>
  ''' Reads one row by QuoteItemID into rowqQuoteItem and sets RcdFound39 to 1 or 0. The ordinals
  ''' follow this query's own column list, which omits the lead-time description, so they differ
  ''' from m_SelectString39. LoadQquoteitem fetches the description separately.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim cmdBuffer As ReadWriteCommand = connDefault.GetCommand("SELECT [QuoteItemID], [QuoteItemDescription], [QuoteItemPrice], [QuoteItemQty], [ItemID], [QuoteSectionID], [QuoteID], [qLeadLeadTimeID] AS qLeadLeadTimeID FROM [qQuoteItem] WITH (NOLOCK) WHERE [QuoteItemID] = @QuoteItemID ", False)

    If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemID", DbType.Int64))
    End If
    cmdBuffer.SetParameter(0, rowqQuoteItem.Item("QuoteItemID"))
    Dim dtr39 As IDataReader = cmdBuffer.FetchData
    If cmdBuffer.HasMoreRows Then
      RcdFound39 = 1
      rowqQuoteItem.Item("QuoteItemID") = dsDefault.Db.GetInt64(dtr39, 0)
      rowqQuoteItem.Item("QuoteItemDescription") = dsDefault.Db.GetString(dtr39, 1)
      rowqQuoteItem.Item("QuoteItemPrice") = dsDefault.Db.GetDecimal(dtr39, 2)
      rowqQuoteItem.Item("QuoteItemQty") = dsDefault.Db.GetInt32(dtr39, 3)
      rowqQuoteItem.Item("ItemID") = dsDefault.Db.GetInt64(dtr39, 4)
      rowqQuoteItem.Item("QuoteSectionID") = GetNullableInt64(dtr39, 5)
      rowqQuoteItem.Item("QuoteID") = dsDefault.Db.GetInt64(dtr39, 6)
      rowqQuoteItem.Item("qLeadLeadTimeID") = GetNullableInt64(dtr39, 7)
      ' Switches to Select only for the duration of LoadQquoteitem, then restores the caller's
      ' mode.
      sMode39 = Gx_mode
      Gx_mode = StatementType.Select
      LoadQquoteitem()
      Gx_mode = sMode39
    Else
      RcdFound39 = 0
    End If
    dtr39.Close()
  End Sub

  ''' <summary>A nullable column as the row holds it: DBNull where the database holds NULL.</summary>
  Private Function GetNullableInt64(ByVal dataReader As IDataReader, ByVal i As Integer) As Object
    ' dsDefault.Db.GetInt64 reports NULL through isNull. Returning DBNull instead lets the value
    ' be stored in a DataRow and compared with the m__...Original fields, where DBNull equals
    ' DBNull.
    Dim isNull As Boolean
    Dim value As Long = dsDefault.Db.GetInt64(dataReader, i, isNull)
    If isNull Then Return DBNull.Value
    Return value
  End Function

  ''' <summary>
  ''' Does nothing for inserts. Otherwise it re-reads the row WITH (UPDLOCK), which inside Update's
  ''' transaction keeps the row locked for update until commit or rollback, then compares each
  ''' column with the values captured by ReadRowQquoteitem.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyQquoteitem()
    If Gx_mode <> StatementType.Insert Then
      Dim cmdBuffer As ReadWriteCommand = connDefault.GetCommand("SELECT [QuoteItemID], [QuoteItemDescription], [QuoteItemPrice], [QuoteItemQty], [ItemID], [QuoteSectionID], [QuoteID], [qLeadLeadTimeID] AS qLeadLeadTimeID FROM [qQuoteItem] WITH (UPDLOCK) WHERE [QuoteItemID] = @QuoteItemID ", False)

      If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
        cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemID", DbType.Int64))
      End If
      cmdBuffer.SetParameter(0, rowqQuoteItem.Item("QuoteItemID"))
      Dim dr39 As IDataReader = cmdBuffer.FetchData
      ' When the command reports the row as locked, the reader is closed and
      ' qQuoteItemDataLockedException is thrown.
      If cmdBuffer.Locked Then
        dr39.Close()
        Throw New qQuoteItemDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("qQuoteItem")))
      End If
      'Check If record is changed
      _Condition = False
      ' A row that no longer exists, or any column that differs from its captured original, fails
      ' the check. Decimal equality is numeric, so 12.5 read back as 12.50 still matches. Nullable
      ' columns treat DBNull and DBNull as equal.
      If Not cmdBuffer.HasMoreRows OrElse _
         Not StringUtil.ObjectStringEquals(m__QuoteItemDescriptionOriginal, dsDefault.Db.GetString(dr39, 1)) OrElse _
         Not m__QuoteItemPriceOriginal.Equals(dsDefault.Db.GetDecimal(dr39, 2)) OrElse _
         Not m__QuoteItemQtyOriginal.Equals(dsDefault.Db.GetInt32(dr39, 3)) OrElse _
         Not m__ItemIDOriginal.Equals(dsDefault.Db.GetInt64(dr39, 4)) OrElse _
         Not m__QuoteSectionIDOriginal.Equals(GetNullableInt64(dr39, 5)) Then
        _Condition = True
      End If
      ' Second half of the same test: the remaining columns are combined with _Condition, and the
      ' reader is closed before qQuoteItemDataChangedException is thrown.
      If _Condition OrElse _
         Not m__QuoteIDOriginal.Equals(dsDefault.Db.GetInt64(dr39, 6)) OrElse _
         Not m__qLeadLeadTimeIDOriginal.Equals(GetNullableInt64(dr39, 7)) Then
        dr39.Close()
        Throw New qQuoteItemDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("qQuoteItem")))
      End If
      dr39.Close()
    End If
  End Sub

  ''' <summary>
  ''' Validates the row, raises Updating, inserts it, and reads the new identity back into
  ''' QuoteItemID before raising Updated. Because Gx_mode is Insert for added rows, the concurrency
  ''' check returns without querying.
  ''' </summary>
  Private Sub InsertQquoteitem()
    CheckOptimisticConcurrencyQquoteitem()

    CheckExtendedTableQquoteitem()
    AfterConfirmQquoteitem()

    'Insert record
    Dim cmdBuffer As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [qQuoteItem] ([QuoteItemDescription], [QuoteItemPrice], [QuoteItemQty], [ItemID], [QuoteSectionID], [QuoteID], [qLeadLeadTimeID]) VALUES (@QuoteItemDescription, @QuoteItemPrice, @QuoteItemQty, @ItemID, @QuoteSectionID, @QuoteID, @qLeadLeadTimeID); SELECT SCOPE_IDENTITY()", False)

    ' Parameters are added in the order of the VALUES list, because SetParameter binds by
    ' position. The description is sent as ANSI text with a size of 500.
    If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemDescription", DbType.AnsiString, 500))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemPrice", DbType.Currency))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemQty", DbType.Int32))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
    End If
    ' With these bits set, the code reads ForeignKeyError and DupKey after the call and turns them
    ' into the specific exceptions below.
    cmdBuffer.ErrorMask = cmdBuffer.ErrorMask Or ErrorMask.ForeignKey
    cmdBuffer.ErrorMask = cmdBuffer.ErrorMask Or ErrorMask.DupKey
    cmdBuffer.SetParameter(0, rowqQuoteItem.Item("QuoteItemDescription"))
    cmdBuffer.SetParameter(1, rowqQuoteItem.Item("QuoteItemPrice"))
    cmdBuffer.SetParameter(2, rowqQuoteItem.Item("QuoteItemQty"))
    cmdBuffer.SetParameter(3, rowqQuoteItem.Item("ItemID"))
    cmdBuffer.SetParameter(4, rowqQuoteItem.Item("QuoteSectionID"))
    cmdBuffer.SetParameter(5, rowqQuoteItem.Item("QuoteID"))
    cmdBuffer.SetParameter(6, rowqQuoteItem.Item("qLeadLeadTimeID"))
    Dim dr39 As IDataReader = cmdBuffer.FetchData
    ' SCOPE_IDENTITY() returns a decimal, which is converted to Long for the key; for example,
    ' 1042 becomes 1042L. The value is read only when the insert reported neither error.
    If Not (cmdBuffer.ForeignKeyError OrElse cmdBuffer.DupKey) Then
      rowqQuoteItem.QuoteItemID = System.Convert.ToInt64(dr39.GetDecimal(0))
    End If
    dr39.Close()
    ' The integrity check always ends in an exception, so on this path the Updated event is never
    ' raised.
    If cmdBuffer.ForeignKeyError Then
      CheckIntegrityErrorsQquoteitem()
    End If
    ' A duplicate key surfaces to the caller as ConstraintException, and the transaction is then
    ' rolled back by Update.
    If cmdBuffer.DupKey Then
      Throw New ConstraintException()
    End If
    OnqQuoteItemUpdated(New qQuoteItemEventArgs(rowqQuoteItem, StatementType.Insert))
    EndLevelQquoteitem()
  End Sub

  ''' <summary>
  ''' Same sequence as InsertQquoteitem, except that the concurrency check runs. The UPDATE writes
  ''' every non-key column back, keyed by QuoteItemID, whose parameter is bound last to match its
  ''' place in the SQL.
  ''' </summary>
  Private Sub UpdateQquoteitem()
    CheckOptimisticConcurrencyQquoteitem()

    CheckExtendedTableQquoteitem()
    AfterConfirmQquoteitem()

    'Update record based on primary key
    Dim cmdBuffer As ReadWriteCommand = connDefault.GetCommand("UPDATE [qQuoteItem] SET [QuoteItemDescription]=@QuoteItemDescription, [QuoteItemPrice]=@QuoteItemPrice, [QuoteItemQty]=@QuoteItemQty, [ItemID]=@ItemID, [QuoteSectionID]=@QuoteSectionID, [QuoteID]=@QuoteID, [qLeadLeadTimeID]=@qLeadLeadTimeID  WHERE [QuoteItemID] = @QuoteItemID", False)

    If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemDescription", DbType.AnsiString, 500))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemPrice", DbType.Currency))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemQty", DbType.Int32))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemID", DbType.Int64))
    End If
    ' Only foreign key errors are flagged here; QuoteItemID appears only in the WHERE clause and
    ' is never changed.
    cmdBuffer.ErrorMask = cmdBuffer.ErrorMask Or ErrorMask.ForeignKey
    cmdBuffer.SetParameter(0, rowqQuoteItem.Item("QuoteItemDescription"))
    cmdBuffer.SetParameter(1, rowqQuoteItem.Item("QuoteItemPrice"))
    cmdBuffer.SetParameter(2, rowqQuoteItem.Item("QuoteItemQty"))
    cmdBuffer.SetParameter(3, rowqQuoteItem.Item("ItemID"))
    cmdBuffer.SetParameter(4, rowqQuoteItem.Item("QuoteSectionID"))
    cmdBuffer.SetParameter(5, rowqQuoteItem.Item("QuoteID"))
    cmdBuffer.SetParameter(6, rowqQuoteItem.Item("qLeadLeadTimeID"))
    cmdBuffer.SetParameter(7, rowqQuoteItem.Item("QuoteItemID"))
    cmdBuffer.ExecuteStmt()

    ' A reported foreign key error ends in an exception thrown from the integrity check.
    If cmdBuffer.ForeignKeyError Then
      CheckIntegrityErrorsQquoteitem()
    End If
    OnqQuoteItemUpdated(New qQuoteItemEventArgs(rowqQuoteItem, StatementType.Update))
    EndLevelQquoteitem()
  End Sub

  ''' <summary>
  ''' Works on the clone that holds the deleted row's original values. Gx_mode is set to Delete
  ''' first, so the concurrency check runs and the Updating event reports Delete. After the DELETE
  ''' and the Updated event, the clone itself is marked deleted.
  ''' </summary>
  Private Sub Delete()
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyQquoteitem()

    ' Fills in the total and description before the Updating event, so the row passed to handlers
    ' carries them.
    OnDeleteControlsQquoteitem()
    AfterConfirmQquoteitem()
    'Delete current record
    Dim cmdBuffer As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [qQuoteItem]  WHERE [QuoteItemID] = @QuoteItemID", False)

    If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
      cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemID", DbType.Int64))
    End If
    cmdBuffer.ErrorMask = cmdBuffer.ErrorMask Or ErrorMask.ForeignKey
    cmdBuffer.SetParameter(0, rowqQuoteItem.Item("QuoteItemID"))
    cmdBuffer.ExecuteStmt()
    OnqQuoteItemUpdated(New qQuoteItemEventArgs(rowqQuoteItem, StatementType.Delete))
    rowqQuoteItem.Delete()
    sMode39 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelQquoteitem()
    Gx_mode = sMode39
  End Sub

  ''' <summary>
  ''' Recomputes the total and reloads the lead-time description without any existence check. A NULL
  ''' lead time sets the description to DBNull.
  ''' </summary>
  Private Sub OnDeleteControlsQquoteitem()
    m_QuoteItemTotalPrice = rowqQuoteItem.QuoteItemPrice * rowqQuoteItem.QuoteItemQty
    If rowqQuoteItem.IsqLeadLeadTimeIDNull = False Then
      Dim cmdBuffer As ReadWriteCommand = connDefault.GetCommand("SELECT [LeadTimeDescription] AS qLeadLeadTimeDescription FROM [qLeadTime] WITH (NOLOCK) WHERE [LeadTimeID] = @qLeadLeadTimeID ", False)

      If cmdBuffer.IDbCommand.Parameters.Count = 0 Then
        cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
      End If
      cmdBuffer.SetParameter(0, rowqQuoteItem.Item("qLeadLeadTimeID"))
      Dim dr13 As IDataReader = cmdBuffer.FetchData
      If cmdBuffer.HasMoreRows Then
        rowqQuoteItem.Item("qLeadLeadTimeDescription") = dsDefault.Db.GetString(dr13, 0)
      End If
      dr13.Close()
    Else
      rowqQuoteItem.Item("qLeadLeadTimeDescription") = Convert.DBNull
    End If
    'End of Level
  End Sub

  ''' <summary>
  ''' Clears IsModified at the end of each row's save or delete.
  ''' </summary>
  Private Sub EndLevelQquoteitem()
    IsModified = 0
  End Sub

  ''' <summary>
  ''' Builds the select for one QuoteItemID in one of three forms. A negative maxRows returns every
  ''' match, and startRow 0 gives TOP maxRows. Otherwise a ROW_NUMBER subquery keeps rows startRow+1
  ''' to startRow+maxRows: startRow 20 with maxRows 10 keeps DK_PAGENUM 21 to 30.
  ''' </summary>
  Private Sub ScanByQuoteItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[QuoteItemID] = @QuoteItemID"

    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString39 & "  FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID]"
      Else
        ' SELECT * adds DK_PAGENUM after the nine listed columns, so ordinals 0 to 8 still line up
        ' with ScanLoadQquoteitem.
        scmdbuf = " SELECT * FROM ( " + "SELECT  " & m_SelectString39 & ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[QuoteItemID] ) AS DK_PAGENUM  " + " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " & m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString39 & " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID] "
    End If

    cmqQuoteItemSelect8 = connDefault.GetCommand(scmdbuf, False)


    If cmqQuoteItemSelect8.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemID", DbType.Int64))
    End If
    ' The key comes from the detached row that the calling Fill method set up.
    cmqQuoteItemSelect8.SetParameter(0, rowqQuoteItem.Item("QuoteItemID"))

    qQuoteItemSelect8 = cmqQuoteItemSelect8.FetchData()

    ' Reset before the first load, so an empty result leaves 0.
    RcdFound39 = 0

    ' Copies the first result row, if the fetch found one, into rowqQuoteItem; LoadDataQquoteitem
    ' then adds it along with the rest.
    ScanLoadQquoteitem()
    LoadDataQquoteitem(maxRows)
  End Sub

  ''' <summary>
  ''' Same three query forms as ScanByQuoteItemID, filtered on qLeadLeadTimeID and bound from the
  ''' detached row that the FillBy or FillPageBy method prepared.
  ''' </summary>
  Private Sub ScanByqLeadLeadTimeID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[qLeadLeadTimeID] = @qLeadLeadTimeID"

    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString39 & "  FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID]"
      Else
        scmdbuf = " SELECT * FROM ( " + "SELECT  " & m_SelectString39 & ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[QuoteItemID] ) AS DK_PAGENUM  " + " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " & m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString39 & " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID] "
    End If

    cmqQuoteItemSelect8 = connDefault.GetCommand(scmdbuf, False)


    If cmqQuoteItemSelect8.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
    End If
    cmqQuoteItemSelect8.SetParameter(0, rowqQuoteItem.Item("qLeadLeadTimeID"))

    qQuoteItemSelect8 = cmqQuoteItemSelect8.FetchData()

    RcdFound39 = 0

    ScanLoadQquoteitem()
    LoadDataQquoteitem(maxRows)
  End Sub

  ''' <summary>
  ''' Same three query forms, filtered on QuoteID; ordering by QuoteItemID keeps page boundaries
  ''' consistent between calls while the data is unchanged.
  ''' </summary>
  Private Sub ScanByQuoteID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[QuoteID] = @QuoteID"

    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString39 & "  FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID]"
      Else
        scmdbuf = " SELECT * FROM ( " + "SELECT  " & m_SelectString39 & ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[QuoteItemID] ) AS DK_PAGENUM  " + " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " & m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString39 & " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID] "
    End If

    cmqQuoteItemSelect8 = connDefault.GetCommand(scmdbuf, False)


    If cmqQuoteItemSelect8.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
    End If
    cmqQuoteItemSelect8.SetParameter(0, rowqQuoteItem.Item("QuoteID"))

    qQuoteItemSelect8 = cmqQuoteItemSelect8.FetchData()

    RcdFound39 = 0

    ScanLoadQquoteitem()
    LoadDataQquoteitem(maxRows)
  End Sub

  ''' <summary>
  ''' Same three query forms, filtered on QuoteSectionID; a DBNull filter value matches no rows
  ''' under =.
  ''' </summary>
  Private Sub ScanByQuoteSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[QuoteSectionID] = @QuoteSectionID"

    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString39 & "  FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID]"
      Else
        scmdbuf = " SELECT * FROM ( " + "SELECT  " & m_SelectString39 & ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[QuoteItemID] ) AS DK_PAGENUM  " + " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " & m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString39 & " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID] "
    End If

    cmqQuoteItemSelect8 = connDefault.GetCommand(scmdbuf, False)


    If cmqQuoteItemSelect8.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
    End If
    cmqQuoteItemSelect8.SetParameter(0, rowqQuoteItem.Item("QuoteSectionID"))

    qQuoteItemSelect8 = cmqQuoteItemSelect8.FetchData()

    RcdFound39 = 0

    ScanLoadQquoteitem()
    LoadDataQquoteitem(maxRows)
  End Sub

  ''' <summary>
  ''' Same three query forms, filtered on ItemID and bound from the detached row that the ItemID
  ''' fills prepared.
  ''' </summary>
  Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[ItemID] = @ItemID"

    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString39 & "  FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID]"
      Else
        scmdbuf = " SELECT * FROM ( " + "SELECT  " & m_SelectString39 & ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[QuoteItemID] ) AS DK_PAGENUM  " + " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " & m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString39 & " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID] "
    End If

    cmqQuoteItemSelect8 = connDefault.GetCommand(scmdbuf, False)


    If cmqQuoteItemSelect8.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
    End If
    cmqQuoteItemSelect8.SetParameter(0, rowqQuoteItem.Item("ItemID"))

    qQuoteItemSelect8 = cmqQuoteItemSelect8.FetchData()

    RcdFound39 = 0

    ScanLoadQquoteitem()
    LoadDataQquoteitem(maxRows)
  End Sub

  ''' <summary>
  ''' Unfiltered scan used by Fill and FillPage. Because m_WhereString is empty, no parameter is
  ''' added or bound.
  ''' </summary>
  Private Sub ScanStartQquoteitem(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = ""

    If (maxRows >= 0) Then
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString39 & "  FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID]"
      Else
        scmdbuf = " SELECT * FROM ( " + "SELECT  " & m_SelectString39 & ", ROW_NUMBER() OVER " + " ( " + " ORDER BY TM1.[QuoteItemID] ) AS DK_PAGENUM  " + " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) " & m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() + " AND " & (startRow + maxRows).ToString()
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString39 & " FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID])" & m_WhereString + " ORDER BY TM1.[QuoteItemID] "
    End If

    cmqQuoteItemSelect8 = connDefault.GetCommand(scmdbuf, False)

    qQuoteItemSelect8 = cmqQuoteItemSelect8.FetchData()

    RcdFound39 = 0

    ScanLoadQquoteitem()
    LoadDataQquoteitem(maxRows)
  End Sub

  ''' <summary>
  ''' Advances the reader and stores whether a row was read in HasMoreRows, which ScanLoadQquoteitem
  ''' tests. RcdFound39 goes back to 0 first, so it stays 0 at the end of the data.
  ''' </summary>
  Private Sub ScanNextQquoteitem()
    cmqQuoteItemSelect8.HasMoreRows = qQuoteItemSelect8.Read()
    RcdFound39 = 0
    ScanLoadQquoteitem()
  End Sub

  ''' <summary>
  ''' Copies the reader's current row into rowqQuoteItem by ordinal, following m_SelectString39, and
  ''' sets RcdFound39 to 1. When no row is current, RcdFound39 keeps the 0 its caller set. Nullable
  ''' keys are stored as DBNull rather than a default number.
  ''' </summary>
  Private Sub ScanLoadQquoteitem()
    Gx_mode = StatementType.Select
    If cmqQuoteItemSelect8.HasMoreRows Then
      RcdFound39 = 1
      rowqQuoteItem.Item("QuoteItemID") = dsDefault.Db.GetInt64(qQuoteItemSelect8, 0)
      rowqQuoteItem.Item("QuoteItemDescription") = dsDefault.Db.GetString(qQuoteItemSelect8, 1)
      rowqQuoteItem.Item("QuoteItemPrice") = dsDefault.Db.GetDecimal(qQuoteItemSelect8, 2)
      rowqQuoteItem.Item("QuoteItemQty") = dsDefault.Db.GetInt32(qQuoteItemSelect8, 3)
      rowqQuoteItem.Item("qLeadLeadTimeDescription") = dsDefault.Db.GetString(qQuoteItemSelect8, 4)
      rowqQuoteItem.Item("ItemID") = dsDefault.Db.GetInt64(qQuoteItemSelect8, 5)
      rowqQuoteItem.Item("QuoteSectionID") = GetNullableInt64(qQuoteItemSelect8, 6)
      rowqQuoteItem.Item("QuoteID") = dsDefault.Db.GetInt64(qQuoteItemSelect8, 7)
      rowqQuoteItem.Item("qLeadLeadTimeID") = GetNullableInt64(qQuoteItemSelect8, 8)
      rowqQuoteItem.Item("qLeadLeadTimeDescription") = dsDefault.Db.GetString(qQuoteItemSelect8, 4)
    End If
  End Sub

  ''' <summary>
  ''' Closes the scan reader; each Scan method reaches this once, through LoadDataQquoteitem, after
  ''' its loading loop.
  ''' </summary>
  Private Sub ScanEndQquoteitem()
    qQuoteItemSelect8.Close()
  End Sub

  ''' <summary>
  ''' Raises Updating with the current row and Gx_mode just before the INSERT, UPDATE or DELETE.
  ''' Parameters are read from the row afterwards, so a handler's changes to the row's values are
  ''' the ones written.
  ''' </summary>
  Private Sub AfterConfirmQquoteitem()
    OnqQuoteItemUpdating(New qQuoteItemEventArgs(rowqQuoteItem, Gx_mode))
  End Sub

  ''' <summary>
  ''' The new row stays detached until AddRowQquoteitem adds it to the table.
  ''' </summary>
  Private Sub CreateNewRowQquoteitem()
    'Create and initialize new row
    rowqQuoteItem = qQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
  End Sub

  ''' <summary>
  ''' Loads the whole table or one page between BeginLoadData and EndLoadData, which suspend
  ''' notifications, index maintenance and constraint checks during the load. EnforceConstraints is
  ''' saved beforehand and restored afterwards.
  ''' </summary>
  Private Sub LoadChildQquoteitem(ByVal startRow As Integer, ByVal maxRows As Integer)
    'Create and initialize new row
    CreateNewRowQquoteitem()
    Dim enforceC As Boolean = qQuoteItemSet.EnforceConstraints
    qQuoteItemSet.qQuoteItem.BeginLoadData()
    ScanStartQquoteitem(startRow, maxRows)
    qQuoteItemSet.qQuoteItem.EndLoadData()
    qQuoteItemSet.EnforceConstraints = enforceC
  End Sub

  ''' <summary>
  ''' Adds the row that the Scan method already copied, makes a new detached row, and reads the next
  ''' one, until the data ends or rowCount reaches maxRows. With maxRows -1 the count never equals
  ''' it, so every row loads. With maxRows 10 the loop stops after 10 rows even when the reader has
  ''' more.
  ''' </summary>
  Private Sub LoadDataQquoteitem(ByVal maxRows As Integer)
    'Load rows until last record in range or end of recordset
    Dim rowCount As Integer = 0
    If RcdFound39 <> 0 Then
      ScanLoadQquoteitem()
      Do While RcdFound39 <> 0 AndAlso rowCount <> maxRows
        rowCount = rowCount + 1
        'Load current data row
        LoadRowQquoteitem()

        'Create and initialize new row
        CreateNewRowQquoteitem()

        ScanNextQquoteitem()
      Loop
    End If
    ' Loading at least one row marks the call as found for FillByQuoteItemID, even though the last
    ' ScanNextQquoteitem left 0.
    If rowCount > 0 Then
      RcdFound39 = 1
    End If
    'Release resources associated with fetched data
    ScanEndQquoteitem()

    'Position on the last row
    If qQuoteItemSet.qQuoteItem.Count > 0 Then
      ' Leaves rowqQuoteItem on the table's last row instead of the detached row that the final
      ' loop pass created.
      rowqQuoteItem = qQuoteItemSet.qQuoteItem.Item(qQuoteItemSet.qQuoteItem.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Key lookup with the same load framing as LoadChildQquoteitem: data loading suspended, then
  ''' EnforceConstraints restored.
  ''' </summary>
  Private Sub LoadByQuoteItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

    Dim enforceC As Boolean = qQuoteItemSet.EnforceConstraints
    qQuoteItemSet.qQuoteItem.BeginLoadData()
    ScanByQuoteItemID(startRow, maxRows)
    qQuoteItemSet.qQuoteItem.EndLoadData()
    qQuoteItemSet.EnforceConstraints = enforceC

    'Position on the last row
    If qQuoteItemSet.qQuoteItem.Count > 0 Then
      rowqQuoteItem = qQuoteItemSet.qQuoteItem.Item(qQuoteItemSet.qQuoteItem.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Loads by ItemID inside BeginLoadData and EndLoadData, restoring EnforceConstraints afterwards.
  ''' </summary>
  Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

    Dim enforceC As Boolean = qQuoteItemSet.EnforceConstraints
    qQuoteItemSet.qQuoteItem.BeginLoadData()
    ScanByItemID(startRow, maxRows)
    qQuoteItemSet.qQuoteItem.EndLoadData()
    qQuoteItemSet.EnforceConstraints = enforceC

    'Position on the last row
    If qQuoteItemSet.qQuoteItem.Count > 0 Then
      rowqQuoteItem = qQuoteItemSet.qQuoteItem.Item(qQuoteItemSet.qQuoteItem.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Loads by QuoteSectionID with the same framing as the other LoadBy methods.
  ''' </summary>
  Private Sub LoadByQuoteSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)

    Dim enforceC As Boolean = qQuoteItemSet.EnforceConstraints
    qQuoteItemSet.qQuoteItem.BeginLoadData()
    ScanByQuoteSectionID(startRow, maxRows)
    qQuoteItemSet.qQuoteItem.EndLoadData()
    qQuoteItemSet.EnforceConstraints = enforceC

    'Position on the last row
    If qQuoteItemSet.qQuoteItem.Count > 0 Then
      rowqQuoteItem = qQuoteItemSet.qQuoteItem.Item(qQuoteItemSet.qQuoteItem.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Loads by QuoteID with the same framing as the other LoadBy methods.
  ''' </summary>
  Private Sub LoadByQuoteID(ByVal startRow As Integer, ByVal maxRows As Integer)

    Dim enforceC As Boolean = qQuoteItemSet.EnforceConstraints
    qQuoteItemSet.qQuoteItem.BeginLoadData()
    ScanByQuoteID(startRow, maxRows)
    qQuoteItemSet.qQuoteItem.EndLoadData()
    qQuoteItemSet.EnforceConstraints = enforceC

    'Position on the last row
    If qQuoteItemSet.qQuoteItem.Count > 0 Then
      rowqQuoteItem = qQuoteItemSet.qQuoteItem.Item(qQuoteItemSet.qQuoteItem.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Loads by qLeadLeadTimeID with the same framing as the other LoadBy methods.
  ''' </summary>
  Private Sub LoadByqLeadLeadTimeID(ByVal startRow As Integer, ByVal maxRows As Integer)

    Dim enforceC As Boolean = qQuoteItemSet.EnforceConstraints
    qQuoteItemSet.qQuoteItem.BeginLoadData()
    ScanByqLeadLeadTimeID(startRow, maxRows)
    qQuoteItemSet.qQuoteItem.EndLoadData()
    qQuoteItemSet.EnforceConstraints = enforceC

    'Position on the last row
    If qQuoteItemSet.qQuoteItem.Count > 0 Then
      rowqQuoteItem = qQuoteItemSet.qQuoteItem.Item(qQuoteItemSet.qQuoteItem.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Adding the detached row to the table is the step that makes a scanned row part of the caller's
  ''' DataSet.
  ''' </summary>
  Private Sub AddRowQquoteitem()
    'Add row to typed DataSet
    qQuoteItemSet.qQuoteItem.AddqQuoteItemRow(rowqQuoteItem)
  End Sub

#End Region

#Region " Firing Events "

  ''' <summary>
  ''' Raised after each successful INSERT, UPDATE or DELETE. RaiseEvent does nothing when no handler
  ''' is attached.
  ''' </summary>
  Private Sub OnqQuoteItemUpdated(ByVal e As qQuoteItemEventArgs)
    'Make sure someone is listening to event
    RaiseEvent qQuoteItemUpdated(Me, e)
  End Sub

  ''' <summary>
  ''' Raised from AfterConfirmQquoteitem before each write, while the row can still be changed.
  ''' </summary>
  Private Sub OnqQuoteItemUpdating(ByVal e As qQuoteItemEventArgs)
    'Make sure someone is listening to event
    RaiseEvent qQuoteItemUpdating(Me, e)
  End Sub

#End Region

#Region " Cleanup "
  ''' <summary>
  ''' Releases used resources.
  ''' </summary>
  Protected Sub Cleanup()
    ' Disposes the DataStore for the current call. The loading, counting and saving methods call
    ' it in a Finally block or just before throwing.
    dsDefault.Dispose()
  End Sub
#End Region

#Region " Private Member Initializations "

  ''' <summary>
  ''' Resets per-call state. Each m__...Original field starts as a new Object instance, which equals
  ''' no database value until ReadRowQquoteitem replaces it.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
    RcdFound39 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    m_QuoteItemTotalPrice = 0
    m__QuoteItemDescriptionOriginal = New Object
    m__QuoteItemPriceOriginal = New Object
    m__QuoteItemQtyOriginal = New Object
    m__ItemIDOriginal = New Object
    m__QuoteSectionIDOriginal = New Object
    m__QuoteIDOriginal = New Object
    m__qLeadLeadTimeIDOriginal = New Object
    _Condition = False
    IsModified = 0
    m_WhereString = ""
    If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
      ' With no transaction set explicitly, or once it has ended, one stored in the thread's
      ' named data slot is used. This lets an outer transaction on the same thread span this
      ' adapter's work.
      Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
    End If
  End Sub

#End Region

#Region " EventArgs classes "

  ''' <summary>
  ''' Carries the row and statement type to Updating and Updated handlers. Replacing Row through its
  ''' setter changes only this object; the adapter keeps using its own rowqQuoteItem field.
  ''' </summary>
  Public Class qQuoteItemEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As qQuoteItemDataSet.qQuoteItemRow

    Public Sub New(ByVal row As qQuoteItemDataSet.qQuoteItemRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    Public Property Row() As qQuoteItemDataSet.qQuoteItemRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As qQuoteItemDataSet.qQuoteItemRow)
        m_dataRow = Value
      End Set
    End Property
  End Class

#End Region

#Region " Exception Classes "

  ''' <summary>
  ''' Thrown by the key-based Fill when no row matches. The protected constructor that takes
  ''' SerializationInfo lets the Serializable exception be rebuilt during deserialization.
  ''' </summary>
  <Serializable()> Public Class qQuoteItemNotFoundException
    Inherits DataNotFoundException
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when a non-zero lead time id has no qLeadTime row.
  ''' </summary>
  <Serializable()> Public Class qLeadTimeForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown by the integrity check when ItemID has no qItem row.
  ''' </summary>
  <Serializable()> Public Class qItemForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown by the integrity check when QuoteID has no qQuote row.
  ''' </summary>
  <Serializable()> Public Class qQuoteForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when a non-null, non-zero QuoteSectionID has no qQuoteSection row.
  ''' </summary>
  <Serializable()> Public Class qQuoteSectionForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Nested type that takes the base class's name inside this class, which is why the integrity
  ''' check's final unqualified throw resolves here. Handlers that catch
  ''' Deklarit.ForeignKeyNotFoundException also catch it.
  ''' </summary>
  <Serializable()> Public Class ForeignKeyNotFoundException
    Inherits Deklarit.ForeignKeyNotFoundException
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when the concurrency check finds the row locked.
  ''' </summary>
  <Serializable()> Public Class qQuoteItemDataLockedException
    Inherits DataLockedException
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when the row has disappeared, or any column differs from the original value captured
  ''' before the save.
  ''' </summary>
  <Serializable()> Public Class qQuoteItemDataChangedException
    Inherits DataChangedException
    Public Sub New()
      MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

#End Region

  ''' <summary>
  ''' Signature shared by qQuoteItemUpdating and qQuoteItemUpdated; sender is the adapter raising
  ''' the event.
  ''' </summary>
  Public Delegate Sub qQuoteItemUpdateEventHandler(ByVal sender As Object, ByVal e As qQuoteItemEventArgs)

End Class
