' Reads and writes rows of the qQuoteFollowup table for a typed qQuoteFollowupDataSet through the
' Deklarit DataStore layer, and serves both the IDataAdapter contract and
' IqQuoteFollowupDataAdapter. Each public operation first calls InitializeMembers to build a fresh
' DataStore and settle the transaction, then gets a connection, and ends by calling Cleanup to
' dispose that store. Reads build SELECT text in a Scan method and stream rows into the table
' through one working row object at a time. Writes walk the changed rows inside one transaction,
' checking original values under an update lock before each INSERT, UPDATE or DELETE and raising
' the Updating and Updated events around it. The current row, the found flag and the captured
' original values live in fields shared by the private steps, so the order in which those steps
' are called matters.
Option Strict On
Option Explicit On 

Imports Deklarit.Data
Imports System
Imports System.Resources
Imports System.Data
Imports System.Globalization
Imports System.Runtime.Serialization
Imports Deklarit.Utils
Imports System.Data.Common
Imports System.Threading

Public Class qQuoteFollowupDataAdapter
	Implements IDataAdapter, IqQuoteFollowupDataAdapter

	''' <summary>
	''' Typed set the current operation reads into or saves from. Each public method replaces it
	''' with the caller's set, so it is only meaningful during one call.
	''' </summary>
	Private qQuoteFollowupSet As qQuoteFollowupDataSet
	
	''' <summary>
	''' Transaction passed to GetReadWriteConnection. Initialize takes it from the thread's data
	''' slot when it is unset or has ended.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	
	Public Property Transaction() As IDbTransaction 
		Get
			Return daCurrentTransaction
		End Get
		Set (ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property
	
	''' <summary>
	''' Working row shared by the private steps. Before a read it is a detached row that holds the
	''' key, during a scan it is the row being filled, and during Update it is the row being saved,
	''' or a clone of its original values for a delete.
	''' </summary>
	Private rowqQuoteFollowup As qQuoteFollowupDataSet.qQuoteFollowupRow
	''' <summary>
	''' Created lazily by GetFillParameters. When its first value is set,
	''' Fill(qQuoteFollowupDataSet) loads only that QuoteFollowupID.
	''' </summary>
	Private fillDataParameters() As DbParameter
	''' <summary>
	''' Column list shared by all three scans. Its order fixes the reader ordinals 0 to 5 that
	''' ScanLoadQquotefollowup reads.
	''' </summary>
	Private ReadOnly m_SelectString40 As String = "TM1.[QuoteFollowupID], TM1.[QuoteFollowupDate], TM1.[QuoteFollowupTime], TM1.[QuoteFollowupNote], TM1.[QuoteFollowupPerson], TM1.[QuoteID]"
	
	''' <summary>
	''' Raised after a row's statement has run, with that row and its statement type.
	''' </summary>
	Public event qQuoteFollowupUpdated As qQuoteFollowupUpdateEventHandler
	
	''' <summary>
	''' Raised before a row's statement runs and after the concurrency check has passed, so a
	''' handler sees the row while the transaction is still open.
	''' </summary>
	Public event qQuoteFollowupUpdating As qQuoteFollowupUpdateEventHandler
	
	''' <summary>
	''' Must run before any data access. It builds a fresh SQL Server DataStore because Cleanup
	''' disposes the previous one at the end of each public call.
	''' </summary>
	Private Sub InitializeMembers
		qQuoteFollowupSet = New qQuoteFollowupDataSet()
		Initialize
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub
	
	Private dsDefault As DataStore
	
	''' <summary>
	''' Found flag: 1 when the last scan or lookup produced a row, 0 otherwise.
	''' FillByQuoteFollowupID turns it into its Boolean result.
	''' </summary>
	Private RcdFound40 As Int16
	Private IsModified As Int16
	Private recordCount As Int32
	''' <summary>
	''' SQL text built by the Scan methods before it is handed to GetCommand.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean
	
	Private m_resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmqQuoteFollowupSelect1 As ReadWriteCommand
	Private qQuoteFollowupSelect1 As IDataReader
	Private cmqQuoteFollowupSelect2 As ReadWriteCommand
	Private qQuoteFollowupSelect2 As IDataReader
	Private cmqQuoteFollowupSelect5 As ReadWriteCommand
	Private qQuoteFollowupSelect5 As IDataReader
	''' <summary>
	''' Statement type of the row being processed, derived from its RowState and passed in the
	''' Updating event.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode40 As StatementType
	''' <summary>
	''' Values the row held when it was loaded. CheckOptimisticConcurrencyQquotefollowup compares
	''' them with the stored row to detect changes made by others.
	''' </summary>
	Private m__QuoteFollowupDateOriginal As Object
	Private m__QuoteFollowupTimeOriginal As Object
	Private m__QuoteFollowupNoteOriginal As Object
	Private m__QuoteFollowupPersonOriginal As Object
	Private m__QuoteIDOriginal As Object
	
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' The setter discards any value, so columns always pass through unmapped.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set (ByVal Value As MissingMappingAction)
		End Set
	End Property
	
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			' As with MissingMappingAction, the setter is ignored and Ignore is always reported.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set (ByVal Value As MissingSchemaAction)
		End Set
	End Property
	
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each call, so mappings a caller adds are not
			' kept.
			Return New DataTableMappingCollection()
		End Get
	End Property
	
	Public Overridable Function FillSchema(dataSet As DataSet, schemaType As  SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		' Returns the tables already present in the set; schemaType is not consulted and no schema
		' is read from the database. An empty set gives a zero-length array, since the upper bound
		' is -1.
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function
	
	Public Overridable Function Fill(dataSet As qQuoteFollowupDataSet, dataRecord As IDataRecord) As Int32
		' Both record overloads read only the QuoteFollowupID column and convert it with CLng, so
		' a missing column or a DBNull value fails before any query runs.
		Return Fill(dataSet, CLng(dataRecord("QuoteFollowupID")))
	End Function
	
	Public Overridable Function Fill(dataSet As qQuoteFollowupDataSet, dataRecord As DataRow) As Int32
		Return Fill(dataSet, CLng(dataRecord("QuoteFollowupID")))
	End Function

	''' <summary>
	''' Unlike the other fills, this one treats an absent key as an error and turns
	''' FillByQuoteFollowupID's False into qQuoteFollowupNotFoundException.
	''' </summary>
	Public Overridable Function Fill(dataSet As qQuoteFollowupDataSet, quoteFollowupID As Int64) As Int32 Implements IqQuoteFollowupDataAdapter.Fill
		If Not FillByQuoteFollowupID(dataSet, quoteFollowupID) Then
			Throw New qQuoteFollowupNotFoundException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("inex"), resourceManagerTables.GetString("qQuoteFollowup")))
		Else
			Return 0
		End If
	End Function
	
	Public Overridable Function Fill(dataSet As qQuoteFollowupDataSet) As Int32 Implements IqQuoteFollowupDataAdapter.Fill
		' When a caller has used GetFillParameters and set the first value, the fill narrows to
		' that single key. The value is parsed from its string form, so a non-numeric value throws
		' FormatException.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
			Exit Function
		End If
		Try
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			qQuoteFollowupSet = dataSet
			' A startRow of 0 with a maxRows of -1 selects every row without paging.
			LoadChildQquotefollowup(0,-1)
			' AcceptChanges marks the loaded rows Unchanged, so a later Update does not try to
			' insert them again.
			dataSet.AcceptChanges()
		Finally
			Cleanup
		End Try
		Return 0
	End Function
	
	''' <summary>
	''' Returns True when at least one row came back and False otherwise; on False the set keeps
	''' only whatever it held before.
	''' </summary>
	Public Overridable Function FillByQuoteFollowupID(dataSet As qQuoteFollowupDataSet, quoteFollowupID As Int64) As Boolean Implements IqQuoteFollowupDataAdapter.FillByQuoteFollowupID
		InitializeMembers()
		qQuoteFollowupSet = dataSet
		' This row is never added here. It only carries the key that ScanByQuoteFollowupID reads
		' as its parameter, and the scan then overwrites it with the first result.
		rowqQuoteFollowup = qQuoteFollowupSet.qQuoteFollowup.NewqQuoteFollowupRow()
		rowqQuoteFollowup.QuoteFollowupID = quoteFollowupID
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByQuoteFollowupID(0,-1)
			dataSet.AcceptChanges()
		Finally
			Cleanup
		End Try
		If RcdFound40 = 0 Then
			Return False
		End If
		Return True
	End Function
	
	''' <summary>
	''' Loads every follow-up whose QuoteID matches. The return value is always 0, so use
	''' GetRecordCountByQuoteID or the table's row count to learn how many arrived.
	''' </summary>
	Public Overridable Function FillByQuoteID(dataSet As qQuoteFollowupDataSet, quoteID As Int64) As Int32 Implements IqQuoteFollowupDataAdapter.FillByQuoteID
		InitializeMembers()
		qQuoteFollowupSet = dataSet
		rowqQuoteFollowup = qQuoteFollowupSet.qQuoteFollowup.NewqQuoteFollowupRow()
		rowqQuoteFollowup.QuoteID = quoteID
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByQuoteID(0,-1)
			dataSet.AcceptChanges()
		Finally
			Cleanup
		End Try
		Return 0
	End Function
	
	''' <summary>
	''' Pages over the rows for one QuoteID, ordered by QuoteFollowupID. For example, startRow 20
	''' and maxRows 10 load rows 21 to 30, while maxRows -1 ignores startRow and loads all of them.
	''' </summary>
	Public Overridable Function FillPageByQuoteID(dataSet As qQuoteFollowupDataSet, quoteID As Int64, startRow As Int32, maxRows As Int32) As Int32 Implements IqQuoteFollowupDataAdapter.FillPageByQuoteID
		InitializeMembers()
		qQuoteFollowupSet = dataSet
		rowqQuoteFollowup = qQuoteFollowupSet.qQuoteFollowup.NewqQuoteFollowupRow()
		rowqQuoteFollowup.QuoteID = quoteID
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByQuoteID(startRow,maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCountByQuoteID(quoteID As Int64) As Int32 Implements IqQuoteFollowupDataAdapter.GetRecordCountByQuoteID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByQuoteID(quoteID)
		Finally
			Cleanup
		End Try
	End Function
	
	Private Function GetInternalRecordCountByQuoteID(quoteID As Int64) As Int32
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK reads without waiting for writers, so the count can include rows from
		' transactions that have not yet committed.
		cmqQuoteFollowupSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuoteFollowup] WITH (NOLOCK) " & "WHERE [QuoteID] = @QuoteID ", False)
		' Parameters are added only when the command comes back without any, so a command handed
		' out again keeps a single @QuoteID.
		If cmqQuoteFollowupSelect1.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteFollowupSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
		End If
		cmqQuoteFollowupSelect1.SetParameter (0, quoteID)
		qQuoteFollowupSelect1 = cmqQuoteFollowupSelect1.FetchData()
		' A NULL count is taken as 0.
		If qQuoteFollowupSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteFollowupSelect1.GetInt32(0)
		End If
		qQuoteFollowupSelect1.Close()
		Return recordCount
	End Function
	
	Public Overridable Function Fill(dataSet As DataSet) As Int32 Implements IDataAdapter.Fill, IqQuoteFollowupDataAdapter.Fill
		' A plain DataSet is filled through a temporary typed set and then merged in, so the
		' tables and columns it receives follow the typed schema.
		qQuoteFollowupSet = TryCast(dataSet, qQuoteFollowupDataSet)
		If qQuoteFollowupSet Is Nothing Then
			qQuoteFollowupSet = New qQuoteFollowupDataSet()
			Fill(qQuoteFollowupSet)
			dataSet.Merge(qQuoteFollowupSet)
			Return 0
		End If
		Return Fill(qQuoteFollowupSet)
	End Function

	''' <summary>
	''' Works like the parameterless Fill but with paging. ScanStartQquotefollowup turns startRow
	''' and maxRows into SQL.
	''' </summary>
	Public Overridable Function FillPage(dataSet As qQuoteFollowupDataSet, startRow As Int32, maxRows As Int32) As Int32 Implements IqQuoteFollowupDataAdapter.FillPage
		InitializeMembers()
		qQuoteFollowupSet = dataSet
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadChildQquotefollowup(startRow,maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Int32 Implements IqQuoteFollowupDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup
		End Try
	End Function
	
	Private Function GetInternalRecordCount() As Int32
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Counts the whole table with the same NOLOCK read as the per-quote count.
		cmqQuoteFollowupSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [qQuoteFollowup] WITH (NOLOCK) ", False)
		qQuoteFollowupSelect2 = cmqQuoteFollowupSelect2.FetchData()
		If qQuoteFollowupSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = qQuoteFollowupSelect2.GetInt32(0)
		End If
		qQuoteFollowupSelect2.Close()
		Return recordCount
	End Function

	''' <summary>
	''' The array is built once and cached, so values a caller sets on it are seen by the next
	''' Fill(qQuoteFollowupDataSet).
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			' The registered SqlClient factory is used only to create a provider-typed parameter
			' object.
			Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim param1 As DbParameter = dbFactory.CreateParameter()
			param1.ParameterName = "QuoteFollowupID"
			param1.DbType = DbType.Int64
			
			fillDataParameters = New DbParameter() { param1 }
		End If
		Return fillDataParameters
	End Function
	
	Public Overridable Function Update(dataSet As DataSet) As Int32 Implements IDataAdapter.Update, IqQuoteFollowupDataAdapter.Update
		InitializeMembers()
		' CType throws InvalidCastException for a DataSet of another type, so only Nothing reaches
		' the ArgumentException below.
		qQuoteFollowupSet = CType(dataSet, qQuoteFollowupDataSet)
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not qQuoteFollowupSet Is Nothing Then
			Try
				' All rows are saved in one transaction, so a failure on any row undoes the
				' statements already run for earlier rows.
				connDefault.BeginTransaction
				For Each row As qQuoteFollowupDataSet.qQuoteFollowupRow In qQuoteFollowupSet.qQuoteFollowup
					rowqQuoteFollowup = row
					' Rows with no changes are skipped.
					If Helpers.IsRowChanged(rowqQuoteFollowup) Then
						ReadRowQquotefollowup
						' Added rows are inserted, deleted rows are removed and all other changed
						' rows are updated. _Gxremove was set from the row state by
						' ReadRowQquotefollowup.
						If rowqQuoteFollowup.RowState = DataRowState.Added Then

							InsertQquotefollowup
						ElseIf _Gxremove Then

							Delete
						Else

							UpdateQquotefollowup
						End If
					End If
				Next row
				' Changes are accepted only after every row has been saved and committed. If any row
				' or the commit fails, the transaction is rolled back and row states stay as they
				' were, so the same data set can be saved again.
				connDefault.Commit()
				dataSet.AcceptChanges()
			Catch e as Exception
				' The rollback runs before the rethrow, so none of the rows saved so far remain in
				' the database.
				connDefault.Rollback()
				Throw e
			Finally
				Cleanup
			End Try
		Else
			' Disposes the store built by InitializeMembers before throwing, because the Try block
			' that would normally do this is never entered.
			Cleanup
			Throw New ArgumentException(m_resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

	Private Sub LoadRowQquotefollowup()
		AddRowQquotefollowup()
	End Sub
	
	Private Sub ReadRowQquotefollowup()
		' The mode is derived from RowState so that the Updating event and the concurrency check
		' know whether this is an insert, an update or a delete.
		Gx_mode = Deklarit.Utils.Mode.FromRowState (rowqQuoteFollowup.RowState)
		' For existing rows, the Original version is what was loaded, and that is what the
		' concurrency check compares with the database. Added rows have no Original version, so
		' their current values are taken instead.
		If Not rowqQuoteFollowup.RowState = DataRowState.Added Then
			m__QuoteFollowupDateOriginal = rowqQuoteFollowup("QuoteFollowupDate", DataRowVersion.Original)
			m__QuoteFollowupTimeOriginal = rowqQuoteFollowup("QuoteFollowupTime", DataRowVersion.Original)
			m__QuoteFollowupNoteOriginal = rowqQuoteFollowup("QuoteFollowupNote", DataRowVersion.Original)
			m__QuoteFollowupPersonOriginal = rowqQuoteFollowup("QuoteFollowupPerson", DataRowVersion.Original)
			m__QuoteIDOriginal = rowqQuoteFollowup("QuoteID", DataRowVersion.Original)
		Else
			m__QuoteFollowupDateOriginal = rowqQuoteFollowup("QuoteFollowupDate")
			m__QuoteFollowupTimeOriginal = rowqQuoteFollowup("QuoteFollowupTime")
			m__QuoteFollowupNoteOriginal = rowqQuoteFollowup("QuoteFollowupNote")
			m__QuoteFollowupPersonOriginal = rowqQuoteFollowup("QuoteFollowupPerson")
			m__QuoteIDOriginal = rowqQuoteFollowup("QuoteID")
		End If

		_Gxremove = (rowqQuoteFollowup.RowState = DataRowState.Deleted)
		If _Gxremove Then
			' A deleted row's current values cannot be read. The rest of the save therefore works
			' on a clone holding the original values, including the key used by the DELETE.
			rowqQuoteFollowup = CType(DataSetUtil.CloneOriginalDataRow(rowqQuoteFollowup), qQuoteFollowupDataSet.qQuoteFollowupRow)
		End If

	End Sub
	
	''' <summary>
	''' Called only after a statement reported a foreign key error, and it always ends by throwing.
	''' It throws qQuoteForeignKeyNotFoundException when no qQuote row has this QuoteID, and
	''' otherwise the nested ForeignKeyNotFoundException with a generic message.
	''' </summary>
	Private Sub CheckIntegrityErrorsQquotefollowup()
		Dim c As ReadWriteCommand
		Dim r As IDataReader
		c = connDefault.GetCommand("SELECT [QuoteID] FROM [qQuote] WITH (NOLOCK) " & "WHERE [QuoteID] = @QuoteID ", False)
		If c.IDbCommand.Parameters.Count = 0 Then
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
		End If
		c.SetParameter (0, rowqQuoteFollowup("QuoteID"))
		r = c.FetchData()
		If Not c.HasMoreRows Then
			r.Close()
			Throw New qQuoteForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("inex"), resourceManagerTables.GetString("qQuote")))
		End If
		r.Close()
		Throw New ForeignKeyNotFoundException(m_resourceManager.GetString("refinterror"))
	End Sub
	
	''' <summary>
	''' Reads the row whose key is held in rowqQuoteFollowup, overwrites that row's fields with the
	''' stored values, and sets RcdFound40 to 1 or 0.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim c As ReadWriteCommand, r As IDataReader
		c = connDefault.GetCommand("SELECT [QuoteFollowupID], [QuoteFollowupDate], [QuoteFollowupTime], [QuoteFollowupNote], [QuoteFollowupPerson], [QuoteID] FROM [qQuoteFollowup] WITH (NOLOCK) " & "WHERE [QuoteFollowupID] = @QuoteFollowupID ", False)
		If c.IDbCommand.Parameters.Count = 0 Then
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupID", DbType.Int64))
		End If
		c.SetParameter (0, rowqQuoteFollowup("QuoteFollowupID"))
		r = c.FetchData()
		If c.HasMoreRows Then
			RcdFound40 = 1
			rowqQuoteFollowup("QuoteFollowupID") = dsDefault.Db.GetInt64(r, 0)
			rowqQuoteFollowup("QuoteFollowupDate") = dsDefault.Db.GetString(r, 1)
			rowqQuoteFollowup("QuoteFollowupTime") = dsDefault.Db.GetString(r, 2)
			rowqQuoteFollowup("QuoteFollowupNote") = dsDefault.Db.GetString(r, 3)
			rowqQuoteFollowup("QuoteFollowupPerson") = dsDefault.Db.GetString(r, 4)
			rowqQuoteFollowup("QuoteID") = dsDefault.Db.GetInt64(r, 5)
			sMode40 = Gx_mode
			Gx_mode = StatementType.[Select]
			Gx_mode = sMode40
		Else
			RcdFound40 = 0
		End If
		r.Close()
	End Sub
	
	''' <summary>
	''' Inserts have no stored row to compare against, so the check returns at once for them.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyQquotefollowup()
		If Gx_mode = StatementType.[Insert] Then
			Exit Sub
		End If
		Dim c As ReadWriteCommand, r As IDataReader
		' UPDLOCK holds an update lock on the row until the transaction ends, so no other writer
		' can change it between this check and the statement that follows.
		c = connDefault.GetCommand("SELECT [QuoteFollowupID], [QuoteFollowupDate], [QuoteFollowupTime], [QuoteFollowupNote], [QuoteFollowupPerson], [QuoteID] FROM [qQuoteFollowup] WITH (UPDLOCK) " & "WHERE [QuoteFollowupID] = @QuoteFollowupID ", False)
		If c.IDbCommand.Parameters.Count = 0 Then
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupID", DbType.Int64))
		End If
		c.SetParameter (0, rowqQuoteFollowup("QuoteFollowupID"))
		r = c.FetchData()
		' When the command reports the row as locked, the save stops with
		' qQuoteFollowupDataLockedException.
		If c.Locked Then
			r.Close()
			Throw New qQuoteFollowupDataLockedException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("lock"), resourceManagerTables.GetString("qQuoteFollowup")))
		End If
		' The row counts as changed when it no longer exists or when any non-key column differs
		' from the captured original. Strings are compared through StringUtil.ObjectStringEquals,
		' and QuoteID by boxed Int64 equality.
		If Not c.HasMoreRows OrElse Not (StringUtil.ObjectStringEquals(m__QuoteFollowupDateOriginal, dsDefault.Db.GetString(r, 1)) ) OrElse Not (StringUtil.ObjectStringEquals(m__QuoteFollowupTimeOriginal, dsDefault.Db.GetString(r, 2)) ) OrElse Not (StringUtil.ObjectStringEquals(m__QuoteFollowupNoteOriginal, dsDefault.Db.GetString(r, 3)) ) OrElse Not (StringUtil.ObjectStringEquals(m__QuoteFollowupPersonOriginal, dsDefault.Db.GetString(r, 4)) ) OrElse NOT (m__QuoteIDOriginal.Equals(dsDefault.Db.GetInt64(r, 5)) ) Then
		
			r.Close()
			Throw New qQuoteFollowupDataChangedException(String.Format(CultureInfo.InvariantCulture, m_resourceManager.GetString("waschg"), resourceManagerTables.GetString("qQuoteFollowup")))
		Else
			r.Close()
		End If
	End Sub
	
	''' <summary>
	''' The steps run in this order: concurrency check (which does nothing for inserts), Updating
	''' event, INSERT, then Updated event.
	''' </summary>
	Private Sub InsertQquotefollowup()
		Dim c As ReadWriteCommand, r As IDataReader
		CheckOptimisticConcurrencyQquotefollowup
		AfterConfirmQquotefollowup
		' Insert record
		c = connDefault.GetCommand("INSERT INTO [qQuoteFollowup] ([QuoteFollowupDate], [QuoteFollowupTime], [QuoteFollowupNote], [QuoteFollowupPerson], [QuoteID]) " & "VALUES (@QuoteFollowupDate, @QuoteFollowupTime, @QuoteFollowupNote, @QuoteFollowupPerson, @QuoteID); SELECT SCOPE_IDENTITY()", False)
		If c.IDbCommand.Parameters.Count = 0 Then
			' Text columns are sent as ANSI strings of size 50.
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupDate", DbType.AnsiString, 50))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupTime", DbType.AnsiString, 50))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupNote", DbType.AnsiString, 50))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupPerson", DbType.AnsiString, 50))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
		End If
		c.ErrorMask = c.ErrorMask Or ErrorMask.Mask02
		c.ErrorMask = c.ErrorMask Or ErrorMask.Mask16
		c.SetParameter (0, rowqQuoteFollowup("QuoteFollowupDate"))
		c.SetParameter (1, rowqQuoteFollowup("QuoteFollowupTime"))
		c.SetParameter (2, rowqQuoteFollowup("QuoteFollowupNote"))
		c.SetParameter (3, rowqQuoteFollowup("QuoteFollowupPerson"))
		c.SetParameter (4, rowqQuoteFollowup("QuoteID"))
		r = c.FetchData()
		' The new key is read only when the insert succeeded, and SCOPE_IDENTITY comes back as a
		' decimal, hence the conversion. For example, a returned 42 becomes QuoteFollowupID 42 in
		' the caller's row and is still there after AcceptChanges.
		If Not c.ForeignKeyError AndAlso Not c.DupKey Then
			rowqQuoteFollowup.QuoteFollowupID = Convert.ToInt64(r.GetDecimal(0))
		End If
		r.Close()
		' A foreign key error means the QuoteID has no parent row. The check below throws, and the
		' whole Update rolls back.
		If c.ForeignKeyError Then
			CheckIntegrityErrorsQquotefollowup
		End If
		If c.DupKey Then
			' A duplicate key surfaces as a plain ConstraintException with no message.
			Throw New ConstraintException()
		End If
		OnqQuoteFollowupUpdated(New qQuoteFollowupEventArgs(rowqQuoteFollowup, StatementType.[Insert]))
		EndLevelQquotefollowup
	End Sub
	
	''' <summary>
	''' Writes every non-key column, QuoteID included, by QuoteFollowupID. A row removed in the
	''' meantime would already have failed the concurrency check.
	''' </summary>
	Private Sub UpdateQquotefollowup()
		Dim c As ReadWriteCommand
		CheckOptimisticConcurrencyQquotefollowup
		AfterConfirmQquotefollowup
		c = connDefault.GetCommand("UPDATE [qQuoteFollowup] SET [QuoteFollowupDate]=@QuoteFollowupDate, [QuoteFollowupTime]=@QuoteFollowupTime, [QuoteFollowupNote]=@QuoteFollowupNote, [QuoteFollowupPerson]=@QuoteFollowupPerson, [QuoteID]=@QuoteID " & " WHERE [QuoteFollowupID] = @QuoteFollowupID", False)
		If c.IDbCommand.Parameters.Count = 0 Then
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupDate", DbType.AnsiString, 50))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupTime", DbType.AnsiString, 50))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupNote", DbType.AnsiString, 50))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupPerson", DbType.AnsiString, 50))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupID", DbType.Int64))
		End If
		c.ErrorMask = c.ErrorMask Or ErrorMask.Mask02
		c.SetParameter (0, rowqQuoteFollowup("QuoteFollowupDate"))
		c.SetParameter (1, rowqQuoteFollowup("QuoteFollowupTime"))
		c.SetParameter (2, rowqQuoteFollowup("QuoteFollowupNote"))
		c.SetParameter (3, rowqQuoteFollowup("QuoteFollowupPerson"))
		c.SetParameter (4, rowqQuoteFollowup("QuoteID"))
		c.SetParameter (5, rowqQuoteFollowup("QuoteFollowupID"))
		' Only foreign key errors are checked after the UPDATE, and the parent lookup reports a
		' missing qQuote.
		c.ExecuteStmt()
		If c.ForeignKeyError Then
			CheckIntegrityErrorsQquotefollowup
		End If
		OnqQuoteFollowupUpdated(New qQuoteFollowupEventArgs(rowqQuoteFollowup, StatementType.Update))
		EndLevelQquotefollowup
	End Sub
	
	''' <summary>
	''' Delete mode is forced before the check, so the UPDLOCK comparison runs against the original
	''' values captured in the clone.
	''' </summary>
	Private Sub Delete()
		Dim c As ReadWriteCommand
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyQquotefollowup
		AfterConfirmQquotefollowup
		c = connDefault.GetCommand("DELETE FROM [qQuoteFollowup] " & " WHERE [QuoteFollowupID] = @QuoteFollowupID", False)
		If c.IDbCommand.Parameters.Count = 0 Then
			c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupID", DbType.Int64))
		End If
		c.ErrorMask = c.ErrorMask Or ErrorMask.Mask02
		c.SetParameter (0, rowqQuoteFollowup("QuoteFollowupID"))
		c.ExecuteStmt()
		OnqQuoteFollowupUpdated(New qQuoteFollowupEventArgs(rowqQuoteFollowup, StatementType.Delete))
		' Delete is applied to the clone made in ReadRowQquotefollowup, not to the row in the
		' caller's set. The caller's row is already marked Deleted and is removed by AcceptChanges
		' after the commit.
		rowqQuoteFollowup.Delete
		sMode40 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelQquotefollowup
		Gx_mode = sMode40
	End Sub
	
	Private Sub EndLevelQquotefollowup()
		IsModified = 0
	End Sub
	
	''' <summary>
	''' With maxRows at 0 or above and startRow 0, the query uses TOP. With startRow above 0, it
	''' numbers rows by QuoteFollowupID and keeps DK_PAGENUM from startRow+1 to startRow+maxRows. A
	''' negative maxRows loads all matches.
	''' </summary>
	Private Sub ScanByQuoteFollowupID(startRow As Int32, maxRows As Int32)
		m_WhereString = " WHERE TM1.[QuoteFollowupID] = @QuoteFollowupID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString40 & "  FROM [qQuoteFollowup] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteFollowupID]"
			Else
				' For startRow 5 and maxRows 5, this keeps row numbers 6 to 10.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString40 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteFollowupID] ) AS DK_PAGENUM " & "  FROM [qQuoteFollowup] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow+1).ToString() & " AND " & (startRow+maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString40 & " FROM [qQuoteFollowup] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteFollowupID] "
		End If
		cmqQuoteFollowupSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteFollowupSelect5.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteFollowupSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupID", DbType.Int64))
		End If
		' The key comes from the detached row that FillByQuoteFollowupID prepared.
		cmqQuoteFollowupSelect5.SetParameter (0, rowqQuoteFollowup("QuoteFollowupID"))
		qQuoteFollowupSelect5 = cmqQuoteFollowupSelect5.FetchData()
		RcdFound40 = 0
		ScanLoadQquotefollowup
		LoadDataQquotefollowup(maxRows)
	End Sub
	
	''' <summary>
	''' Follows the same paging rules as ScanByQuoteFollowupID, but filters on the QuoteID taken
	''' from the prepared row.
	''' </summary>
	Private Sub ScanByQuoteID(startRow As Int32, maxRows As Int32)
		m_WhereString = " WHERE TM1.[QuoteID] = @QuoteID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString40 & "  FROM [qQuoteFollowup] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteFollowupID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString40 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteFollowupID] ) AS DK_PAGENUM " & "  FROM [qQuoteFollowup] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow+1).ToString() & " AND " & (startRow+maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString40 & " FROM [qQuoteFollowup] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteFollowupID] "
		End If
		cmqQuoteFollowupSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmqQuoteFollowupSelect5.IDbCommand.Parameters.Count = 0 Then
			cmqQuoteFollowupSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
		End If
		cmqQuoteFollowupSelect5.SetParameter (0, rowqQuoteFollowup("QuoteID"))
		qQuoteFollowupSelect5 = cmqQuoteFollowupSelect5.FetchData()
		RcdFound40 = 0
		ScanLoadQquotefollowup
		LoadDataQquotefollowup(maxRows)
	End Sub
	
	''' <summary>
	''' There is no WHERE clause, so the scan covers the whole table and no parameters are bound.
	''' </summary>
	Private Sub ScanStartQquotefollowup(startRow As Int32, maxRows As Int32)
		m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString40 & "  FROM [qQuoteFollowup] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteFollowupID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString40 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteFollowupID] ) AS DK_PAGENUM " & "  FROM [qQuoteFollowup] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow+1).ToString() & " AND " & (startRow+maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString40 & " FROM [qQuoteFollowup] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteFollowupID] "
		End If
		cmqQuoteFollowupSelect5 = connDefault.GetCommand(scmdbuf, False)
		qQuoteFollowupSelect5 = cmqQuoteFollowupSelect5.FetchData()
		RcdFound40 = 0
		ScanLoadQquotefollowup
		LoadDataQquotefollowup(maxRows)
	End Sub
	
	Private Sub ScanNextQquotefollowup()
		' Advances the reader and stores whether it now stands on a row, which
		' ScanLoadQquotefollowup then checks.
		cmqQuoteFollowupSelect5.HasMoreRows = qQuoteFollowupSelect5.Read()
		RcdFound40 = 0
		ScanLoadQquotefollowup
	End Sub
	
	''' <summary>
	''' Copies the current reader row into rowqQuoteFollowup by ordinal, in the order of
	''' m_SelectString40, and sets RcdFound40 to 1. With no row, the working row is left untouched
	''' and RcdFound40 keeps the 0 its caller set.
	''' </summary>
	Private Sub ScanLoadQquotefollowup()
		Gx_mode = StatementType.[Select]
		If cmqQuoteFollowupSelect5.HasMoreRows Then
			RcdFound40 = 1
			rowqQuoteFollowup("QuoteFollowupID") = dsDefault.Db.GetInt64(qQuoteFollowupSelect5, 0)
			rowqQuoteFollowup("QuoteFollowupDate") = dsDefault.Db.GetString(qQuoteFollowupSelect5, 1)
			rowqQuoteFollowup("QuoteFollowupTime") = dsDefault.Db.GetString(qQuoteFollowupSelect5, 2)
			rowqQuoteFollowup("QuoteFollowupNote") = dsDefault.Db.GetString(qQuoteFollowupSelect5, 3)
			rowqQuoteFollowup("QuoteFollowupPerson") = dsDefault.Db.GetString(qQuoteFollowupSelect5, 4)
			rowqQuoteFollowup("QuoteID") = dsDefault.Db.GetInt64(qQuoteFollowupSelect5, 5)
		End If
	End Sub
		
	Private Sub ScanEndQquotefollowup()
		qQuoteFollowupSelect5.Close()
	End Sub
	
	Private Sub AfterConfirmQquotefollowup()
		OnqQuoteFollowupUpdating(New qQuoteFollowupEventArgs(rowqQuoteFollowup, Gx_mode))
	End Sub

	Private Sub CreateNewRowQquotefollowup()
		rowqQuoteFollowup = qQuoteFollowupSet.qQuoteFollowup.NewqQuoteFollowupRow()
	End Sub
		
	''' <summary>
	''' Starts from a fresh detached row for the scan to fill. BeginLoadData suspends notifications,
	''' index upkeep and constraints while rows are added, and EndLoadData restores them, which is
	''' when a constraint breach would be raised.
	''' </summary>
	Private Sub LoadChildQquotefollowup(startRow As Integer, maxRows As Integer)
		CreateNewRowQquotefollowup
		Dim constr as Boolean = qQuoteFollowupSet.EnforceConstraints
		qQuoteFollowupSet.qQuoteFollowup.BeginLoadData()
		ScanStartQquotefollowup(startRow, maxRows)
		qQuoteFollowupSet.qQuoteFollowup.EndLoadData()
		qQuoteFollowupSet.EnforceConstraints = constr
	End Sub

	''' <summary>
	''' Each pass adds the filled row to the table, creates a fresh row for the next read and
	''' advances the reader. The loop stops when rows run out or numberOfRows reaches maxRows. With
	''' maxRows -1 the count never matches, so all rows are read; with maxRows 0 none are added.
	''' </summary>
	Private Sub LoadDataQquotefollowup(maxRows As Integer)
		Dim numberOfRows As Integer = 0
		If Not RcdFound40 = 0 Then
			' Loads the current reader row into the working row again before the loop starts.
			ScanLoadQquotefollowup
			While Not RcdFound40 = 0 AndAlso Not numberOfRows = maxRows
				numberOfRows = numberOfRows + 1
				LoadRowQquotefollowup
				CreateNewRowQquotefollowup
				ScanNextQquotefollowup
			End While
		End If
		' Sets RcdFound40 back to 1 when anything was added, even though the final read past the
		' end reset it to 0. FillByQuoteFollowupID relies on this.
		If numberOfRows > 0 Then
			RcdFound40 = 1
		End If
		' The reader is closed in every case, including when no row was found.
		ScanEndQquotefollowup
		
		' Points the working row at the last row in the table, which may be a row the set held
		' before this fill.
		If qQuoteFollowupSet.qQuoteFollowup.Count > 0 Then
			rowqQuoteFollowup = qQuoteFollowupSet.qQuoteFollowup(qQuoteFollowupSet.qQuoteFollowup.Count-1)
		End If

	End Sub
	
	''' <summary>
	''' Works like LoadChildQquotefollowup, except that the working row was already prepared by the
	''' caller and holds the key.
	''' </summary>
	Private Sub LoadByQuoteFollowupID(startRow As Integer, maxRows As Integer)
		Dim constr as Boolean = qQuoteFollowupSet.EnforceConstraints
		qQuoteFollowupSet.qQuoteFollowup.BeginLoadData()
		ScanByQuoteFollowupID(startRow, maxRows)
		qQuoteFollowupSet.qQuoteFollowup.EndLoadData()
		qQuoteFollowupSet.EnforceConstraints = constr

		If qQuoteFollowupSet.qQuoteFollowup.Count > 0 Then
			rowqQuoteFollowup = qQuoteFollowupSet.qQuoteFollowup(qQuoteFollowupSet.qQuoteFollowup.Count-1)
		End If
	End Sub
	
	Private Sub LoadByQuoteID(startRow As Integer, maxRows As Integer)
		Dim constr as Boolean = qQuoteFollowupSet.EnforceConstraints
		qQuoteFollowupSet.qQuoteFollowup.BeginLoadData()
		ScanByQuoteID(startRow, maxRows)
		qQuoteFollowupSet.qQuoteFollowup.EndLoadData()
		qQuoteFollowupSet.EnforceConstraints = constr

		If qQuoteFollowupSet.qQuoteFollowup.Count > 0 Then
			rowqQuoteFollowup = qQuoteFollowupSet.qQuoteFollowup(qQuoteFollowupSet.qQuoteFollowup.Count-1)
		End If
	End Sub

	''' <summary>
	''' Adds the detached row to the table; this is the only place scanned data enters the caller's
	''' table.
	''' </summary>
	Private Sub AddRowQquotefollowup()
		qQuoteFollowupSet.qQuoteFollowup.AddqQuoteFollowupRow(rowqQuoteFollowup)
	End Sub

	Private Sub OnqQuoteFollowupUpdated(e As qQuoteFollowupEventArgs)
		RaiseEvent qQuoteFollowupUpdated(Me, e)
	End Sub
	
	''' <summary>
	''' RaiseEvent does nothing when no handler is attached.
	''' </summary>
	Private Sub OnqQuoteFollowupUpdating(e As qQuoteFollowupEventArgs)
		RaiseEvent qQuoteFollowupUpdating(Me, e)
	End Sub
	
	''' <summary>
	''' Passed to both events. Row is the row being saved (a clone holding the original values for
	''' deletes), and StatementType is the operation.
	''' </summary>
	Public class qQuoteFollowupEventArgs
		Inherits EventArgs
		
		private m_statementType As StatementType
		Private m_dataRow As qQuoteFollowupDataSet.qQuoteFollowupRow
		
		Public Sub New(row As qQuoteFollowupDataSet.qQuoteFollowupRow, statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		''' <summary>
		''' The setter exists, but the adapter never reads Row back after raising an event.
		''' </summary>
		Public Property Row As qQuoteFollowupDataSet.qQuoteFollowupRow
			Get
				Return Me.m_dataRow
			End Get
			Set (ByVal Value As qQuoteFollowupDataSet.qQuoteFollowupRow)
				Me.m_dataRow = Value
			End Set
		End Property
		
	End Class
	
	''' <summary>
	''' Thrown by Fill(dataSet, quoteFollowupID) when no row has the key. The protected constructor
	''' lets the exception be rebuilt during deserialization.
	''' </summary>
	<Serializable> _
	Public Class qQuoteFollowupNotFoundException
		Inherits Deklarit.DataNotFoundException
		
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(message As String)
			MyBase.New(message)
		End Sub
		
		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when an insert or update names a QuoteID that has no qQuote row.
	''' </summary>
	<Serializable> _
	Public class qQuoteForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
	
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(message As String)
			MyBase.New(message)
		End Sub
		
		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub		
	End Class

	''' <summary>
	''' Thrown by CheckIntegrityErrorsQquotefollowup when a foreign key error occurred but the
	''' qQuote parent exists. Inside this class the name refers to this nested type, not to the
	''' Deklarit base.
	''' </summary>
	<Serializable> _
	Public Class ForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException
	
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(message As String)
			MyBase.New(message)
		End Sub
		
		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub		
	End Class

	''' <summary>
	''' Thrown when the row is reported locked during the concurrency check.
	''' </summary>
	<Serializable> _
	Public Class qQuoteFollowupDataLockedException
		Inherits Deklarit.DataLockedException
	
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(message As String)
			MyBase.New(message)
		End Sub
		
		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	
	''' <summary>
	''' Thrown when the stored row is gone or differs from the values the caller loaded.
	''' </summary>
	<Serializable> _
	Public Class qQuoteFollowupDataChangedException
		Inherits Deklarit.DataChangedException

		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(message As String)
			MyBase.New(message)
		End Sub
		
		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		Protected Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Signature shared by the qQuoteFollowupUpdating and qQuoteFollowupUpdated events.
	''' </summary>
	Public Delegate Sub qQuoteFollowupUpdateEventHandler(sender As Object, e As qQuoteFollowupEventArgs)
	
	''' <summary>
	''' Disposes the DataStore made by InitializeMembers. Each public operation that reaches data
	''' access calls it, so the store does not outlive the call.
	''' </summary>
	Protected  Overloads Sub Cleanup
		dsDefault.Dispose()
	End Sub
	
	''' <summary>
	''' Resets the per-operation fields so nothing from an earlier call carries into the next. The
	''' original-value fields start as distinct placeholder objects.
	''' </summary>
	Private Sub Initialize()
		m_resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Reads table display names from this assembly's "Tables" resources for use in exception
		' messages.
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		RcdFound40 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		m__QuoteFollowupDateOriginal = New Object()
		m__QuoteFollowupTimeOriginal = New Object()
		m__QuoteFollowupNoteOriginal = New Object()
		m__QuoteFollowupPersonOriginal = New Object()
		m__QuoteIDOriginal = New Object()		
		IsModified = 0
		m_WhereString = ""
		' When no transaction has been set, or the one held has ended, the adapter takes the one
		' stored in the thread's named data slot, so work on the same thread joins that transaction.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
		    Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub
	
End Class
