Option Strict On
Option Explicit On
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Globalization

''' <summary>
''' Implements the ADO.NET IDataAdapter contract by hand rather than through DbDataAdapter. The
''' mapping and schema members are fixed stubs, and all loading and saving goes through the Deklarit
''' DataStore.
''' </summary>
Public Class qUserContactDataAdapter
	Inherits Object
	Implements IDataAdapter, IqUserContactDataAdapter

	''' <summary>
	''' The typed set being filled or saved. Each entry point replaces it with the caller's set
	''' right after InitializeMembers has made a new empty one.
	''' </summary>
	Private qUserContactSet As qUserContactDataSet
	''' <summary>
	''' Transaction supplied by the caller. When it is Nothing or has ended, Initialize replaces it
	''' with the one held in the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
       ''' <summary>
       ''' Working row shared by every private routine. Fills use it to hold the filter key and then
       ''' as the buffer for each fetched row, and Update points it at each row being saved.
       ''' </summary>
       Private rowqUserContact As qUserContactDataSet.qUserContactRow
	''' <summary>
	''' Created lazily by GetFillParameters. Its single entry's Value switches
	''' Fill(qUserContactDataSet) from loading every row to loading one key.
	''' </summary>
	Private fillDataParameters As DbParameter()

       ''' <summary>
       ''' Not part of IDataAdapter. Setting it before a call makes GetReadWriteConnection use this
       ''' transaction.
       ''' </summary>
       Public Property Transaction() As IDbTransaction
           Get
               Transaction = daCurrentTransaction
           End Get
           Set(ByVal Value As IDbTransaction)
               daCurrentTransaction = Value
           End Set
       End Property

	''' <summary>
	''' The getter always reports Passthrough, and values assigned are discarded, because mapping is
	''' never consulted.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			MissingMappingAction = System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			'nothing
		End Set
	End Property

	''' <summary>
	''' The getter always reports Ignore, and assigned values are discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
			'nothing
		End Set
	End Property
	''' <summary>
	''' A new empty collection is built on every read, so nothing added to it is kept or used.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim mapping As New System.Data.Common.DataTableMappingCollection
			TableMappings = mapping
		End Get
	End Property

	''' <summary>
	''' Returns the tables already in the set, in their current order, without reading the database.
	''' schemaType is not used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim table(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(table, 0)
		Return table
	End Function

	''' <summary>
	''' Called at the start of every public entry point. Each call therefore gets its own DataStore,
	''' which the matching Cleanup disposes.
	''' </summary>
	Private Sub InitializeMembers()
		qUserContactSet = New qUserContactDataSet
		Initialize()
		' Initialize runs first, so a transaction taken from the thread slot is in place before
		' the connection is requested.
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub


	''' <summary>
	''' Both record overloads read only the UserContactID column and convert it with CLng. A DBNull
	''' or missing column fails there, before any database work.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As qUserContactDataSet, ByVal dataRecord As IDataRecord) As Integer
		Fill = Fill(dataSet, CLng(dataRecord("UserContactID")))
	End Function

	Public Overridable Function Fill(ByVal dataSet As qUserContactDataSet, ByVal dataRecord As DataRow) As Integer
		Fill = Fill(dataSet, CLng(dataRecord("UserContactID")))
	End Function

	''' <summary>
	''' Unlike the other fills, this one treats zero matching rows as an error. It relies on
	''' FillByUserContactID returning False when RcdFound44 is 0.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As qUserContactDataSet, ByVal userContactID As Long) As Integer Implements IqUserContactDataAdapter.Fill
		If Not FillByUserContactID(dataSet, userContactID) Then
			' The message is built from the "inex" format string, with the table name looked up in
			' the Tables resources.
			Throw New qUserContactNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("qUserContact")))
		End If
		Return 0
	End Function

	''' <summary>
	''' The return value is always 0, not the number of rows loaded. Callers must count rows in the
	''' table themselves.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As qUserContactDataSet) As Integer Implements IqUserContactDataAdapter.Fill
           ' Once the parameter from GetFillParameters has a Value, this overload loads only the row whose
           ' UserContactID is in that parameter. Its Value must be text that parses
           ' as a Long.
           If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
               Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
           Else
               ' Loads every row, because maxRows is -1. The data store is created inside the Try
               ' here, but before the Try in the other fills.
               Try
                   InitializeMembers()
                   connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                   qUserContactSet = CType(dataSet, qUserContactDataSet)
                   ' With startRow 0 and maxRows -1, ScanStartQusercontact emits a plain SELECT
                   ' ordered by UserContactID with no TOP clause.
                   LoadChildQusercontact(0, -1)
                   dataSet.AcceptChanges()
               Finally
                   Cleanup()
               End Try
           End If
		Return 0
	End Function

	''' <summary>
	''' Returns True when at least one row matched. Found rows are appended to the caller's table;
	''' existing rows are not cleared first.
	''' </summary>
	Public Overridable Function FillByUserContactID(ByVal dataSet As qUserContactDataSet, ByVal userContactID As Long) As Boolean Implements IqUserContactDataAdapter.FillByUserContactID
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		qUserContactSet = CType(dataSet, qUserContactDataSet)
		' The new row stays detached. It only carries the key that ScanByUserContactID binds as
		' @UserContactID, and it then becomes the buffer for the first fetched row.
		rowqUserContact = qUserContactSet.qUserContact.NewqUserContactRow()
		rowqUserContact.UserContactID = userContactID
			' maxRows -1 means no limit. LoadDataQusercontact's loop stops only when rows run out,
			' because loadedRowCount never equals -1.
			LoadByUserContactID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' RcdFound44 is 1 here whenever LoadDataQusercontact added a row, even though the final
		' ScanNextQusercontact reset it to 0 when the reader ran out.
		If RcdFound44 = 0 Then Return False
		Return True
	End Function

	''' <summary>
	''' Loads every link for one user and returns 0 whether or not any row matched.
	''' </summary>
	Public Overridable Function FillByUserID(ByVal dataSet As qUserContactDataSet, ByVal userID As Long) As Integer Implements IqUserContactDataAdapter.FillByUserID
		InitializeMembers()
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			qUserContactSet = CType(dataSet, qUserContactDataSet)
			rowqUserContact = qUserContactSet.qUserContact.NewqUserContactRow()
			rowqUserContact.UserID = userID
			LoadByUserID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Pages through one user's links in UserContactID order. startRow is zero-based and maxRows is
	''' the page size.
	''' </summary>
	Public Overridable Function FillPageByUserID(ByVal dataSet As qUserContactDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqUserContactDataAdapter.FillPageByUserID
		InitializeMembers()
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			qUserContactSet = CType(dataSet, qUserContactDataSet)
			rowqUserContact = qUserContactSet.qUserContact.NewqUserContactRow()
			rowqUserContact.UserID = userID
			' For example, startRow 20 and maxRows 10 produce a ROW_NUMBER query with DK_PAGENUM
			' BETWEEN 21 AND 30. startRow 0 and maxRows 10 produce SELECT TOP 10 instead.
			LoadByUserID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

       ''' <summary>
       ''' InitializeMembers sits inside the Try, so Cleanup also runs if building the store fails
       ''' part way.
       ''' </summary>
       Public Overridable Function GetRecordCountByUserID(ByVal userID As Long) As Integer Implements IqUserContactDataAdapter.GetRecordCountByUserID
           Try
               InitializeMembers()
               Return GetInternalRecordCountByUserID(userID)
           Finally
               Cleanup()
           End Try
       End Function

	''' <summary>
	''' Reads a single scalar. A NULL result counts as 0, and the reader is closed before returning.
	''' </summary>
	Private Function GetInternalRecordCountByUserID(ByVal userID As Long) As Integer
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           ' NOLOCK lets the count read uncommitted rows. It can therefore differ from what a
           ' later FillPageByUserID returns.
           cmqUserContactSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qUserContact] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
           If cmqUserContactSelect1.IDbCommand.Parameters.Count = 0 Then
               cmqUserContactSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
           End If
           cmqUserContactSelect1.SetParameter(0, userID)
           qUserContactSelect1 = cmqUserContactSelect1.FetchData()
           ' COUNT(*) yields an SQL int, so GetInt32 matches its type.
           If qUserContactSelect1.IsDBNull(0) Then recordCount = 0 Else recordCount = qUserContactSelect1.GetInt32(0)
           qUserContactSelect1.Close()
           Return recordCount
	End Function

	''' <summary>
	''' Same pattern as FillByUserID, but filtered on ContactID. Returns 0 whether or not rows
	''' matched.
	''' </summary>
	Public Overridable Function FillByContactID(ByVal dataSet As qUserContactDataSet, ByVal contactID As Long) As Integer Implements IqUserContactDataAdapter.FillByContactID
		InitializeMembers()
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			qUserContactSet = CType(dataSet, qUserContactDataSet)
			rowqUserContact = qUserContactSet.qUserContact.NewqUserContactRow()
			rowqUserContact.ContactID = contactID
			LoadByContactID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	Public Overridable Function FillPageByContactID(ByVal dataSet As qUserContactDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqUserContactDataAdapter.FillPageByContactID
		InitializeMembers()
		Try
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			qUserContactSet = CType(dataSet, qUserContactDataSet)
			rowqUserContact = qUserContactSet.qUserContact.NewqUserContactRow()
			rowqUserContact.ContactID = contactID
			LoadByContactID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

       Public Overridable Function GetRecordCountByContactID(ByVal contactID As Long) As Integer Implements IqUserContactDataAdapter.GetRecordCountByContactID
           Try
               InitializeMembers()
               Return GetInternalRecordCountByContactID(contactID)
           Finally
               Cleanup()
           End Try
       End Function

	Private Function GetInternalRecordCountByContactID(ByVal contactID As Long) As Integer
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmqUserContactSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [qUserContact] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
           If cmqUserContactSelect2.IDbCommand.Parameters.Count = 0 Then
               cmqUserContactSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
           End If
           cmqUserContactSelect2.SetParameter(0, contactID)
           qUserContactSelect2 = cmqUserContactSelect2.FetchData()
           If qUserContactSelect2.IsDBNull(0) Then recordCount = 0 Else recordCount = qUserContactSelect2.GetInt32(0)
           qUserContactSelect2.Close()
           Return recordCount
	End Function

	''' <summary>
	''' The IDataAdapter entry point. A typed set is filled directly, and any other DataSet receives
	''' its rows by Merge from a temporary typed set.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IqUserContactDataAdapter.Fill
		qUserContactSet = TryCast(dataSet, qUserContactDataSet)
		If Not qUserContactSet Is Nothing Then
			Return Fill(qUserContactSet)
		Else
			' qUserContactSet is replaced by the temporary set, and Fill(qUserContactSet)
			' overwrites it again with the same object.
			qUserContactSet = New qUserContactDataSet
			Fill(qUserContactSet)
			dataSet.Merge(qUserContactSet)
		End If
		Return 0
	End Function

	''' <summary>
	''' Pages over the whole table in UserContactID order. The arithmetic is the same as in
	''' FillPageByUserID, with no WHERE clause.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As qUserContactDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqUserContactDataAdapter.FillPage
			InitializeMembers()
			Try
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				qUserContactSet = CType(dataSet, qUserContactDataSet)
				LoadChildQusercontact(startRow, maxRows)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
			Return 0
	End Function

       ''' <summary>
       ''' Counts the whole table under NOLOCK and is meant to be paired with FillPage.
       ''' </summary>
       Public Overridable Function GetRecordCount() As Integer Implements IqUserContactDataAdapter.GetRecordCount
           Try
               InitializeMembers()
               Return GetInternalRecordCount()
           Finally
               Cleanup()
           End Try
       End Function

	Private Function GetInternalRecordCount() As Integer
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmqUserContactSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [qUserContact] WITH (NOLOCK) ", False)
           qUserContactSelect3 = cmqUserContactSelect3.FetchData()
           If qUserContactSelect3.IsDBNull(0) Then recordCount = 0 Else recordCount = qUserContactSelect3.GetInt32(0)
           qUserContactSelect3.Close()
           Return recordCount
	End Function

	''' <summary>
	''' The SqlClient provider factory builds the parameter, so it is a SqlParameter typed Int64.
	''' The same array is returned on every call, so a Value set on it stays for later Fill calls.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter As DbParameter = factory.CreateParameter()
			parameter.ParameterName = "UserContactID"
			parameter.DbType = DbType.Int64
			Me.fillDataParameters = New System.Data.Common.DbParameter() {parameter}
		End If
		GetFillParameters = Me.fillDataParameters
	End Function


	''' <summary>
	''' Saves Added, Modified and Deleted rows of qUserContact in one transaction. Either every
	''' change commits and AcceptChanges runs, or the whole batch rolls back and the row states are
	''' left as they were.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IqUserContactDataAdapter.Update
		' The cast runs before the data store is made, so a set of another type leaves nothing open.
		Dim typedSet As qUserContactDataSet = CType(dataSet, qUserContactDataSet)
		InitializeMembers()
		qUserContactSet = typedSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' CType of Nothing yields Nothing, so this catches a null set. Cleanup must run here
		' because this check sits outside the Try.
		If qUserContactSet Is Nothing Then
			Cleanup()
			Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Try
			' Each update's concurrency check takes UPDLOCK inside this transaction, so the
			' checked rows stay locked until Commit or Rollback.
			connDefault.BeginTransaction()
				'Iterate through each row
				For Each rowqUserContact In qUserContactSet.qUserContact
					' Unchanged rows are skipped, so neither event is raised for them.
					If Deklarit.Data.Helpers.IsRowChanged(rowqUserContact) Then
							ReadRowQusercontact()
							' ReadRowQusercontact has just set Gx_mode and _Gxremove from the row
							' state. Added goes to insert, Deleted goes to delete, and anything
							' else goes to update.
							If rowqUserContact.RowState = DataRowState.Added Then
								InsertQusercontact()
							Else
								If _Gxremove Then
									Delete()
								Else
									UpdateQusercontact()
								End If
							End If
					End If
				Next
			' AcceptChanges runs only after Commit succeeds. This clears the Added, Modified and
			' Deleted states, which removes deleted rows from the table.
			connDefault.Commit()
			dataSet.AcceptChanges()
		Catch e As Exception
			' Any failure, including an exception thrown by an event handler, undoes every row
			' already written in this batch.
			connDefault.Rollback()
			Throw e
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Adds the filled working row to the typed table. LoadDataQusercontact then creates a fresh
	''' row for the next record.
	''' </summary>
	Private Sub LoadRowQusercontact()
		AddRowQusercontact()
	End Sub

	''' <summary>
	''' Values that ContactID and UserID held when the row was loaded.
	''' CheckOptimisticConcurrencyQusercontact compares them with the database.
	''' </summary>
	Dim m__ContactIDOriginal As Object
	Dim m__UserIDOriginal As Object

	''' <summary>
	''' Reset to 0 by Initialize and by EndLevelQusercontact; no other code changes it.
	''' </summary>
	Private IsModified As Short

	''' <summary>
	''' Must run for each row before its insert, update or delete. It sets Gx_mode, the original
	''' values and _Gxremove, which those routines read.
	''' </summary>
	Private Sub ReadRowQusercontact()
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowqUserContact.RowState)
		' An Added row has no Original version, and asking DataRow for one throws, so its current
		' values stand in as the originals.
		If Not(rowqUserContact.RowState = DataRowState.Added)	Then
			m__ContactIDOriginal = rowqUserContact("ContactID", DataRowVersion.Original)
			m__UserIDOriginal = rowqUserContact("UserID", DataRowVersion.Original)
		Else
			m__ContactIDOriginal = rowqUserContact("ContactID")
			m__UserIDOriginal = rowqUserContact("UserID")
		End If
		' Deleted rows go through Delete in Update. All others go through InsertQusercontact or
		' UpdateQusercontact.
		_Gxremove = rowqUserContact.RowState = DataRowState.Deleted
		' Saves a clone  the DataRow if the row is going to be deleted, so it can be used for
		' later reference. 
		If _Gxremove Then
   			' A Deleted DataRow's current values cannot be read, so later steps work on a copy
   			' built from the Original version. That copy supplies the key and the event row.
   			rowqUserContact = CType(DataSetUtil.CloneOriginalDataRow(rowqUserContact), qUserContactDataSet.qUserContactRow)
	    End If
	End Sub

	''' <summary>
	''' Called only after a statement reported a foreign key error. It finds which parent row is
	''' missing and throws an exception specific to that table.
	''' </summary>
	Private Sub CheckIntegrityErrorsQusercontact()
	 Dim selxContacts3 As ReadWriteCommand
        selxContacts3 = connDefault.GetCommand("SELECT [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
        If selxContacts3.IDbCommand.Parameters.Count = 0 Then
           selxContacts3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If
        ' The check uses the working row's current values, the same values the failed statement
        ' sent.
        selxContacts3.SetParameter(0, rowqUserContact("ContactID"))
	 Dim selxContacts3DataReader As IDataReader = selxContacts3.FetchData()
        ' No row in xContacts means the ContactID is missing. The reader is closed before throwing
        ' so it does not stay open on the connection.
        If Not selxContacts3.HasMoreRows Then
           selxContacts3DataReader.Close()
           Throw New xContactsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
        End If
        selxContacts3DataReader.Close()

	 Dim selxUsers4 As ReadWriteCommand
        selxUsers4 = connDefault.GetCommand("SELECT [UserID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
        If selxUsers4.IDbCommand.Parameters.Count = 0 Then
           selxUsers4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
        End If
        selxUsers4.SetParameter(0, rowqUserContact("UserID"))
	 Dim selxUsers4DataReader As IDataReader = selxUsers4.FetchData()
        If Not selxUsers4.HasMoreRows Then
           selxUsers4DataReader.Close()
           Throw New xUsersForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers")))
        End If
        selxUsers4DataReader.Close()
	' Reached when both parents exist, so the failure is still reported as a general
	' ForeignKeyNotFoundException with the "refinterror" message.
	Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	Private Sub GetByPrimaryKey()
	Dim selqUserContactSelect6 As ReadWriteCommand
	selqUserContactSelect6 = connDefault.GetCommand("SELECT [UserContactID], [ContactID], [UserID] FROM [qUserContact] WITH (NOLOCK) WHERE [UserContactID] = @UserContactID ", False)
       'Only add the parameter once to the collection
       If selqUserContactSelect6.IDbCommand.Parameters.Count = 0 Then
           selqUserContactSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
       End If
       'Set the parameter
       selqUserContactSelect6.SetParameter(0, rowqUserContact("UserContactID"))
           Dim	selqUserContactSelect6DataReader As IDataReader = selqUserContactSelect6.FetchData()
           If selqUserContactSelect6.HasMoreRows() Then
			RcdFound44 = 1

				rowqUserContact("UserContactID") = dsDefault.Db.GetInt64(selqUserContactSelect6DataReader, 0)
				rowqUserContact("ContactID") = dsDefault.Db.GetInt64(selqUserContactSelect6DataReader, 1)
				rowqUserContact("UserID") = dsDefault.Db.GetInt64(selqUserContactSelect6DataReader, 2)
			sMode44 = Gx_mode
			Gx_mode = System.Data.StatementType.Select
			Gx_mode = sMode44
		Else
			RcdFound44 = 0
		End If
           selqUserContactSelect6DataReader.Close()
	End Sub

	''' <summary>
	''' Guards updates and deletes against changes made by others since the row was loaded. It
	''' throws a locked or changed exception and does not write anything.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyQusercontact()
					' Inserts have no stored row to compare against.
					If Gx_mode = System.Data.StatementType.Insert Then Exit Sub
			Dim reloadCmd44 As ReadWriteCommand
				' UPDLOCK holds the row for the rest of the transaction, so no other writer can
				' change it between this check and the following UPDATE or DELETE.
				reloadCmd44 = connDefault.GetCommand("SELECT [UserContactID], [ContactID], [UserID] FROM [qUserContact] WITH (UPDLOCK) WHERE [UserContactID] = @UserContactID ", False)
				If reloadCmd44.IDbCommand.Parameters.Count = 0 Then
					reloadCmd44.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
				End If
				reloadCmd44.SetParameter(0, rowqUserContact("UserContactID"))
				Dim reloadCmd44DataReader As IDataReader = reloadCmd44.FetchData()
				' The command reports Locked when another session holds the row. That is raised as
				' a qUserContactDataLockedException with the "lock" message.
				If reloadCmd44.Locked Then
					reloadCmd44DataReader.Close()
					Throw New qUserContactDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("qUserContact")))
				End If
				' A missing row means someone deleted it after this copy was read.
				If (reloadCmd44.HasMoreRows = False) Then
						reloadCmd44DataReader.Close()
						Throw New qUserContactDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("qUserContact")))
				End If
				' Boxed Long values compare by value. For example, an original ContactID of 7
				' against a stored 9 raises DataChanged. UserContactID is not compared because it
				' is the lookup key.
				If Not (m__ContactIDOriginal.Equals(dsDefault.Db.GetInt64(reloadCmd44DataReader, 1))) OrElse Not (m__UserIDOriginal.Equals(dsDefault.Db.GetInt64(reloadCmd44DataReader, 2))) Then
					reloadCmd44DataReader.Close()
					Throw New qUserContactDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("qUserContact")))
				End If
				reloadCmd44DataReader.Close()
	End Sub

	''' <summary>
	''' The order is: concurrency check (which returns at once for inserts), the Updating event, the
	''' INSERT, the error checks, then the Updated event.
	''' </summary>
	Private Sub InsertQusercontact()
		CheckOptimisticConcurrencyQusercontact()
		AfterConfirmQusercontact()
		Dim insertCommand As ReadWriteCommand
		' The batch returns the new identity in the same round trip. SCOPE_IDENTITY yields a
		' numeric value, which is why it is read with GetDecimal below.
		insertCommand = connDefault.GetCommand("INSERT INTO [qUserContact] ([ContactID], [UserID]) VALUES (@ContactID, @UserID); SELECT SCOPE_IDENTITY()", false)
		If insertCommand.IDbCommand.Parameters.Count = 0 Then
			insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
			insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		' Foreign key and duplicate key errors are then read from ForeignKeyError and DupKey on
		' the command rather than caught here.
		insertCommand.ErrorMask = insertCommand.ErrorMask Or ErrorMask.DA_FK_ERROR
		insertCommand.ErrorMask = insertCommand.ErrorMask Or ErrorMask.DA_DUPKEY
		insertCommand.SetParameter(0, rowqUserContact("ContactID"))
		insertCommand.SetParameter(1, rowqUserContact("UserID"))
		Dim insertCommandReader As IDataReader = insertCommand.FetchData()
		' The generated key is written back only when the insert succeeded, so the row in the
		' caller's set carries its real UserContactID after the commit.
		If Not insertCommand.ForeignKeyError AndAlso Not insertCommand.DupKey Then
			rowqUserContact.UserContactID = Convert.ToInt64(insertCommandReader.GetDecimal(0))
		End If
		insertCommandReader.Close()
		' A duplicate key raises ConstraintException, which Update turns into a rollback of the
		' whole batch.
		If insertCommand.DupKey Then Throw New System.Data.ConstraintException()
		If insertCommand.ForeignKeyError Then CheckIntegrityErrorsQusercontact()
		' Raised after the row has its identity, so handlers see the final key.
		OnqUserContactUpdated(New qUserContactEventArgs(rowqUserContact, StatementType.Insert))
		EndLevelQusercontact()
	End Sub

	''' <summary>
	''' The WHERE clause uses only UserContactID. Concurrent changes are detected by the check
	''' before it, not by the UPDATE itself.
	''' </summary>
	Private Sub UpdateQusercontact()
		CheckOptimisticConcurrencyQusercontact()
		AfterConfirmQusercontact()
		Dim updateCommand As ReadWriteCommand
		updateCommand = connDefault.GetCommand("UPDATE [qUserContact] SET [ContactID]=@ContactID, [UserID]=@UserID  WHERE [UserContactID] = @UserContactID", false)
		If updateCommand.IDbCommand.Parameters.Count = 0 Then
			updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
			updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
			updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
		End If
		' Only foreign key errors are masked here. UserContactID is not in the SET list, so a
		' duplicate key cannot come from this statement.
		updateCommand.ErrorMask = updateCommand.ErrorMask Or ErrorMask.DA_FK_ERROR
		updateCommand.SetParameter(0, rowqUserContact("ContactID"))
		updateCommand.SetParameter(1, rowqUserContact("UserID"))
		updateCommand.SetParameter(2, rowqUserContact("UserContactID"))
		' Runs without a reader because nothing is returned. The number of affected rows is not
		' checked; the UPDLOCK check before it has already confirmed the row exists.
		updateCommand.ExecuteStmt()
		If updateCommand.ForeignKeyError Then CheckIntegrityErrorsQusercontact()
		OnqUserContactUpdated(New qUserContactEventArgs(rowqUserContact, StatementType.Update))
		EndLevelQusercontact()
	End Sub

	''' <summary>
	''' Runs on the copy made by ReadRowQusercontact, so the key and the event row come from the
	''' row's Original values.
	''' </summary>
	Private Sub Delete()
		' Setting the mode first means the concurrency check does not take the insert exit and
		' still runs, and the Updating event reports Delete.
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyQusercontact()
		AfterConfirmQusercontact()
		Dim deleteCommand As ReadWriteCommand
		deleteCommand = connDefault.GetCommand("DELETE FROM [qUserContact]  WHERE [UserContactID] = @UserContactID", false)
		If deleteCommand.IDbCommand.Parameters.Count = 0 Then
			deleteCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
		End If
		deleteCommand.ErrorMask = deleteCommand.ErrorMask Or ErrorMask.DA_FK_ERROR
		deleteCommand.SetParameter(0, rowqUserContact("UserContactID"))
		deleteCommand.ExecuteStmt()
		' Updated is raised before the working row is marked deleted, so handlers still see its
		' values.
		OnqUserContactUpdated(New qUserContactEventArgs(rowqUserContact, StatementType.Delete))
		rowqUserContact.Delete()
		sMode44 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelQusercontact()
		Gx_mode = sMode44
	End Sub

	''' <summary>
	''' Clears IsModified after each saved row.
	''' </summary>
	Private Sub EndLevelQusercontact()
		IsModified = CShort(0)
	End Sub

	''' <summary>
	''' WHERE clause of the most recent scan, built as text. Initialize and ScanStartQusercontact
	''' reset it to empty.
	''' </summary>
	Dim m_WhereString As String

	Dim scmdbuf As String
	''' <summary>
	''' Fetches rows with a given UserContactID. maxRows below 0 means no limit, startRow 0 uses
	''' TOP, and any other start uses a ROW_NUMBER window.
	''' </summary>
	Private Sub ScanByUserContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
	m_WhereString = " WHERE TM1.[UserContactID] = @UserContactID"
        ' maxRows 0 with startRow 0 gives SELECT TOP 0, which returns no rows. With startRow 5 it
        ' gives BETWEEN 6 AND 5, which is also empty.
        If (maxRows >= 0) Then
               If (startRow = 0) Then
                   scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString44 & "  FROM [qUserContact] TM1 WITH (NOLOCK)" & _
                   m_WhereString & " ORDER BY TM1.[UserContactID]"
               Else
                   ' ROW_NUMBER is 1-based while startRow is 0-based, hence the +1. The page ends
                   ' at startRow + maxRows.
                   scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString44 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserContactID] ) AS DK_PAGENUM" & _
                   "   FROM [qUserContact] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
               End If
        Else
               scmdbuf = "SELECT " & m_SelectString44 & " FROM [qUserContact] TM1 WITH (NOLOCK)" & _
               m_WhereString & " ORDER BY TM1.[UserContactID] "
        End If

           cmqUserContactSelect6 = connDefault.GetCommand(scmdbuf, False)
           'Only add the parameter once to the collection
           If cmqUserContactSelect6.IDbCommand.Parameters.Count = 0 Then
               cmqUserContactSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
           End If
           'Set the parameter
           cmqUserContactSelect6.SetParameter(0, rowqUserContact("UserContactID"))
           qUserContactSelect6 = cmqUserContactSelect6.FetchData()
           ' ScanLoadQusercontact sets RcdFound44 back to 1 if the reader reports a first row.
           RcdFound44 = 0
			ScanLoadQusercontact()
			LoadDataQusercontact(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes as ScanByUserContactID, with the filter and bound parameter taken from the
	''' working row's ContactID.
	''' </summary>
	Private Sub ScanByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
           m_WhereString = " WHERE TM1.[ContactID] = @ContactID"
            If (maxRows >= 0) Then
                   If (startRow = 0) Then
                       scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString44 & "  FROM [qUserContact] TM1 WITH (NOLOCK)" & _
                       m_WhereString & " ORDER BY TM1.[UserContactID]"
                   Else
                       scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString44 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserContactID] ) AS DK_PAGENUM" & _
                       "   FROM [qUserContact] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
                   End If
            Else
                   scmdbuf = "SELECT " & m_SelectString44 & " FROM [qUserContact] TM1 WITH (NOLOCK)" & _
                   m_WhereString & " ORDER BY TM1.[UserContactID] "
            End If

           cmqUserContactSelect6 = connDefault.GetCommand(scmdbuf, False)
           'Only add the parameter once to the collection
           If cmqUserContactSelect6.IDbCommand.Parameters.Count = 0 Then
               cmqUserContactSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
           End If
           'Set the parameter
           cmqUserContactSelect6.SetParameter(0, rowqUserContact("ContactID"))
           qUserContactSelect6 = cmqUserContactSelect6.FetchData()
           RcdFound44 = 0
			ScanLoadQusercontact()
			LoadDataQusercontact(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes again, filtered by the working row's UserID.
	''' </summary>
	Private Sub ScanByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
           m_WhereString = " WHERE TM1.[UserID] = @UserID"
            If (maxRows >= 0) Then
                   If (startRow = 0) Then
                       scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString44 & "  FROM [qUserContact] TM1 WITH (NOLOCK)" & _
                       m_WhereString & " ORDER BY TM1.[UserContactID]"
                   Else
                       scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString44 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserContactID] ) AS DK_PAGENUM" & _
                       "   FROM [qUserContact] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
                   End If
            Else
                   scmdbuf = "SELECT " & m_SelectString44 & " FROM [qUserContact] TM1 WITH (NOLOCK)" & _
                   m_WhereString & " ORDER BY TM1.[UserContactID] "
            End If

           cmqUserContactSelect6 = connDefault.GetCommand(scmdbuf, False)
           'Only add the parameter once to the collection
           If cmqUserContactSelect6.IDbCommand.Parameters.Count = 0 Then
               cmqUserContactSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
           End If
           'Set the parameter
           cmqUserContactSelect6.SetParameter(0, rowqUserContact("UserID"))
           qUserContactSelect6 = cmqUserContactSelect6.FetchData()
           RcdFound44 = 0
			ScanLoadQusercontact()
			LoadDataQusercontact(maxRows)
	End Sub

	''' <summary>
	''' Unfiltered scan used by Fill and FillPage. The empty WHERE string leaves the same templates
	''' valid.
	''' </summary>
	Private Sub ScanStartQusercontact(ByVal startRow As Integer, ByVal maxRows As Integer)
           m_WhereString = ""
            If (maxRows >= 0) Then
                   If (startRow = 0) Then
                       scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString44 & "  FROM [qUserContact] TM1 WITH (NOLOCK)" & _
                       m_WhereString & " ORDER BY TM1.[UserContactID]"
                   Else
                       scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString44 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[UserContactID] ) AS DK_PAGENUM" & _
                       "   FROM [qUserContact] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
                   End If
            Else
                   scmdbuf = "SELECT " & m_SelectString44 & " FROM [qUserContact] TM1 WITH (NOLOCK)" & _
                   m_WhereString & " ORDER BY TM1.[UserContactID] "
            End If

           cmqUserContactSelect6 = connDefault.GetCommand(scmdbuf, False)
           qUserContactSelect6 = cmqUserContactSelect6.FetchData()
           RcdFound44 = 0
			ScanLoadQusercontact()
			LoadDataQusercontact(maxRows)
	End Sub

	''' <summary>
	''' Moves the reader forward and stores the result in HasMoreRows. ScanLoadQusercontact then
	''' copies the new row, or leaves RcdFound44 at 0 when the reader is exhausted.
	''' </summary>
	Private Sub ScanNextQusercontact()
		cmqUserContactSelect6.HasMoreRows = qUserContactSelect6.Read()
		RcdFound44 = 0
		ScanLoadQusercontact()
	End Sub

	''' <summary>
	''' Copies the reader's current record into the working row by column position, which must match
	''' the order in m_SelectString44. When no row is there, RcdFound44 stays 0.
	''' </summary>
	Private Sub ScanLoadQusercontact()
		Gx_mode = System.Data.StatementType.Select
		If cmqUserContactSelect6.HasMoreRows Then
			RcdFound44 = 1
                   rowqUserContact("UserContactID") = dsDefault.Db.GetInt64(qUserContactSelect6, 0)
                   rowqUserContact("ContactID") = dsDefault.Db.GetInt64(qUserContactSelect6, 1)
                   rowqUserContact("UserID") = dsDefault.Db.GetInt64(qUserContactSelect6, 2)
		End If
	End Sub

	Private Sub ScanEndQusercontact()
			qUserContactSelect6.Close()
	End Sub

	''' <summary>
	''' Raised before each insert, update or delete, with the current Gx_mode. A handler that throws
	''' stops the save, and Update rolls the batch back.
	''' </summary>
	Private Sub AfterConfirmQusercontact()
			OnqUserContactUpdating(New qUserContactEventArgs(rowqUserContact, Gx_mode))
	End Sub

	Private Sub CreateNewRowQusercontact()
		rowqUserContact = qUserContactSet.qUserContact.NewqUserContactRow()
	End Sub

	''' <summary>
	''' Saves and restores EnforceConstraints around the load. BeginLoadData suspends notifications,
	''' index upkeep and constraints until EndLoadData.
	''' </summary>
	Private Sub LoadChildQusercontact(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowQusercontact()
           Dim enforceSetting As Boolean = qUserContactSet.EnforceConstraints
           qUserContactSet.qUserContact.BeginLoadData()
		ScanStartQusercontact(startRow, maxRows)
           qUserContactSet.qUserContact.EndLoadData()
           qUserContactSet.EnforceConstraints = enforceSetting
	End Sub

	''' <summary>
	''' Loop invariant: on entry to each pass, rowqUserContact holds a filled, unattached row. It is
	''' added to the table, replaced by a fresh row, and the next record is read into it. The loop
	''' stops at exhaustion or after maxRows rows; with a negative maxRows only exhaustion stops it.
	''' </summary>
	Private Sub LoadDataQusercontact(ByVal maxRows As Integer)
		Dim loadedRowCount As Integer = 0
		If RcdFound44 <> 0 Then
			ScanLoadQusercontact()
			' For example, with maxRows 2 and five matching rows, two rows are added and the loop
			' exits with loadedRowCount 2. The reader is then closed unread.
			Do While (RcdFound44 <> 0) AndAlso (loadedRowCount <> maxRows)
					loadedRowCount += 1
					LoadRowQusercontact()
					CreateNewRowQusercontact()
					ScanNextQusercontact()
			Loop
		End If
		' Restores the found flag, which the last ScanNextQusercontact reset to 0 when the reader
		' ran out.
		If loadedRowCount > 0 Then RcdFound44 = 1
		ScanEndQusercontact()
           ' Leaves the working row on the last table row rather than on the fresh, never-added
           ' row. When the table is empty, the unattached row stays.
           If qUserContactSet.qUserContact.Count > 0 Then rowqUserContact = qUserContactSet.qUserContact.Item(qUserContactSet.qUserContact.Count - 1)
	End Sub

	''' <summary>
	''' The three keyed loaders wrap their scan in BeginLoadData and EndLoadData in the same way as
	''' LoadChildQusercontact.
	''' </summary>
	Private Sub LoadByUserContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
	    Dim enforceSetting As Boolean = qUserContactSet.EnforceConstraints
           qUserContactSet.qUserContact.BeginLoadData()
		ScanByUserContactID(startRow, maxRows)
           qUserContactSet.qUserContact.EndLoadData()
           qUserContactSet.EnforceConstraints = enforceSetting
           If qUserContactSet.qUserContact.Count > 0 Then rowqUserContact = qUserContactSet.qUserContact.Item(qUserContactSet.qUserContact.Count - 1)
	End Sub

	Private Sub LoadByUserID(ByVal startRow As Integer, ByVal maxRows As Integer)
	    Dim enforceSetting As Boolean = qUserContactSet.EnforceConstraints
           qUserContactSet.qUserContact.BeginLoadData()
		ScanByUserID(startRow, maxRows)
           qUserContactSet.qUserContact.EndLoadData()
           qUserContactSet.EnforceConstraints = enforceSetting
           If qUserContactSet.qUserContact.Count > 0 Then rowqUserContact = qUserContactSet.qUserContact.Item(qUserContactSet.qUserContact.Count - 1)
	End Sub

	Private Sub LoadByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
	    Dim enforceSetting As Boolean = qUserContactSet.EnforceConstraints
           qUserContactSet.qUserContact.BeginLoadData()
		ScanByContactID(startRow, maxRows)
           qUserContactSet.qUserContact.EndLoadData()
           qUserContactSet.EnforceConstraints = enforceSetting
           If qUserContactSet.qUserContact.Count > 0 Then rowqUserContact = qUserContactSet.qUserContact.Item(qUserContactSet.qUserContact.Count - 1)
	End Sub

	''' <summary>
	''' AddqUserContactRow attaches the detached working row as a new table row. The table's final
	''' state is set by AcceptChanges in the calling Fill.
	''' </summary>
	Private Sub AddRowQusercontact()
		qUserContactSet.qUserContact.AddqUserContactRow(rowqUserContact)
	End Sub

	''' <summary>
	''' Raised after each row's SQL statement succeeds, with the row and the statement type. It is
	''' raised inside the transaction, before Commit.
	''' </summary>
	Public Event qUserContactUpdated As qUserContactUpdateEventHandler
	Public Delegate Sub qUserContactUpdateEventHandler(ByVal sender As Object, ByVal e As qUserContactEventArgs)

	''' <summary>
	''' Checks the compiler-generated backing field, so nothing is raised when no handler is
	''' attached.
	''' </summary>
	Private Sub OnqUserContactUpdated(ByVal e As qUserContactEventArgs)
		If Not (qUserContactUpdatedEvent Is Nothing) Then
			RaiseEvent qUserContactUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raised before each row's SQL statement, sharing the handler delegate with
	''' qUserContactUpdated.
	''' </summary>
	Public Event qUserContactUpdating As qUserContactUpdateEventHandler

	Private Sub OnqUserContactUpdating(ByVal e As qUserContactEventArgs)
		If Not (qUserContactUpdatingEvent Is Nothing) Then
			RaiseEvent qUserContactUpdating(Me, e)
		End If
	End Sub

	''' <summary>
	''' Carries the row being saved and the statement kind. For deletes, Row is the copy built from
	''' the Original values.
	''' </summary>
	Public Class qUserContactEventArgs
		Inherits System.EventArgs

		Public Sub New(ByVal row As qUserContactDataSet.qUserContactRow, ByVal statementType As StatementType)
			MyBase.New()
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Private m_dataRow As qUserContactDataSet.qUserContactRow

		Public ReadOnly Property StatementType() As StatementType
			Get
				StatementType = m_statementType
			End Get
		End Property

		''' <summary>
		''' Row is settable while StatementType is fixed by the constructor.
		''' </summary>
		Public Property Row() As qUserContactDataSet.qUserContactRow
			Get
				Row = m_dataRow
			End Get
			Set(ByVal Value As qUserContactDataSet.qUserContactRow)
				m_dataRow = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Thrown by Fill(dataSet, userContactID) when no row has the key. The protected serialization
	''' constructor keeps the exception serializable.
	''' </summary>
	<Serializable()> Public Class qUserContactNotFoundException
		Inherits Deklarit.DataNotFoundException

		' This is a default implementation of the  Exception which is used
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New (ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown by CheckIntegrityErrorsQusercontact when the row's ContactID has no match in
	''' xContacts.
	''' </summary>
	<Serializable()> Public Class xContactsForeignKeyNotFoundException
		Inherits  Deklarit.ForeignKeyNotFoundException

		' This is a default implementation of the  Exception which is used
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New (ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	<Serializable()> Public Class xUsersForeignKeyNotFoundException
		Inherits  Deklarit.ForeignKeyNotFoundException

		' This is a default implementation of the  Exception which is used
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New (ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Nested type that hides the base class of the same name inside this adapter. It is thrown
	''' when a foreign key error is reported but both parent lookups succeed.
	''' </summary>
	<Serializable()> Public Class ForeignKeyNotFoundException
		Inherits  Deklarit.ForeignKeyNotFoundException

		' This is a default implementation of the  Exception which is used
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New (ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the UPDLOCK re-read finds the row locked by another session.
	''' </summary>
	<Serializable()> Public Class qUserContactDataLockedException
		Inherits Deklarit.DataLockedException
		' This is a default implementation of the  Exception which is used
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New (ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the stored row is gone, or its ContactID or UserID no longer equal the loaded
	''' values.
	''' </summary>
	<Serializable()> Public Class qUserContactDataChangedException
		Inherits Deklarit.DataChangedException
		' This is a default implementation of the  Exception which is used
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub

		Protected Sub New (ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Disposes the store that InitializeMembers created. Every public path reaches it through a
	''' Finally, or directly before the early throw in Update.
	''' </summary>
	protected Sub Cleanup()
           dsDefault.Dispose()
       End Sub

	''' <summary>
	''' Column list shared by every scan. Its order gives the ordinal positions (0 to 2) that
	''' ScanLoadQusercontact reads.
	''' </summary>
	Private ReadOnly m_SelectString44 As String = "TM1.[UserContactID], TM1.[ContactID], TM1.[UserID]"

       ''' <summary>
       ''' Replaced by InitializeMembers on every public call, and disposed by Cleanup.
       ''' </summary>
       Dim dsDefault As DataStore
	Dim resourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager

	''' <summary>
	''' Connection taken from dsDefault for the current transaction. Update begins, commits and
	''' rolls back through it.
	''' </summary>
	Dim connDefault As ReadWriteConnection
	Dim cmqUserContactSelect1 As ReadWriteCommand
       Dim qUserContactSelect1 As IDataReader
	Dim cmqUserContactSelect2 As ReadWriteCommand
       Dim qUserContactSelect2 As IDataReader
	Dim cmqUserContactSelect3 As ReadWriteCommand
       Dim qUserContactSelect3 As IDataReader
	''' <summary>
	''' The Select6 command and reader hold the open row scan from its ScanBy call through
	''' ScanNextQusercontact until ScanEndQusercontact closes it.
	''' </summary>
	Dim cmqUserContactSelect6 As ReadWriteCommand
       Dim qUserContactSelect6 As IDataReader

	''' <summary>
	''' True while the row being saved is a deletion. Set by ReadRowQusercontact and read by Update
	''' to choose Delete.
	''' </summary>
	Dim _Gxremove As Boolean

	''' <summary>
	''' Statement kind of the current step. It is passed to the Updating event and makes the
	''' concurrency check skip inserts.
	''' </summary>
	Dim Gx_mode As System.Data.StatementType

		''' <summary>
		''' 1 when the last scan step found a row, 0 otherwise. FillByUserContactID turns it into
		''' its Boolean result.
		''' </summary>
		Dim RcdFound44 As Short

		''' <summary>
		''' Holds Gx_mode while Delete sets it to Delete around EndLevelQusercontact, then puts it
		''' back.
		''' </summary>
		Dim sMode44 As System.Data.StatementType

		Dim recordCount As Integer


       ''' <summary>
       ''' Resets the per-call state that InitializeMembers needs, then resolves which transaction
       ''' the call will use.
       ''' </summary>
       Private Sub Initialize()
           resourceManager = Deklarit.Utils.ResourceManager.Instance
           ' Table names shown in error messages are looked up by key in the "Tables" resources of
           ' this assembly.
           resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
		RcdFound44 = CShort(0)
   		scmdbuf = ""
		recordCount = 0
			_Gxremove = false
		' Placeholders only; ReadRowQusercontact overwrites both before any comparison uses them.
		m__ContactIDOriginal = New Object
		m__UserIDOriginal = New Object
		IsModified = CShort(0)
	m_WhereString = ""
       ' With no transaction assigned, or once the one held has ended, the adapter joins the one
       ' stored in the thread's named data slot. That lets callers run several adapters in one
       ' transaction.
       If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
       End Sub
End Class
