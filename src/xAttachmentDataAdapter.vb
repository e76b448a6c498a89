' Reads and writes rows of the xAttachment SQL Server table for a typed xAttachmentDataSet,
' implementing both IDataAdapter and IxAttachmentDataAdapter. Every public fill, count and update
' entry point first calls InitializeMembers, which builds a fresh DataStore and resets shared
' member state, and ends in Cleanup, which disposes that store. Fills build a SELECT text for the
' whole table, one AttachmentID or one AttachmentTypeID, optionally paged, and a scan loop then
' copies each record into rowxAttachment and adds it to the table. Update walks the changed rows
' inside one transaction and picks insert, update or delete from each row's RowState. Each write
' is checked against the stored row under an update lock, and xAttachmentUpdating is raised before
' the write and xAttachmentUpdated after it. The current row, open readers and mode fields are
' instance members shared by all of these steps, so calls on one instance must not overlap.
Imports System.Resources
Imports Deklarit
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Security.Principal
Imports System.Threading

#Region "xAttachmentDataAdapter Class" 
''' <summary>
''' The typed overloads take an xAttachmentDataSet. The plain IDataAdapter Fill forwards to them,
''' either directly or through a temporary typed set.
''' </summary>
Public Class xAttachmentDataAdapter
	Implements IDataAdapter
	Implements IxAttachmentDataAdapter

#Region "Consts" 
	''' <summary>
	''' Column list shared by every scan query. Its order fixes the reader ordinals 0 to 3
	''' (AttachmentID, ForeignID, AttachmentFileName, AttachmentTypeID) that ScanLoadXattachment
	''' reads.
	''' </summary>
	Private ReadOnly m_SelectString23 As String = "TM1.[AttachmentID], TM1.[ForeignID], TM1.[AttachmentFileName], TM1.[AttachmentTypeID]"
#End Region 'Consts 

#Region "Member Variables"
	''' <summary>
	''' The set being filled or updated. InitializeMembers replaces it with a new empty set, and
	''' each entry point then points it at the caller's set.
	''' </summary>
	Private xAttachmentSet As xAttachmentDataSet
	''' <summary>
	''' Passed to GetReadWriteConnection on every call. When it is empty or its connection is gone,
	''' Initialize takes the transaction from the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' Current row. For keyed scans it is a detached row that only carries the filter value. During
	''' a scan it receives each record, and during Update it is the row being written.
	''' </summary>
	Private rowxAttachment As xAttachmentDataSet.xAttachmentRow
	Private fillDataParameters As DbParameter()
	''' <summary>
	''' Set to 1 when the last scan step, or the whole load, produced a row, and 0 otherwise.
	''' FillByAttachmentID turns it into its Boolean result.
	''' </summary>
	Private RcdFound23 As Short
	Private IsModified As Short
	Private recordCount As Integer
	''' <summary>
	''' SQL text built by the scan routines before the command is fetched.
	''' </summary>
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' True while the row being written came from a Deleted row.
	''' </summary>
	Private _Gxremove As Boolean
	''' <summary>
	''' Recreated by each InitializeMembers call and disposed by Cleanup, so it lives only for one
	''' public call.
	''' </summary>
	Private dsDefault As DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmxAttachmentSelect1 As ReadWriteCommand
	Private xAttachmentSelect1 As IDataReader
	Private cmxAttachmentSelect2 As ReadWriteCommand
	Private xAttachmentSelect2 As IDataReader
	''' <summary>
	''' Command and reader shared by the three Scan routines and ScanNextXattachment. The reader
	''' stays open across the loop in LoadDataXattachment and is closed by ScanEndXattachment.
	''' </summary>
	Private cmxAttachmentSelect5 As ReadWriteCommand
	Private xAttachmentSelect5 As IDataReader
	''' <summary>
	''' Statement kind of the current row, derived from its RowState. It decides whether the
	''' concurrency check runs and is handed to the update events.
	''' </summary>
	Private Gx_mode As StatementType
	Private sMode23 As StatementType
	''' <summary>
	''' Column values the row held when it was loaded, or its current values for an added row.
	''' CheckOptimisticConcurrencyXattachment compares them with the database copy.
	''' </summary>
	Private m__ForeignIDOriginal As Object
	Private m__AttachmentFileNameOriginal As Object
	Private m__AttachmentTypeIDOriginal As Object
#End Region 'Member Variables 

	' Default Constructor
	Public Sub New()
	End Sub

	''' <summary>
	''' Resets per-call state and creates the DataStore from the configured connection string with a
	''' SQL Server 2005 handler. The new xAttachmentSet it makes is replaced by the caller's set
	''' right afterwards.
	''' </summary>
	Private Sub InitializeMembers()
		xAttachmentSet = New xAttachmentDataSet()
		Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

#Region "System.Data.IDataAdapter Implementation" 

#Region "Properties" 
	''' <summary>
	''' Explicit transaction for later calls. Set it before a fill or update to run that call inside
	''' it.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
		End Set
	End Property

	''' <summary>
	''' The setter discards the value, so the action always reads back as Passthrough.
	''' </summary>
	Public Property [MissingMappingAction]() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The setter discards the value, so the action always reads back as Ignore.
	''' </summary>
	Public Property [MissingSchemaAction]() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Builds a new empty collection on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim tmc As New DataTableMappingCollection()
			Return tmc
		End Get
	End Property
#End Region 'Properties 

	''' <summary>
	''' Returns the tables the set already has, copied into an array. Nothing is read from the
	''' database and schemaType is not used. An empty set gives a zero-length array, because the
	''' upper bound is Count - 1 = -1.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dt(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dt, 0)
		Return dt
	End Function 'FillSchema 


	''' <summary>
	''' Takes AttachmentID from the record, converts it to Long and loads that one row. A missing
	''' row raises xAttachmentNotFoundException.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As xAttachmentDataSet, ByVal dataRecord As IDataRecord) As Integer
		Return Fill(dataSet, CType(dataRecord("AttachmentID"), Long))
	End Function 'Fill 

	Public Overridable Overloads Function Fill(ByVal dataSet As xAttachmentDataSet, ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CType(dataRecord("AttachmentID"), Long))
	End Function 'Fill 


	''' <summary>
	''' Wraps FillByAttachmentID and turns its False result into xAttachmentNotFoundException. The
	''' message is the "inex" resource formatted with the table's display name. The returned count
	''' is always 0, even when a row was loaded.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As xAttachmentDataSet, ByVal attachmentID As Long) As Integer Implements IxAttachmentDataAdapter.Fill

		If Not FillByAttachmentID(dataSet, attachmentID) Then
			Throw New xAttachmentDataAdapter.xAttachmentNotFoundException([String].Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xAttachment")))
		End If

		Return 0
	End Function 'Fill 

	Public Overridable Overloads Function Fill(ByVal dataSet As xAttachmentDataSet) As Integer Implements IxAttachmentDataAdapter.Fill
		' Once the parameter from GetFillParameters has a value, this overload loads by it,
		' taken as AttachmentID. The value is converted to text and parsed
		' as a Long.
		If Not (Me.fillDataParameters Is Nothing) AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			' With no parameter value, the whole table is loaded unpaged: startRow 0 and maxRows
			' -1 make ScanStartXattachment drop TOP and paging.
			Try
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				xAttachmentSet = dataSet
				LoadChildXattachment(0, -1)
				' Marks the loaded rows Unchanged, so a later Update writes only rows the caller
				' edits afterwards.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If
		Return 0
	End Function 'Fill 

	''' <summary>
	''' The new row is never added to the table; it only carries AttachmentID into
	''' ScanByAttachmentID, and maxRows -1 loads every match. Returns True when at least one record
	''' was read.
	''' </summary>
	Public Overridable Overloads Function FillByAttachmentID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentID As Long) As Boolean Implements IxAttachmentDataAdapter.FillByAttachmentID

		InitializeMembers()
		xAttachmentSet = dataSet
		rowxAttachment = xAttachmentSet.xAttachment.NewxAttachmentRow()
		rowxAttachment.AttachmentID = attachmentID
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByAttachmentID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		If RcdFound23 = 0 Then
			Return False
		Else
			Return True
		End If

	End Function 'FillByAttachmentID 

	''' <summary>
	''' Same pattern keyed by AttachmentTypeID. All matching rows are appended in AttachmentID
	''' order, and the result is always 0.
	''' </summary>
	Public Overridable Overloads Function FillByAttachmentTypeID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentTypeID As Long) As Integer Implements IxAttachmentDataAdapter.FillByAttachmentTypeID

		InitializeMembers()
		xAttachmentSet = dataSet
		rowxAttachment = xAttachmentSet.xAttachment.NewxAttachmentRow()
		rowxAttachment.AttachmentTypeID = attachmentTypeID
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByAttachmentTypeID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function 'FillByAttachmentTypeID 

	''' <summary>
	''' startRow is the number of matching rows to skip and maxRows the page size. For startRow 20
	''' and maxRows 10, the query keeps ROW_NUMBER values 21 to 30. A negative maxRows removes the
	''' limit.
	''' </summary>
	Public Overridable Overloads Function FillPageByAttachmentTypeID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAttachmentDataAdapter.FillPageByAttachmentTypeID

		InitializeMembers()
		xAttachmentSet = dataSet
		rowxAttachment = xAttachmentSet.xAttachment.NewxAttachmentRow()
		rowxAttachment.AttachmentTypeID = attachmentTypeID
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadByAttachmentTypeID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function 'FillPageByAttachmentTypeID 

	''' <summary>
	''' Cleanup runs through Finally, so the DataStore is disposed even when the count query throws.
	''' </summary>
	Public Overridable Function GetRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer Implements IxAttachmentDataAdapter.GetRecordCountByAttachmentTypeID

		Try
			InitializeMembers()
			Return GetInternalRecordCountByAttachmentTypeID(attachmentTypeID)
		Finally
			Cleanup()
		End Try

	End Function 'GetRecordCountByAttachmentTypeID 

	Private Function GetInternalRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK reads without shared locks, so the count can include rows that another
		' transaction has not yet committed.
		cmxAttachmentSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAttachment] WITH (NOLOCK) WHERE [AttachmentTypeID] = @AttachmentTypeID ", False)
		' The parameter is added only when the command has none yet, so a command that already
		' carries it is reused with just a new value.
		If cmxAttachmentSelect1.IDbCommand.Parameters.Count = 0 Then
			cmxAttachmentSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		cmxAttachmentSelect1.SetParameter(0, attachmentTypeID)
		xAttachmentSelect1 = cmxAttachmentSelect1.FetchData()
		' A null first column is read as 0.
		If xAttachmentSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = xAttachmentSelect1.GetInt32(0)
		End If
		xAttachmentSelect1.Close()
		Return recordCount
	End Function 'GetInternalRecordCountByAttachmentTypeID 


	''' <summary>
	''' An xAttachmentDataSet is filled directly. Any other DataSet is filled through a new
	''' xAttachmentDataSet merged into it.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxAttachmentDataAdapter.Fill
		xAttachmentSet = TryCast(dataSet, xAttachmentDataSet)
		If Not xAttachmentSet Is Nothing Then
			Return Fill(xAttachmentSet)
		End If
		xAttachmentSet = New xAttachmentDataSet
		Fill(xAttachmentSet)
		' Merge adds the xAttachment table to the caller's set if the set lacks it, and copies the
		' loaded rows into it.
		dataSet.Merge(xAttachmentSet)
		Return 0
	End Function 'Fill 


	''' <summary>
	''' Pages over the whole table in AttachmentID order; startRow and maxRows work as in
	''' FillPageByAttachmentTypeID.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As xAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAttachmentDataAdapter.FillPage

		InitializeMembers()
		xAttachmentSet = dataSet
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			LoadChildXattachment(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function 'FillPage 

	Public Overridable Function GetRecordCount() As Integer Implements IxAttachmentDataAdapter.GetRecordCount

		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try

	End Function 'GetRecordCount 

	Private Function GetInternalRecordCount() As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Same NOLOCK count over the whole table, with no parameters.
		cmxAttachmentSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAttachment] WITH (NOLOCK) ", False)
		xAttachmentSelect2 = cmxAttachmentSelect2.FetchData()
		If xAttachmentSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = xAttachmentSelect2.GetInt32(0)
		End If
		xAttachmentSelect2.Close()
		Return recordCount
	End Function 'GetInternalRecordCount 

	''' <summary>
	''' Creates the single Int64 parameter named AttachmentID once, through the SqlClient provider
	''' factory, and returns the same array on later calls. Fill(xAttachmentDataSet) reads its
	''' Value.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If (Me.fillDataParameters Is Nothing) Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter As DbParameter = factory.CreateParameter()
			parameter.ParameterName = "AttachmentID"
			parameter.DbType = DbType.Int64

			Me.fillDataParameters = New DbParameter() {parameter}
		End If
		Return fillDataParameters
	End Function 'GetFillParameters 

	''' <summary>
	''' The connection is taken before the null check. A Nothing set goes through Cleanup and then
	''' raises ArgumentException with the "nulldset" resource.
	''' </summary>
	Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxAttachmentDataAdapter.Update
		InitializeMembers()
		xAttachmentSet = dataSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If xAttachmentSet Is Nothing = False Then
			' All changed rows are written in one transaction. Any exception rolls back every row
			' already written and is thrown again. Changes are accepted on the DataSet just after
			' commit, so on failure the rows keep their pending state.
			Try
				connDefault.BeginTransaction()
				Dim xAttachmentDataRow As xAttachmentDataSet.xAttachmentRow
				For Each xAttachmentDataRow In xAttachmentSet.xAttachment
					rowxAttachment = xAttachmentDataRow
					' Rows that have not changed are skipped. ReadRowXattachment must run before
					' any write, because the write methods read Gx_mode, _Gxremove and the
					' captured original values it sets.
					If Helpers.IsRowChanged(rowxAttachment) Then
						ReadRowXattachment()
						If rowxAttachment.RowState = DataRowState.Added Then
							InsertXattachment()
						Else
							' _Gxremove came from RowState Deleted, and rowxAttachment now refers
							' to the clone that holds the deleted row's original values.
							If _Gxremove Then
								Delete()
							Else
								UpdateXattachment()
							End If
						End If
					End If
				Next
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
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function 'Update 

	Private Sub LoadRowXattachment()
		AddRowXattachment()
	End Sub 'LoadRowXattachment 

	''' <summary>
	''' Added rows have no Original version, so their current values are captured instead. The
	''' concurrency check returns early for inserts and never compares them.
	''' </summary>
	Private Sub ReadRowXattachment()

		Me.Gx_mode = Utils.Mode.FromRowState(rowxAttachment.RowState)
		If rowxAttachment.RowState <> DataRowState.Added Then
			Me.m__ForeignIDOriginal = rowxAttachment("ForeignID", DataRowVersion.Original)
			Me.m__AttachmentFileNameOriginal = rowxAttachment("AttachmentFileName", DataRowVersion.Original)
			Me.m__AttachmentTypeIDOriginal = rowxAttachment("AttachmentTypeID", DataRowVersion.Original)
		Else
			Me.m__ForeignIDOriginal = rowxAttachment("ForeignID")
			Me.m__AttachmentFileNameOriginal = rowxAttachment("AttachmentFileName")
			Me.m__AttachmentTypeIDOriginal = rowxAttachment("AttachmentTypeID")
		End If

		' A deleted row's columns can only be read through DataRowVersion.Original. The row is
		' therefore swapped for a clone built from its original values, from which the delete path
		' reads the key.
		Me._Gxremove = rowxAttachment.RowState = DataRowState.Deleted
		If _Gxremove = True Then
			rowxAttachment = Utils.DataSetUtil.CloneOriginalDataRow(rowxAttachment)
		End If

	End Sub 'ReadRowXattachment 

	''' <summary>
	''' Runs after a write reports a foreign key error, and always ends in an exception. If no
	''' xAttachmentType row has the row's AttachmentTypeID, it throws
	''' xAttachmentTypeForeignKeyNotFoundException naming that table. Otherwise it throws the
	''' general ForeignKeyNotFoundException with the "refinterror" message.
	''' </summary>
	Private Sub CheckIntegrityErrorsXattachment()
		Dim reader As IDataReader
		Dim command As ReadWriteCommand = connDefault.GetCommand("SELECT [AttachmentTypeID] FROM [xAttachmentType] WITH (NOLOCK) WHERE [AttachmentTypeID] = @AttachmentTypeID ", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		command.SetParameter(0, rowxAttachment("AttachmentTypeID"))
		reader = command.FetchData()
		If command.HasMoreRows() = False Then
			reader.Close()
			Throw New xAttachmentDataAdapter.xAttachmentTypeForeignKeyNotFoundException([String].Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xAttachmentType")))
		End If
		reader.Close()
		Throw New xAttachmentDataAdapter.ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub 'CheckIntegrityErrorsXattachment 

	''' <summary>
	''' Reloads the current row's columns from the database by AttachmentID and sets RcdFound23 to 1
	''' or 0. Gx_mode is saved and restored, so it ends unchanged.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim command As ReadWriteCommand
		Dim dr As IDataReader
		command = connDefault.GetCommand("SELECT [AttachmentID], [ForeignID], [AttachmentFileName], [AttachmentTypeID] FROM [xAttachment] WITH (NOLOCK) WHERE [AttachmentID] = @AttachmentID ", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		command.SetParameter(0, rowxAttachment("AttachmentID"))
		dr = command.FetchData()
		If command.HasMoreRows = True Then
			RcdFound23 = 1
			rowxAttachment("AttachmentID") = dsDefault.Db.GetInt64(dr, 0)
			rowxAttachment("ForeignID") = dsDefault.Db.GetInt16(dr, 1)
			rowxAttachment("AttachmentFileName") = dsDefault.Db.GetString(dr, 2)
			rowxAttachment("AttachmentTypeID") = dsDefault.Db.GetInt64(dr, 3)
			sMode23 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode23
		Else
			RcdFound23 = 0
		End If
		dr.Close()
	End Sub 'GetByPrimaryKey 

	''' <summary>
	''' Inserts have no stored row to compare, so they return at once. For updates and deletes, the
	''' stored row is read WITH (UPDLOCK). That lock is held to the end of the transaction, so the
	''' row cannot change between this check and the write.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXattachment()
		If Me.Gx_mode = StatementType.Insert Then
			Return
		End If

		Dim command As ReadWriteCommand
		Dim dr As IDataReader
		command = connDefault.GetCommand("SELECT [AttachmentID], [ForeignID], [AttachmentFileName], [AttachmentTypeID] FROM [xAttachment] WITH (UPDLOCK) WHERE [AttachmentID] = @AttachmentID ", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		command.SetParameter(0, rowxAttachment("AttachmentID"))
		dr = command.FetchData()
		' Locked means the row could not be read because another session holds it, which becomes
		' xAttachmentDataLockedException.
		If command.Locked = True Then
			dr.Close()
			Throw New xAttachmentDataAdapter.xAttachmentDataLockedException([String].Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xAttachment")))
		End If
		' The row passes only if it still exists and all three non-key columns equal the captured
		' originals; a missing row or any difference falls through to tryLblEx23. For example, if
		' the file name was "a.pdf" when loaded and is now "b.pdf" in the database,
		' xAttachmentDataChangedException is thrown and Update rolls back.
		If command.HasMoreRows() = True Then
			If Not m__ForeignIDOriginal.Equals(dsDefault.Db.GetInt16(dr, 1)) Then GoTo tryLblEx23
			If Not Utils.StringUtil.ObjectStringEquals(m__AttachmentFileNameOriginal, dsDefault.Db.GetString(dr, 2)) Then GoTo tryLblEx23
			If Not m__AttachmentTypeIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 3)) Then GoTo tryLblEx23
			GoTo tryLbl23
		End If

tryLblEx23:
		dr.Close()
		Throw New xAttachmentDataAdapter.xAttachmentDataChangedException([String].Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xAttachment")))
tryLbl23:
		dr.Close()
	End Sub 'CheckOptimisticConcurrencyXattachment 

	''' <summary>
	''' Order: the concurrency check (which returns at once for inserts), then the Updating event,
	''' then the INSERT, then the read-back of the new key, and finally the Updated event.
	''' </summary>
	Private Sub InsertXattachment()
		CheckOptimisticConcurrencyXattachment()
		AfterConfirmXattachment()
		Dim command As ReadWriteCommand
		Dim dr As IDataReader
		' SCOPE_IDENTITY returns the identity made by this INSERT as a numeric value, hence
		' GetDecimal and the conversion to Int64 for AttachmentID.
		command = connDefault.GetCommand("INSERT INTO [xAttachment] ([ForeignID], [AttachmentFileName], [AttachmentTypeID]) VALUES (@ForeignID, @AttachmentFileName, @AttachmentTypeID); SELECT SCOPE_IDENTITY()", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ForeignID", DbType.Int16))
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentFileName", DbType.AnsiString, 250))
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		' With these bits set, foreign key and duplicate key failures are read from the
		' ForeignKeyError and DupKey flags after the fetch.
		command.ErrorMask = command.ErrorMask Or ErrorMask.CATCH_FOREIGN_KEY_ERROR
		command.ErrorMask = command.ErrorMask Or ErrorMask.CATCH_DUP_KEY
		command.SetParameter(0, rowxAttachment("ForeignID"))
		command.SetParameter(1, rowxAttachment("AttachmentFileName"))
		command.SetParameter(2, rowxAttachment("AttachmentTypeID"))
		dr = command.FetchData()
		' The key is copied back only when the insert succeeded. On a failure the reader is still
		' closed before the error is raised.
		If command.ForeignKeyError = False AndAlso command.DupKey = False Then
			rowxAttachment.AttachmentID = Convert.ToInt64(dr.GetDecimal(0))
		End If
		dr.Close()
		' CheckIntegrityErrorsXattachment never returns normally, so a foreign key failure ends
		' the insert here.
		If command.ForeignKeyError = True Then CheckIntegrityErrorsXattachment()
		If command.DupKey = True Then Throw New System.Data.ConstraintException([String].Format(System.Globalization.CultureInfo.InvariantCulture, "{0}: duplicate key", resourceManagerTables.GetString("xAttachment")))
		OnxAttachmentUpdated(New xAttachmentEventArgs(rowxAttachment, StatementType.Insert))
		EndLevelXattachment()
	End Sub 'InsertXattachment 

	''' <summary>
	''' Writes all three non-key columns, keyed by AttachmentID. The SetParameter indexes 0 to 3
	''' follow the order in which the parameters were added, so the key must stay last. Only foreign
	''' key errors are caught here; duplicate keys are not.
	''' </summary>
	Private Sub UpdateXattachment()
		CheckOptimisticConcurrencyXattachment()
		AfterConfirmXattachment()
		Dim command As ReadWriteCommand
		command = connDefault.GetCommand("UPDATE [xAttachment] SET [ForeignID]=@ForeignID, [AttachmentFileName]=@AttachmentFileName, [AttachmentTypeID]=@AttachmentTypeID  WHERE [AttachmentID] = @AttachmentID", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ForeignID", DbType.Int16))
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentFileName", DbType.AnsiString, 250))
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		command.ErrorMask = command.ErrorMask Or ErrorMask.CATCH_FOREIGN_KEY_ERROR
		command.SetParameter(0, rowxAttachment("ForeignID"))
		command.SetParameter(1, rowxAttachment("AttachmentFileName"))
		command.SetParameter(2, rowxAttachment("AttachmentTypeID"))
		command.SetParameter(3, rowxAttachment("AttachmentID"))
		command.ExecuteStmt()
		If command.ForeignKeyError = True Then CheckIntegrityErrorsXattachment()
		OnxAttachmentUpdated(New xAttachmentEventArgs(rowxAttachment, StatementType.Update))
		EndLevelXattachment()
	End Sub 'UpdateXattachment 

	''' <summary>
	''' Gx_mode is forced to Delete, so the concurrency check runs and the Updating event reports a
	''' delete. A foreign key error here becomes ForeignKeyNotFoundException directly, without the
	''' parent lookup that the insert and update paths do.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyXattachment()
		AfterConfirmXattachment()
		Dim command As ReadWriteCommand
		command = connDefault.GetCommand("DELETE FROM [xAttachment]  WHERE [AttachmentID] = @AttachmentID", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		command.ErrorMask = command.ErrorMask Or ErrorMask.CATCH_FOREIGN_KEY_ERROR
		command.SetParameter(0, rowxAttachment("AttachmentID"))
		command.ExecuteStmt()
		If command.ForeignKeyError = True Then Throw New xAttachmentDataAdapter.ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
		OnxAttachmentUpdated(New xAttachmentEventArgs(rowxAttachment, StatementType.Delete))
		' Here rowxAttachment is the clone made by ReadRowXattachment, so this call acts on that
		' clone.
		rowxAttachment.Delete()
		sMode23 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelXattachment()
		Gx_mode = sMode23
	End Sub 'Delete 

	Private Sub EndLevelXattachment()
		IsModified = 0
	End Sub 'EndLevelXattachment 

	Private Sub ScanByAttachmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[AttachmentID] = @AttachmentID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString23 + "  FROM [xAttachment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[AttachmentID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString23 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentID] ) AS DK_PAGENUM " + "  FROM [xAttachment] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString23 + " FROM [xAttachment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[AttachmentID] "
		End If
		cmxAttachmentSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmxAttachmentSelect5.IDbCommand.Parameters.Count = 0 Then
			cmxAttachmentSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentID", DbType.Int64))
		End If
		cmxAttachmentSelect5.SetParameter(0, rowxAttachment("AttachmentID"))
		' FetchData leaves the reader on the first record and sets HasMoreRows.
		' ScanLoadXattachment copies that record, and LoadDataXattachment then loops over the
		' rest.
		xAttachmentSelect5 = cmxAttachmentSelect5.FetchData()
		RcdFound23 = 0
		ScanLoadXattachment()
		LoadDataXattachment(maxRows)
	End Sub 'ScanByAttachmentID 

	Private Sub ScanByAttachmentTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[AttachmentTypeID] = @AttachmentTypeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString23 + "  FROM [xAttachment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[AttachmentID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString23 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentID] ) AS DK_PAGENUM " + "  FROM [xAttachment] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString23 + " FROM [xAttachment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[AttachmentID] "
		End If
		cmxAttachmentSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmxAttachmentSelect5.IDbCommand.Parameters.Count = 0 Then
			cmxAttachmentSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
		End If
		cmxAttachmentSelect5.SetParameter(0, rowxAttachment("AttachmentTypeID"))
		xAttachmentSelect5 = cmxAttachmentSelect5.FetchData()
		RcdFound23 = 0
		ScanLoadXattachment()
		LoadDataXattachment(maxRows)
	End Sub 'ScanByAttachmentTypeID 

	''' <summary>
	''' The whole table: the WHERE text is empty, so the command takes no parameter.
	''' </summary>
	Private Sub ScanStartXattachment(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString23 + "  FROM [xAttachment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[AttachmentID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString23 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentID] ) AS DK_PAGENUM " + "  FROM [xAttachment] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString23 + " FROM [xAttachment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[AttachmentID] "
		End If
		cmxAttachmentSelect5 = connDefault.GetCommand(scmdbuf, False)
		xAttachmentSelect5 = cmxAttachmentSelect5.FetchData()
		RcdFound23 = 0
		ScanLoadXattachment()
		LoadDataXattachment(maxRows)
	End Sub 'ScanStartXattachment 

	''' <summary>
	''' Advances the shared reader, stores in HasMoreRows whether a record is there, and copies it
	''' into the fresh rowxAttachment.
	''' </summary>
	Private Sub ScanNextXattachment()
		cmxAttachmentSelect5.HasMoreRows = xAttachmentSelect5.Read()
		RcdFound23 = 0
		ScanLoadXattachment()
	End Sub 'ScanNextXattachment 

	''' <summary>
	''' Copies the reader's current record into rowxAttachment only when one exists; RcdFound23
	''' stays 0 otherwise.
	''' </summary>
	Private Sub ScanLoadXattachment()
		Gx_mode = StatementType.Select
		If cmxAttachmentSelect5.HasMoreRows = True Then
			RcdFound23 = 1
			rowxAttachment("AttachmentID") = dsDefault.Db.GetInt64(xAttachmentSelect5, 0)
			rowxAttachment("ForeignID") = dsDefault.Db.GetInt16(xAttachmentSelect5, 1)
			rowxAttachment("AttachmentFileName") = dsDefault.Db.GetString(xAttachmentSelect5, 2)
			rowxAttachment("AttachmentTypeID") = dsDefault.Db.GetInt64(xAttachmentSelect5, 3)
		End If
	End Sub 'ScanLoadXattachment 

	Private Sub ScanEndXattachment()
		xAttachmentSelect5.Close()
	End Sub 'ScanEndXattachment 

	''' <summary>
	''' Raises xAttachmentUpdating before the statement, with the row and its mode. An exception
	''' from a handler stops the write, and Update rolls the transaction back.
	''' </summary>
	Private Sub AfterConfirmXattachment()
		OnxAttachmentUpdating(New xAttachmentEventArgs(rowxAttachment, Gx_mode))
	End Sub 'AfterConfirmXattachment 

	Private Sub CreateNewRowXattachment()
		rowxAttachment = xAttachmentSet.xAttachment.NewxAttachmentRow()
	End Sub 'CreateNewRowXattachment 

	''' <summary>
	''' BeginLoadData suspends notifications, index upkeep and constraints while rows are added;
	''' EndLoadData turns them back on. EnforceConstraints is saved before the scan and restored
	''' after it.
	''' </summary>
	Private Sub LoadChildXattachment(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim prevEnforceConstraints As Boolean
		CreateNewRowXattachment()
		prevEnforceConstraints = xAttachmentSet.EnforceConstraints
		xAttachmentSet.xAttachment.BeginLoadData()
		ScanStartXattachment(startRow, maxRows)
		xAttachmentSet.xAttachment.EndLoadData()
		xAttachmentSet.EnforceConstraints = prevEnforceConstraints
	End Sub 'LoadChildXattachment 

	''' <summary>
	''' Each pass adds the current row, makes a fresh row and reads the next record, until the
	''' reader runs out or rows equals maxRows. With maxRows -1 the counter never matches, so every
	''' record is added. With maxRows 3 the loop stops after three rows, even if the query returned
	''' more.
	''' </summary>
	Private Sub LoadDataXattachment(ByVal maxRows As Integer)
		Dim rows As Integer
		rows = 0
		If RcdFound23 <> 0 Then
			' Copies the same current record again into rowxAttachment before the loop adds it.
			ScanLoadXattachment()
			While RcdFound23 <> 0 AndAlso rows <> maxRows
				rows = rows + 1
				LoadRowXattachment()
				CreateNewRowXattachment()
				ScanNextXattachment()
			End While
		End If
		If rows > 0 Then
			RcdFound23 = 1
		End If
		ScanEndXattachment()
		' Leaves rowxAttachment on the last row of the table, which can be a row that was there
		' before this fill.
		If xAttachmentSet.xAttachment.Count > 0 Then
			rowxAttachment = xAttachmentSet.xAttachment(xAttachmentSet.xAttachment.Count - 1)
		End If
	End Sub 'LoadDataXattachment 

	''' <summary>
	''' Same load wrapper as LoadChildXattachment, but it keeps the caller-made key row instead of
	''' making a new one.
	''' </summary>
	Private Sub LoadByAttachmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim prevEnforceConstraints As Boolean
		prevEnforceConstraints = xAttachmentSet.EnforceConstraints
		xAttachmentSet.xAttachment.BeginLoadData()
		ScanByAttachmentID(startRow, maxRows)
		xAttachmentSet.xAttachment.EndLoadData()
		xAttachmentSet.EnforceConstraints = prevEnforceConstraints
		If xAttachmentSet.xAttachment.Count > 0 Then
			rowxAttachment = xAttachmentSet.xAttachment(xAttachmentSet.xAttachment.Count - 1)
		End If
	End Sub 'LoadByAttachmentID 

	''' <summary>
	''' Same as LoadByAttachmentID, scanning by AttachmentTypeID.
	''' </summary>
	Private Sub LoadByAttachmentTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim prevEnforceConstraints As Boolean
		prevEnforceConstraints = xAttachmentSet.EnforceConstraints
		xAttachmentSet.xAttachment.BeginLoadData()
		ScanByAttachmentTypeID(startRow, maxRows)
		xAttachmentSet.xAttachment.EndLoadData()
		xAttachmentSet.EnforceConstraints = prevEnforceConstraints
		If xAttachmentSet.xAttachment.Count > 0 Then
			rowxAttachment = xAttachmentSet.xAttachment(xAttachmentSet.xAttachment.Count - 1)
		End If
	End Sub 'LoadByAttachmentTypeID 

	Private Sub AddRowXattachment()
		xAttachmentSet.xAttachment.AddxAttachmentRow(rowxAttachment)
	End Sub 'AddRowXattachment 

	''' <summary>
	''' Event data for the update events: the row being written and whether it is an insert, update
	''' or delete. Row can be replaced by a handler, but the adapter keeps writing its own
	''' rowxAttachment.
	''' </summary>
	Public Class xAttachmentEventArgs
		Inherits EventArgs
		Private m_statementType As StatementType
		Private m_dataRow As xAttachmentDataSet.xAttachmentRow

		Public Sub New(ByVal row As xAttachmentDataSet.xAttachmentRow, ByVal statementType As StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As xAttachmentDataSet.xAttachmentRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As xAttachmentDataSet.xAttachmentRow)
				m_dataRow = Value
			End Set
		End Property
	End Class

#Region "Exception Class" 
	''' <summary>
	''' Thrown by Fill(dataSet, attachmentID) when no row has that key.
	''' </summary>
	<Serializable()> _
	Public Class xAttachmentNotFoundException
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

		''' <summary>
		''' Used by serialization to rebuild the exception from stored data.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class

	''' <summary>
	''' Thrown when a write refers to an AttachmentTypeID that has no xAttachmentType row.
	''' </summary>
	<Serializable()> _
	Public Class xAttachmentTypeForeignKeyNotFoundException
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
	''' Thrown for a foreign key failure that is not explained by a missing attachment type, and for
	''' any foreign key failure on delete.
	''' </summary>
	<Serializable()> _
	Public Class ForeignKeyNotFoundException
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
	''' Thrown when the concurrency read finds the row locked.
	''' </summary>
	<Serializable()> _
	Public Class xAttachmentDataLockedException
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
	''' Thrown when the stored row is gone or differs from the values it had when loaded.
	''' </summary>
	<Serializable()> _
	Public Class xAttachmentDataChangedException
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
#End Region 'Exception Class 

	''' <summary>
	''' Signature shared by the Updating and Updated events.
	''' </summary>
	Public Delegate Sub xAttachmentUpdateEventHandler(ByVal sender As Object, ByVal e As xAttachmentEventArgs)

	''' <summary>
	''' Raised after each insert, update or delete statement, still inside the open transaction.
	''' </summary>
	Public Event xAttachmentUpdated As xAttachmentUpdateEventHandler
	Private Sub OnxAttachmentUpdated(ByVal e As xAttachmentEventArgs)
		If Not xAttachmentUpdatedEvent Is Nothing Then
			RaiseEvent xAttachmentUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each write, after the concurrency check.
	''' </summary>
	Public Event xAttachmentUpdating As xAttachmentUpdateEventHandler
	Private Sub OnxAttachmentUpdating(ByVal e As xAttachmentEventArgs)
		If Not xAttachmentUpdatingEvent Is Nothing Then
			RaiseEvent xAttachmentUpdating(Me, e)
		End If
	End Sub

#Region "Cleanup & Initialization" 

	''' <summary>
	''' Disposes the DataStore built by InitializeMembers. Public entry points reach it through
	''' Finally, or through the overload they delegate to.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub 'Cleanup 

	''' <summary>
	''' Resets the scan flag, SQL buffer, count, delete flag and originals, so nothing carries over
	''' from a previous call on this instance.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Utils.ResourceManager.Instance
		resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		RcdFound23 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		m__ForeignIDOriginal = New Object
		m__AttachmentFileNameOriginal = New Object
		m__AttachmentTypeIDOriginal = New Object
		IsModified = 0
		m_WhereString = ""

		' With no transaction set, or one that has ended, the one stored in the thread's named
		' slot is used, so a transaction opened earlier on the same thread is joined.
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If

	End Sub 'Initialize 
#End Region 'Cleanup & Initialization 

#End Region 'System.Data.IDataAdapter Implementation 

End Class 'xAttachmentDataAdapter 
#End Region 'xAttachmentDataAdapter Class 
