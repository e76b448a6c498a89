' Reads and writes rows of the SQL Server table xDefaults (DefaultID, DefaultKey, DefaultValue)
' between the database and a typed xDefaultsDataSet, behind the standard IDataAdapter interface.
' Each public call starts with InitializeMembers, which builds a fresh DataStore, and ends by
' disposing it in Cleanup. Fill calls page through a reader, copying each record into the shared
' field rowxDefaults and then adding that row to the table. Update walks the changed rows inside
' one database transaction. For each row it checks that the stored values still match the row's
' original values, raises xDefaultsUpdating, runs the SQL, then raises xDefaultsUpdated.
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Globalization

''' <summary>
''' The adapter keeps per-call state in fields (current row, found flag, mode, readers), so one
''' instance should not run two operations at the same time.
''' </summary>
Public Class xDefaultsDataAdapter
	Implements System.Data.IDataAdapter, IxDefaultsDataAdapter

	'Current dataset
	Private xDefaultsSet As xDefaultsDataSet


	'Current transaction
	Private daCurrentTransaction As IDbTransaction


#Region "Declarations"

#Region "Members"

	''' <summary>
	''' Works as a cursor: scans write each fetched record into it before it is added, and Update
	''' points it at each changed row in turn.
	''' </summary>
	Private rowxDefaults As xDefaultsDataSet.xDefaultsRow

	'Parameters for manual fills
	Private fillDataParameters() As System.Data.Common.DbParameter

	''' <summary>
	''' Column order here fixes the reader ordinals 0, 1 and 2 that ScanLoadXdefaults reads from.
	''' </summary>
	Private ReadOnly m_SelectString18 As String = "TM1.[DefaultID], TM1.[DefaultKey], TM1.[DefaultValue]"

    'Declarations for Eventhandling
#Region "Eventhandling Declarations"
    'Eventhandling for the dataobjects
    Public Delegate Sub xDefaultsUpdateEventHandler(ByVal sender As Object, ByVal e As xDefaultsEventArgs)
    'Event for Update
    Public Event xDefaultsUpdated As xDefaultsUpdateEventHandler
    Public Event xDefaultsUpdating As xDefaultsUpdateEventHandler
    ''' <exclude/>
    Public Class xDefaultsEventArgs
        Inherits System.EventArgs
        ''' <exclude/>
        Public Sub New(ByVal row As xDefaultsDataSet.xDefaultsRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub
        Private m_statementType As StatementType
        ''' <exclude/>
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Private m_dataRow As xDefaultsDataSet.xDefaultsRow
        ''' <exclude/>
        Public Property Row() As xDefaultsDataSet.xDefaultsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As xDefaultsDataSet.xDefaultsRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' xDefaultsUpdatedEvent is the backing delegate field VB generates for the event, so the check
    ''' skips raising when no handler is attached.
    ''' </summary>
    Private Sub OnxDefaultsUpdated(ByVal e As xDefaultsEventArgs)
        If Not xDefaultsUpdatedEvent Is Nothing Then
            RaiseEvent xDefaultsUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised through AfterConfirmXdefaults before the INSERT, UPDATE or DELETE runs. Handlers get
    ''' the same row object the adapter writes from, but replacing e.Row does not change which row
    ''' is written.
    ''' </summary>
    Private Sub OnxDefaultsUpdating(ByVal e As xDefaultsEventArgs)
        If Not xDefaultsUpdatingEvent Is Nothing Then
            RaiseEvent xDefaultsUpdating(Me, e)
        End If
    End Sub
#End Region


	'Members for Recordstatus
	Private RcdFound18 As Int16
	''' <summary>
	''' Set to 0 by Initialize and EndLevelXdefaults; nothing shown here sets it to any other value.
	''' </summary>
	Private IsModified As Int16

	''' <summary>
	''' Holds the last result of GetInternalRecordCount; Initialize resets it to 0.
	''' </summary>
	Private recordCount As Integer

	'Members for Advanced Filter
	Private scmdbuf As String = ""
	''' <summary>
	''' Empty for full scans and set to a DefaultID filter by ScanByDefaultID; it is spliced into
	''' the same query templates.
	''' </summary>
	Private m_WhereString As String
	'Members for impromptu Attributes
	Private _Gxremove As Boolean
	''' <exclude/>
	Private dsDefault As Deklarit.Data.DataStore

	Private resourceManager As Resources.ResourceManager
	Private resourceManagerTables As Resources.ResourceManager

	''' <summary>
	''' Taken from dsDefault with the current transaction at the start of each operation and used by
	''' every command built in that call.
	''' </summary>
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmxDefaultsSelect1 As Deklarit.Data.ReadWriteCommand
	Private xDefaultsSelect1 As IDataReader
	Private cmxDefaultsSelect4 As Deklarit.Data.ReadWriteCommand
	Private xDefaultsSelect4 As IDataReader
	''' <summary>
	''' Statement kind for the current row; the concurrency check and the Updating event both read
	''' it.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode18 As StatementType

	''' <summary>
	''' Snapshots of the row's original values, compared in CheckOptimisticConcurrencyXdefaults
	''' against what the database holds now.
	''' </summary>
	Private m__DefaultKeyOriginal As Object
	Private m__DefaultValueOriginal As Object

#End Region

#Region "ObjectSpecificMethods"

	''' <summary>
	''' Runs at the start of every public operation. The new DataStore made here is disposed by
	''' Cleanup, so each call works with its own store.
	''' </summary>
	Private Sub InitializeMembers()
		xDefaultsSet = New xDefaultsDataSet
		Initialize()
		' The transaction slot name matches the one Initialize reads from the thread, so the store
		' and the adapter look up the same ambient transaction.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", WeldaTra.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' A transaction set here is passed to GetReadWriteConnection. If none is set, or it has no
	''' connection, Initialize substitutes the thread-slot transaction.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal transaction As IDbTransaction)
			daCurrentTransaction = transaction
		End Set
	End Property

#End Region

#Region "System.Data.IDataAdapter Members"

	''' <exclude/>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' Fixed value; the setter ignores what is assigned, as does the MissingSchemaAction
			' setter below.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <exclude/>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <exclude/>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Returns the data set's existing tables without touching the schema. An empty data set
		' gives Count - 1 = -1, which declares a zero-length array.
		Dim dataTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function

	''' <exclude/>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is built on each read, so mappings added to it are not kept.
			Return New System.Data.Common.DataTableMappingCollection
		End Get
	End Property

#End Region

#Region "Fill"
	''' <summary>
	''' Both overloads read the DefaultID column and load by that key; a value that CLng cannot
	''' convert throws.
	''' </summary>
	Overridable Function Fill(ByVal dataSet As WeldaTra.xDefaultsDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
		Return Fill(dataSet, CLng(dataRecord("DefaultID")))
	End Function

	Overridable Function Fill(ByVal dataSet As WeldaTra.xDefaultsDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord("DefaultID")))
	End Function

	''' <summary>
	''' Throws xDefaultsNotFoundException when no row has this id. It returns 0 rather than a row
	''' count, like the other Fill overloads.
	''' </summary>
	Overridable Function Fill(ByVal dataSet As WeldaTra.xDefaultsDataSet, ByVal defaultID As Long) As Integer Implements IxDefaultsDataAdapter.Fill
		If Not FillByDefaultID(dataSet, defaultID) Then
			Throw New xDefaultsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xDefaults")))
		End If

		Return 0
	End Function

	Overridable Function Fill(ByVal dataSet As WeldaTra.xDefaultsDataSet) As Integer Implements IxDefaultsDataAdapter.Fill
		' Once the parameter from GetFillParameters has a Value, Fill loads only that id.
		' That Value must hold a number, or parsing throws.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
			Return 0
		End If

		' Loads every row: LoadChildXdefaults(0, -1) means start at 0 with no row limit.
		Try
			InitializeMembers()

			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			' The caller's data set replaces the empty one InitializeMembers created, so rows go
			' straight into it.
			xDefaultsSet = dataSet

			LoadChildXdefaults(0, -1)
			dataSet.AcceptChanges()

		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Returns True only when at least one row with this id was loaded.
	''' </summary>
	Overridable Function FillByDefaultID(ByVal dataSet As WeldaTra.xDefaultsDataSet, ByVal defaultID As Long) As Boolean Implements IxDefaultsDataAdapter.FillByDefaultID

		InitializeMembers()

		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xDefaultsSet = dataSet

		' This row is never added to the table. It only carries the id that ScanByDefaultID binds
		' to @DefaultID, and a found record is then copied into it.
		rowxDefaults = xDefaultsSet.xDefaults.NewxDefaultsRow()

		rowxDefaults.DefaultID = defaultID

			LoadByDefaultID(0, -1)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' LoadDataXdefaults leaves RcdFound18 at 1 when it loaded any row, and at 0 when the query
		' returned nothing.
		If RcdFound18 = 0 Then
			Return False
		End If

		Return True
	End Function

	''' <exclude/>
	Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxDefaultsDataAdapter.Fill
		' A typed set is filled directly. Any other DataSet gets a temporary typed set that is
		' filled and then merged in.
		xDefaultsSet = TryCast(dataSet, WeldaTra.xDefaultsDataSet)

		If Not xDefaultsSet Is Nothing Then
			Return Fill(xDefaultsSet)
		Else
			xDefaultsSet = New WeldaTra.xDefaultsDataSet
			Fill(xDefaultsSet)
			dataSet.Merge(xDefaultsSet)
		End If
		Return 0
	End Function

	''' <summary>
	''' Loads one page in DefaultID order. For example, startRow 20 and maxRows 10 load rows 21 to
	''' 30, and a negative maxRows loads everything from the start.
	''' </summary>
	Overridable Function FillPage(ByVal dataSet As WeldaTra.xDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxDefaultsDataAdapter.FillPage
		InitializeMembers()

		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xDefaultsSet = dataSet

			LoadChildXdefaults(startRow, maxRows)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
#End Region

	Overridable Function GetRecordCount() As Integer Implements IxDefaultsDataAdapter.GetRecordCount

		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' COUNT(*) read with NOLOCK, so the count can include rows from other uncommitted
	''' transactions. A null result is turned into 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxDefaultsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xDefaults] WITH (NOLOCK) ", False)

		xDefaultsSelect1 = cmxDefaultsSelect1.FetchData()

		If xDefaultsSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = xDefaultsSelect1.GetInt32(0)
		End If
		xDefaultsSelect1.Close()

		Return recordCount
	End Function

#Region "Update, Insert, Delete"

	''' <summary>
	''' Built lazily and cached, so every call returns the same array. Setting its Value makes later
	''' calls to Fill(dataSet) load only that DefaultID.
	''' </summary>
	Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim pProvider As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			'Parameters for the primarykey
			Dim pDefaultID As System.Data.Common.DbParameter = pProvider.CreateParameter()

			pDefaultID.ParameterName = "DefaultID"

			pDefaultID.DbType = DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {pDefaultID}
		End If
		Return fillDataParameters
	End Function

	''' <exclude/>
	Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxDefaultsDataAdapter.Update

		' Runs before the type check, so a data set of the wrong type still gets a store, which
		' Cleanup then disposes before the ArgumentException.
		InitializeMembers()

		xDefaultsSet = TryCast(dataSet, WeldaTra.xDefaultsDataSet)

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If Not xDefaultsSet Is Nothing Then
			Try
				connDefault.BeginTransaction()

				' The loop variable is the shared field rowxDefaults, which is how
				' ReadRowXdefaults, InsertXdefaults, UpdateXdefaults and Delete see the current
				' row. Rows the helper reports as unchanged are skipped.
				For Each rowxDefaults In xDefaultsSet.xDefaults
					If Deklarit.Data.Helpers.IsRowChanged(rowxDefaults) Then
						ReadRowXdefaults()

						' Added rows are inserted, deleted rows (flagged by ReadRowXdefaults) are
						' deleted, and every other changed row is updated.
						If rowxDefaults.RowState = DataRowState.Added Then
							InsertXdefaults()

						ElseIf _Gxremove Then
							Delete()

						Else
							UpdateXdefaults()
						End If
					End If
				Next

				connDefault.Commit()

				' Row states are accepted only after the commit, so a failed commit leaves them
				' pending.
				dataSet.AcceptChanges()
			Catch e As Exception
				' Any failure, including a concurrency exception from one row, rolls back the
				' statements already run for earlier rows and rethrows.
				connDefault.Rollback()
				Throw e
			Finally
				Cleanup()
			End Try

		Else
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If

		Return 0
	End Function

	Private Sub LoadRowXdefaults()

		AddRowXdefaults()
	End Sub

	''' <summary>
	''' Must run before the insert, update or delete for each row: it sets Gx_mode, captures the
	''' original values and decides whether this is a removal.
	''' </summary>
	Private Sub ReadRowXdefaults()
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxDefaults.RowState)

		' An Added row has no Original version in ADO.NET, so its current values are used instead.
		If Not rowxDefaults.RowState = DataRowState.Added Then


			m__DefaultKeyOriginal = rowxDefaults("DefaultKey", System.Data.DataRowVersion.Original)

			m__DefaultValueOriginal = rowxDefaults("DefaultValue", System.Data.DataRowVersion.Original)

		Else

			m__DefaultKeyOriginal = rowxDefaults("DefaultKey")

			m__DefaultValueOriginal = rowxDefaults("DefaultValue")

		End If
		' Current values of a Deleted row cannot be read in ADO.NET, so the row is swapped for a
		' clone of its original values before Delete reads DefaultID.
		_Gxremove = (rowxDefaults.RowState = DataRowState.Deleted)
		If _Gxremove Then
			rowxDefaults = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowxDefaults), xDefaultsDataSet.xDefaultsRow)
		End If

	End Sub


#Region "Primary Key methods"

	''' <summary>
	''' Point lookup by rowxDefaults' DefaultID. It sets RcdFound18 to 1 and overwrites the row's
	''' columns when found, otherwise sets it to 0.
	''' </summary>
	Private Sub GetByPrimaryKey()

		' Look for record with this PK

		Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [DefaultID], [DefaultKey], [DefaultValue] FROM [xDefaults] WITH (NOLOCK) WHERE [DefaultID] = @DefaultID ", False)

		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultID", DbType.Int64))
		End If
		cmd.SetParameter(0, rowxDefaults("DefaultID"))

		Dim xDefaultsSelect2 As System.Data.IDataReader = cmd.FetchData
		If cmd.HasMoreRows Then
			RcdFound18 = 1

			rowxDefaults("DefaultID") = dsDefault.Db.GetInt64(xDefaultsSelect2, 0)
			rowxDefaults("DefaultKey") = dsDefault.Db.GetString(xDefaultsSelect2, 1)
			rowxDefaults("DefaultValue") = dsDefault.Db.GetString(xDefaultsSelect2, 2)

			sMode18 = Gx_mode

			Gx_mode = StatementType.Select


			Gx_mode = sMode18

		Else
			RcdFound18 = 0
		End If
		xDefaultsSelect2.Close()

	End Sub


#End Region


#Region "Record Locking"

	''' <summary>
	''' Skipped for inserts. Otherwise it re-reads the stored record under UPDLOCK, which holds it
	''' for the rest of the transaction, and compares it to the values captured by ReadRowXdefaults.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXdefaults()
		If Not Gx_mode = StatementType.Insert Then
			Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [DefaultID], [DefaultKey], [DefaultValue] FROM [xDefaults] WITH (UPDLOCK) WHERE [DefaultID] = @DefaultID ", False)

			If cmd.IDbCommand.Parameters.Count = 0 Then
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultID", DbType.Int64))
			End If
			cmd.SetParameter(0, rowxDefaults("DefaultID"))

			Dim xDefaultsSelect2 As System.Data.IDataReader = cmd.FetchData
			' When the command reports the record as locked, the reader is closed and
			' xDefaultsDataLockedException is thrown.
			If cmd.Locked Then
				xDefaultsSelect2.Close()
				Throw New xDefaultsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xDefaults")))
			End If

			' A missing record, or a DefaultKey or DefaultValue that differs from the captured
			' original, means another writer changed it. The row is refused with
			' xDefaultsDataChangedException.
			If Not cmd.HasMoreRows OrElse _
			  Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__DefaultKeyOriginal, dsDefault.Db.GetString(xDefaultsSelect2, 1)) OrElse _
			  Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__DefaultValueOriginal, dsDefault.Db.GetString(xDefaultsSelect2, 2)) Then

                xDefaultsSelect2.Close()

                Throw New xDefaultsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xDefaults")))

			End If
			xDefaultsSelect2.Close()
		End If
	End Sub
#End Region

	''' <summary>
	''' Order: concurrency check, Updating event, INSERT, Updated event. Handlers of the Updating
	''' event can still change the row's values before they are bound.
	''' </summary>
	Private Sub InsertXdefaults()

		CheckOptimisticConcurrencyXdefaults()

		AfterConfirmXdefaults()
		' DefaultID is not inserted; the database assigns it, and the same batch returns it
		' through SCOPE_IDENTITY.
		Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xDefaults] ([DefaultKey], [DefaultValue]) VALUES (@DefaultKey, @DefaultValue); SELECT SCOPE_IDENTITY()", False)

		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultKey", DbType.AnsiString, 50))
			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultValue", DbType.AnsiString, 50))
		End If
		cmd.ErrorMask = cmd.ErrorMask Or Deklarit.Data.ErrorMask.Duplicated
		cmd.SetParameter(0, rowxDefaults("DefaultKey"))
		cmd.SetParameter(1, rowxDefaults("DefaultValue"))

		Dim auxReader As System.Data.IDataReader = cmd.FetchData

		' SCOPE_IDENTITY comes back as a decimal, so it is read as one and narrowed to Int64
		' before being written into the row.
		rowxDefaults.DefaultID = Convert.ToInt64(auxReader.GetDecimal(0))

		auxReader.Close()

		OnxDefaultsUpdated(New xDefaultsEventArgs(rowxDefaults, StatementType.Insert))

		EndLevelXdefaults()
	End Sub

	''' <summary>
	''' Writes both value columns by DefaultID only after the concurrency check has matched the
	''' stored values.
	''' </summary>
	Private Sub UpdateXdefaults()

		CheckOptimisticConcurrencyXdefaults()

		AfterConfirmXdefaults()
		Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [xDefaults] SET [DefaultKey]=@DefaultKey, [DefaultValue]=@DefaultValue  WHERE [DefaultID] = @DefaultID", False)

		If cmd.IDbCommand.Parameters.Count = 0 Then


			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultKey", DbType.AnsiString, 50))

			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultValue", DbType.AnsiString, 50))

			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultID", DbType.Int64))

		End If
		cmd.SetParameter(0, rowxDefaults("DefaultKey"))

		cmd.SetParameter(1, rowxDefaults("DefaultValue"))

		cmd.SetParameter(2, rowxDefaults("DefaultID"))


		cmd.ExecuteStmt()

		OnxDefaultsUpdated(New xDefaultsEventArgs(rowxDefaults, StatementType.Update))

		EndLevelXdefaults()
	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete before the check, so the check runs and the Updating and Updated
	''' events report a delete.
	''' </summary>
	Private Sub Delete()

		Gx_mode = StatementType.Delete

		CheckOptimisticConcurrencyXdefaults()

		AfterConfirmXdefaults()
		Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xDefaults]  WHERE [DefaultID] = @DefaultID", False)

		If cmd.IDbCommand.Parameters.Count = 0 Then
			cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultID", DbType.Int64))
		End If
		cmd.ErrorMask = cmd.ErrorMask Or Deklarit.Data.ErrorMask.NotExisted
		cmd.SetParameter(0, rowxDefaults("DefaultID"))

		cmd.ExecuteStmt()

		OnxDefaultsUpdated(New xDefaultsEventArgs(rowxDefaults, StatementType.Delete))

		' Marks the row deleted on the DataTable side after the database DELETE has run.
		rowxDefaults.Delete()

		sMode18 = Gx_mode

		Gx_mode = StatementType.Delete
		EndLevelXdefaults()
		Gx_mode = sMode18

	End Sub

	''' <summary>
	''' Closes the per-row work by clearing IsModified.
	''' </summary>
	Private Sub EndLevelXdefaults()

		IsModified = 0
	End Sub

#End Region

#Region "Query for Child Table Xdefaults"


	''' <summary>
	''' Same query shapes as ScanStartXdefaults but filtered by DefaultID, which is taken from
	''' rowxDefaults.
	''' </summary>
	Private Sub ScanByDefaultID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[DefaultID] = @DefaultID"

		' A non-negative maxRows pages the query. Start 0 uses TOP, and a later start numbers rows
		' with ROW_NUMBER in DefaultID order.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString18 & "  FROM [xDefaults] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[DefaultID]"

			Else
				' Page bounds are 1-based and inclusive. For example, startRow 5 and maxRows 5
				' give BETWEEN 6 AND 10.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString18 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[DefaultID] ) AS DK_PAGENUM  " & " FROM [xDefaults] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If

		Else
			scmdbuf = "SELECT " & m_SelectString18 & " FROM [xDefaults] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[DefaultID] "
		End If


		cmxDefaultsSelect4 = connDefault.GetCommand(scmdbuf, False)
		If cmxDefaultsSelect4.IDbCommand.Parameters.Count = 0 Then

			cmxDefaultsSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DefaultID", DbType.Int64))
		End If
		' Binds the id of the row that FillByDefaultID created.
		cmxDefaultsSelect4.SetParameter(0, rowxDefaults("DefaultID"))

		xDefaultsSelect4 = cmxDefaultsSelect4.FetchData

		RcdFound18 = 0
		ScanLoadXdefaults()
		LoadDataXdefaults(maxRows)

	End Sub

	''' <summary>
	''' Unfiltered scan of the whole table with the same paging rules. The reader stays open in
	''' xDefaultsSelect4 until ScanEndXdefaults.
	''' </summary>
	Private Sub ScanStartXdefaults(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = ""

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString18 & "  FROM [xDefaults] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[DefaultID]"

			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString18 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[DefaultID] ) AS DK_PAGENUM  " & " FROM [xDefaults] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If

		Else
			scmdbuf = "SELECT " & m_SelectString18 & " FROM [xDefaults] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[DefaultID] "
		End If


		cmxDefaultsSelect4 = connDefault.GetCommand(scmdbuf, False)

		xDefaultsSelect4 = cmxDefaultsSelect4.FetchData
		RcdFound18 = 0
		ScanLoadXdefaults()
		LoadDataXdefaults(maxRows)
	End Sub

	''' <summary>
	''' Advances the reader. Read returning False leaves RcdFound18 at 0, which ends the loop in
	''' LoadDataXdefaults.
	''' </summary>
	Private Sub ScanNextXdefaults()
		cmxDefaultsSelect4.HasMoreRows = xDefaultsSelect4.Read
		RcdFound18 = 0
		ScanLoadXdefaults()
	End Sub

	''' <summary>
	''' The code reads column values right after FetchData or Read whenever HasMoreRows is True,
	''' writing them into the current rowxDefaults.
	''' </summary>
	Private Sub ScanLoadXdefaults()
		Gx_mode = StatementType.Select
		If cmxDefaultsSelect4.HasMoreRows Then
			RcdFound18 = 1

			rowxDefaults("DefaultID") = dsDefault.Db.GetInt64(xDefaultsSelect4, 0)
			rowxDefaults("DefaultKey") = dsDefault.Db.GetString(xDefaultsSelect4, 1)
			rowxDefaults("DefaultValue") = dsDefault.Db.GetString(xDefaultsSelect4, 2)

		End If
	End Sub

	Private Sub ScanEndXdefaults()
		xDefaultsSelect4.Close()
	End Sub

	''' <summary>
	''' Runs just before each write statement, passing the current row and mode to xDefaultsUpdating
	''' handlers.
	''' </summary>
	Private Sub AfterConfirmXdefaults()
		OnxDefaultsUpdating(New xDefaultsEventArgs(rowxDefaults, Gx_mode))
	End Sub

	Private Sub CreateNewRowXdefaults()
		rowxDefaults = xDefaultsSet.xDefaults.NewxDefaultsRow()
	End Sub

	''' <summary>
	''' A fresh row must exist before the scan, because ScanLoadXdefaults writes the first record
	''' into rowxDefaults.
	''' </summary>
	Private Sub LoadChildXdefaults(ByVal startRow As Integer, ByVal maxRows As Integer)

		CreateNewRowXdefaults()
		' BeginLoadData suspends constraints and index upkeep while rows are added, so the set's
		' EnforceConstraints setting is saved first and put back afterwards.
		Dim enfConst As Boolean = xDefaultsSet.EnforceConstraints
		xDefaultsSet.xDefaults.BeginLoadData()
		ScanStartXdefaults(startRow, maxRows)
		xDefaultsSet.xDefaults.EndLoadData()
		xDefaultsSet.EnforceConstraints = enfConst
	End Sub

	''' <summary>
	''' Adds the current row, makes a new one and reads the next record until the reader runs out or
	''' maxRows rows are added. A negative maxRows never equals the count, so it imposes no limit.
	''' </summary>
	Private Sub LoadDataXdefaults(ByVal maxRows As Integer)

		Dim nInitialRows As Int32 = 0

		If RcdFound18 <> 0 Then
			ScanLoadXdefaults()

			While RcdFound18 <> 0 AndAlso nInitialRows <> maxRows
				nInitialRows += 1
				LoadRowXdefaults()
				CreateNewRowXdefaults()
				ScanNextXdefaults()

			End While
		End If

		' The loop exits with RcdFound18 at 0, so it is set back to 1 to tell callers that rows
		' were found.
		If nInitialRows > 0 Then
			RcdFound18 = 1
		End If
		ScanEndXdefaults()
		' Points rowxDefaults at the last added row, dropping the spare row made after the final
		' read, which was never added.
		If xDefaultsSet.xDefaults.Count > 0 Then
			rowxDefaults = xDefaultsSet.xDefaults(xDefaultsSet.xDefaults.Count - 1)

		End If
	End Sub

#End Region

#Region "Query for Root Table Xdefaults"


	''' <summary>
	''' Does not create a row first: FillByDefaultID has already set one up holding the id to search
	''' for.
	''' </summary>
	Private Sub LoadByDefaultID(ByVal startRow As Integer, ByVal maxRows As Integer)

		Dim enfConst As Boolean = xDefaultsSet.EnforceConstraints
		xDefaultsSet.xDefaults.BeginLoadData()
		ScanByDefaultID(startRow, maxRows)
		xDefaultsSet.xDefaults.EndLoadData()
		xDefaultsSet.EnforceConstraints = enfConst
		If xDefaultsSet.xDefaults.Count > 0 Then
			rowxDefaults = xDefaultsSet.xDefaults(xDefaultsSet.xDefaults.Count - 1)

		End If
	End Sub

#End Region

#Region "Add RowData to DataTables"

	''' <summary>
	''' Adds the filled rowxDefaults to the table; LoadDataXdefaults makes a new row right
	''' afterwards so the next record is not written into it.
	''' </summary>
	Private Sub AddRowXdefaults()
		xDefaultsSet.xDefaults.AddxDefaultsRow(rowxDefaults)

	End Sub

#End Region

#End Region

#Region "Exceptions for xDefaults"

	''' <summary>
	''' Thrown by Fill when no row has the requested DefaultID.
	''' </summary>
	<Serializable()> Public Class xDefaultsNotFoundException
		Inherits Deklarit.DataNotFoundException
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
		''' Serialization constructor, needed so the exception can be rebuilt when deserialized.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	''' <summary>
	''' Thrown when the UPDLOCK re-read reports the record as locked.
	''' </summary>
	<Serializable()> Public Class xDefaultsDataLockedException
		Inherits Deklarit.DataLockedException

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
	''' Thrown when the stored record is gone or differs from the row's original values.
	''' </summary>
	<Serializable()> Public Class xDefaultsDataChangedException
		Inherits Deklarit.DataChangedException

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

	''' <exclude/>
	Protected Sub Cleanup()
		' Disposes the DataStore made by InitializeMembers; every public operation calls this when
		' it finishes.
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets all per-call state, so nothing carries over from an earlier call on the same
	''' instance.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)


		RcdFound18 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		_Gxremove = False

		' Fresh placeholder objects; ReadRowXdefaults overwrites both before any concurrency check
		' reads them.
		m__DefaultKeyOriginal = New Object()

		m__DefaultValueOriginal = New Object()


		IsModified = 0

		m_WhereString = ""

		If (Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing) Then
			' When no transaction was assigned, or the one held has ended, one stored in the
			' thread's named slot is used. The DataStore above is given the same slot name.
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub

End Class
