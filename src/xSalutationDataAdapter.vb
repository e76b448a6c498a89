' Loads and saves rows of the xSalutation SQL Server table to and from a typed xSalutationDataSet,
' through the IDataAdapter contract. Each loading or saving operation calls InitializeMembers to
' reset state and build a new DataStore. It then gets a connection tied to the current transaction
' and works through the shared fields rowxSalutation and RcdFound14, and Cleanup disposes the
' store at the end. Reads build a filtered or paged SELECT and copy each reader row into a new
' table row. Update sends each changed row to insert, update or delete inside one connection
' transaction, and each write raises xSalutationUpdating before its SQL and xSalutationUpdated
' after it.
Option Explicit On 
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Configuration
Imports System.Resources
Imports System.Reflection
Imports System.Globalization
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class xSalutationDataAdapter
	Implements System.Data.IDataAdapter, IxSalutationDataAdapter

	''' <summary>
	''' Dataset the current operation reads into or saves from; each Fill, FillPage or Update
	''' replaces it with the caller's dataset.
	''' </summary>
	Private xSalutationSet As xSalutationDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' Working row: the detached row that scans fill before adding it, the key holder for
	''' FillBySalutationID, or the row Update is writing.
	''' </summary>
	Private rowxSalutation As xSalutationDataSet.xSalutationRow
	''' <summary>
	''' Created lazily by GetFillParameters; only its first entry is read, by
	''' Fill(xSalutationDataSet).
	''' </summary>
	Private fillDataParameters() As DbParameter

	''' <summary>
	''' Column list shared by the scan queries; its order fixes the reader ordinals 0 (ID) and 1
	''' (name) used when copying rows.
	''' </summary>
	Private ReadOnly m_SelectString14 As String = "TM1.[SalutationID], TM1.[SalutationName]"

	Public Event xSalutationUpdated As xSalutationUpdateEventHandler
	Public Event xSalutationUpdating As xSalutationUpdateEventHandler
	''' <summary>
	''' 1 when the last read produced a row and 0 when it did not; FillBySalutationID turns its
	''' final value into found or not found.
	''' </summary>
	Private RcdFound14 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean
	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmxSalutationSelect1 As ReadWriteCommand
	Private xSalutationSelect1 As System.Data.IDataReader
	Private cmxSalutationSelect4 As ReadWriteCommand
	''' <summary>
	''' Reader of the current scan, kept open from ScanStart or ScanBySalutationID until
	''' ScanEndxSalutation closes it.
	''' </summary>
	Private xSalutationSelect4 As System.Data.IDataReader
	''' <summary>
	''' Statement kind of the row being written, taken from its RowState; the concurrency check is
	''' skipped when it is Insert.
	''' </summary>
	Private Gx_mode As System.Data.StatementType
	Private sMode14 As System.Data.StatementType
	''' <summary>
	''' Original SalutationName captured by ReadRowxSalutation and compared with the database value
	''' before an update or delete.
	''' </summary>
	Private m__SalutationNameOriginal As Object

    Public Sub New()
        MyBase.New()
    End Sub


	''' <summary>
	''' Runs at the start of each operation: resets state, resolves the transaction and creates a
	''' new DataStore from the configured connection string, which Cleanup later disposes.
	''' </summary>
	Private Sub InitializeMembers()
		xSalutationSet = New xSalutationDataSet()
		Initialize()
		dsDefault = New DataStore(CType(New SqlServer2005Handler, IDbmsHandler), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub


	''' <summary>
	''' Explicit transaction for the adapter's connections; if left unset or its connection is gone,
	''' Initialize replaces it with the thread-slot transaction.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			daCurrentTransaction = value
		End Set
	End Property


	''' <summary>
	''' The setter discards the value; the getter always reports Passthrough.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property


	''' <summary>
	''' The setter discards the value; the getter always reports Ignore.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property


	''' <summary>
	''' Returns a new empty collection on each call, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim d As New DataTableMappingCollection()
			Return d
		End Get
	End Property


	''' <summary>
	''' Returns the tables already in the dataset as an array; schemaType is not read and no schema
	''' is fetched from the database.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim d(dataSet.Tables.Count - 1) As DataTable

		dataSet.Tables.CopyTo(d, 0)

		Return d
	End Function


	''' <summary>
	''' Reads the SalutationID column of the record and loads that one row; the value must convert
	''' to Long.
	''' </summary>
	Public Overloads Overridable Function Fill(ByVal dataSet As xSalutationDataSet, ByVal dataRecord As IDataRecord) As Integer
		Return Fill(dataSet, CType(dataRecord("SalutationID"), Long))
	End Function

	Public Overloads Overridable Function Fill(ByVal dataSet As xSalutationDataSet, ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CType(dataRecord("SalutationID"), Long))
	End Function


	''' <summary>
	''' Returns 0 on success, not a row count; throws xSalutationNotFoundException when no row has
	''' this ID, its message built from the inex resource and the table's display name.
	''' </summary>
	Public Overloads Overridable Function Fill(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Integer Implements IxSalutationDataAdapter.Fill
		If Not FillBySalutationID(dataSet, salutationID) Then
			Throw New xSalutationNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xSalutation")))
		End If
		Return 0
	End Function

	Public Overloads Overridable Function Fill(ByVal dataSet As xSalutationDataSet) As Integer Implements IxSalutationDataAdapter.Fill
		' Once the parameter from GetFillParameters has a Value, this overload loads only the record whose
		' SalutationID is in that parameter. Its Value must parse as Long.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' A parameter Value of 7 or "7" both give 7 here, because the value goes through
			' ToString before parsing.
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Try
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				xSalutationSet = dataSet
				' Start row 0 with maxRows -1 loads every row, with no TOP or paging clause.
				LoadChildXsalutation(0, -1)
				' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat
				' them as inserts.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If
		Return 0
	End Function


	Public Overridable Function FillBySalutationID(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Boolean Implements IxSalutationDataAdapter.FillBySalutationID
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xSalutationSet = dataSet
		' The detached row only carries the key for the query parameter; it is never added to the
		' table.
		rowxSalutation = xSalutationSet.xSalutation.NewxSalutationRow()
		rowxSalutation.SalutationID = salutationID
			LoadBySalutationID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' RcdFound14 is still 1 here only when LoadDataxSalutation copied at least one row.
		If RcdFound14 = 0 Then
			Return False
		End If
		Return True
	End Function

	Public Overloads Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxSalutationDataAdapter.Fill
		' A typed dataset is filled directly; any other dataset receives the rows through a
		' temporary typed dataset and Merge.
		xSalutationSet = TryCast(dataSet, xSalutationDataSet)
		If Not xSalutationSet Is Nothing Then
			Return Fill(xSalutationSet)
		End If

		xSalutationSet = New xSalutationDataSet()

		Fill(xSalutationSet)

		dataSet.Merge(xSalutationSet)

		Return 0
	End Function


	''' <summary>
	''' Loads at most maxRows rows after skipping startRow rows in SalutationID order, e.g. startRow
	''' 20 and maxRows 10 load rows 21 to 30; a negative maxRows loads all rows and ignores
	''' startRow.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As xSalutationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxSalutationDataAdapter.FillPage
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xSalutationSet = dataSet
			LoadChildXsalutation(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function


	Public Overridable Function GetRecordCount() As Integer Implements IxSalutationDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function


	''' <summary>
	''' Counts with NOLOCK, so the figure may include uncommitted rows of other transactions; column
	''' 0 is read without a Read call, and a DBNull count is reported as 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxSalutationSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xSalutation] WITH (NOLOCK) ", False)
		xSalutationSelect1 = cmxSalutationSelect1.FetchData()
		If xSalutationSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = xSalutationSelect1.GetInt32(0)
		End If
		xSalutationSelect1.Close()
		Return recordCount
	End Function

	''' <summary>
	''' The parameter is created once and handed back on later calls, so a Value the caller sets on
	''' it stays in effect for later Fill calls on this instance.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter As DbParameter = factory.CreateParameter()
			parameter.ParameterName = "SalutationID"
			parameter.DbType = DbType.Int64
			fillDataParameters = New DbParameter() {parameter}
		End If

		Return fillDataParameters
	End Function

	''' <summary>
	''' Writes every changed row in one connection transaction: added rows are inserted, deleted
	''' rows deleted and the rest updated, while unchanged rows are skipped.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxSalutationDataAdapter.Update
		InitializeMembers()
		xSalutationSet = DirectCast(dataSet, xSalutationDataSet)
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not xSalutationSet Is Nothing  Then
			Try
				connDefault.BeginTransaction()

				For Each currentRowxSalutation As xSalutationDataSet.xSalutationRow In xSalutationSet.xSalutation
					rowxSalutation = currentRowxSalutation

					If Helpers.IsRowChanged(rowxSalutation) Then
						ReadRowxSalutation()

						If rowxSalutation.RowState = DataRowState.Added Then
							InsertxSalutation()
						ElseIf _Gxremove Then
							Delete()
						Else
							UpdatexSalutation()
						End If
					End If
				Next

				connDefault.Commit()
				' AcceptChanges runs only after Commit succeeds, so after a failure the rows keep
				' their states and can be saved again.
				dataSet.AcceptChanges()
			Catch ex As Exception
                ' Any failure, including concurrency, lock and delete-check exceptions, rolls back
                ' every row written so far before the exception is rethrown.
                connDefault.Rollback()
                Throw ex
			Finally
				Cleanup()
			End Try
		Else
			' The store is disposed here because the Try block with its Finally was never entered.
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function


	Private Sub LoadRowxSalutation()
		AddRowxSalutation()
	End Sub

	''' <summary>
	''' Prepares rowxSalutation for writing: Gx_mode from its RowState, the original name for the
	''' concurrency check, and _Gxremove for deleted rows.
	''' </summary>
	Private Sub ReadRowxSalutation()
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxSalutation.RowState)
		' Added rows have no Original version in ADO.NET, so their current name is taken; the
		' concurrency check skips inserts anyway.
		If rowxSalutation.RowState <> DataRowState.Added Then
			m__SalutationNameOriginal = rowxSalutation("SalutationName", DataRowVersion.Original)
		Else
			m__SalutationNameOriginal = rowxSalutation("SalutationName")
		End If
		_Gxremove = rowxSalutation.RowState = DataRowState.Deleted
		' A deleted DataRow's current values cannot be read, so the working row is swapped for the
		' one CloneOriginalDataRow returns, from which the delete statements read SalutationID.
		If _Gxremove Then
			rowxSalutation = DirectCast(DataSetUtil.CloneOriginalDataRow(rowxSalutation), xSalutationDataSet.xSalutationRow)
		End If
	End Sub


	''' <summary>
	''' Reads one row by key into rowxSalutation and sets RcdFound14 to 1 or 0.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim command As ReadWriteCommand = connDefault.GetCommand("SELECT [SalutationID], [SalutationName] FROM [xSalutation] WITH (NOLOCK) WHERE [SalutationID] = @SalutationID ", False)
		' The parameter is added only when the command has none yet, so a command that already
		' carries it does not get a second copy.
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If

		command.SetParameter(0, rowxSalutation("SalutationID"))
		Dim xSalutationSelect3 As IDataReader = command.FetchData()
		If command.HasMoreRows Then
			RcdFound14 = 1
			rowxSalutation("SalutationID") = dsDefault.Db.GetInt64(xSalutationSelect3, 0)
			rowxSalutation("SalutationName") = dsDefault.Db.GetString(xSalutationSelect3, 1)
			sMode14 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode14
		Else
			RcdFound14 = 0
		End If
		xSalutationSelect3.Close()
	End Sub

	''' <summary>
	''' Before an update or delete, re-reads the row WITH (UPDLOCK) inside the open transaction so
	''' it stays locked until commit, then requires that it still exists and that its name equals
	''' the captured original.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyxSalutation()
		If Gx_mode = StatementType.Insert Then Return 
		Dim command As ReadWriteCommand = connDefault.GetCommand("SELECT [SalutationID], [SalutationName] FROM [xSalutation] WITH (UPDLOCK) WHERE [SalutationID] = @SalutationID ", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
	    End If

		command.SetParameter(0, rowxSalutation("SalutationID"))
		Dim reader As IDataReader = command.FetchData()

		' When the command reports the row locked, the reader is closed before
		' xSalutationDataLockedException is thrown.
		If command.Locked Then
			reader.Close()
			Throw New xSalutationDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xSalutation")))
		End If
		' Example: the row was read as "Mr" and another session has since saved "Mrs"; the names
		' differ, so xSalutationDataChangedException is thrown, and a row deleted meanwhile fails
		' the HasMoreRows test the same way.
		If (Not command.HasMoreRows) OrElse (Not StringUtil.ObjectStringEquals(m__SalutationNameOriginal, dsDefault.Db.GetString(reader, 1))) Then
			reader.Close()
			Throw New xSalutationDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xSalutation")))
		End If
		reader.Close()
	End Sub


	Private Sub InsertxSalutation()
		CheckOptimisticConcurrencyxSalutation()
		AfterConfirmxSalutation()

		' SalutationID is not sent; the database assigns it, and SCOPE_IDENTITY returns it in the
		' same batch.
		Dim command As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xSalutation] ([SalutationName]) VALUES (@SalutationName); SELECT SCOPE_IDENTITY()", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationName", DbType.AnsiString, 50))
		End If
		command.ErrorMask = command.ErrorMask OR ErrorMask.Unique

		command.SetParameter(0, rowxSalutation("SalutationName"))
	    Dim reader As System.Data.IDataReader = command.FetchData()

		' SCOPE_IDENTITY arrives as a decimal, hence the conversion; storing it in the row lets
		' the caller see the new key after Update.
		rowxSalutation.SalutationID = Convert.ToInt64(reader.GetDecimal(0))

		reader.Close()
	    OnxSalutationUpdated(New xSalutationDataAdapter.xSalutationEventArgs(rowxSalutation, StatementType.Insert))
        EndLevelxSalutation()
	End Sub


	Private Sub UpdatexSalutation()
		CheckOptimisticConcurrencyxSalutation()
		AfterConfirmxSalutation()

        Dim command As ReadWriteCommand = connDefault.GetCommand("UPDATE [xSalutation] SET [SalutationName]=@SalutationName  WHERE [SalutationID] = @SalutationID", False)
		If command.IDbCommand.Parameters.Count = 0 Then
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationName", DbType.AnsiString, 50))
			command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
		command.SetParameter(0, rowxSalutation("SalutationName"))
		command.SetParameter(1, rowxSalutation("SalutationID"))
		command.ExecuteStmt()

	    OnxSalutationUpdated(New xSalutationDataAdapter.xSalutationEventArgs(rowxSalutation, StatementType.Update))
        EndLevelxSalutation()
	End Sub


	Private Sub Delete()
	    ' Set explicitly so the concurrency check runs and the Updating event reports Delete.
	    Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyxSalutation()
		AfterConfirmxSalutation()

	    Dim cmdDelete As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xSalutation]  WHERE [SalutationID] = @SalutationID", False)
		If cmdDelete.IDbCommand.Parameters.Count = 0 Then
			cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
	    ' ForeignKey is added to the mask so that the ForeignKeyError test below can see a
	    ' foreign-key failure of the DELETE.
	    cmdDelete.ErrorMask = cmdDelete.ErrorMask Or ErrorMask.ForeignKey
	    cmdDelete.SetParameter(0, rowxSalutation("SalutationID"))
		cmdDelete.ExecuteStmt()

		' Only after a foreign-key failure is xContacts queried, to raise
		' xContactsInvalidDeleteException when a contact still refers to this salutation.
		If cmdDelete.ForeignKeyError Then
	        CheckDeleteErrorsxSalutation()
		End If

		OnxSalutationUpdated(New xSalutationDataAdapter.xSalutationEventArgs(rowxSalutation, StatementType.Delete))

        ' Marks the working row deleted after the Updated event has been raised with it.
        rowxSalutation.Delete()

        sMode14 = Gx_mode
	    Gx_mode = StatementType.Delete
		EndLevelxSalutation()
        Gx_mode = sMode14
	End Sub


	''' <summary>
	''' Looks for any xContacts row whose SalutationID matches the row being deleted; a single match
	''' is enough to throw.
	''' </summary>
	Private Sub CheckDeleteErrorsxSalutation()
		Dim cmdCheck As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [SalutationID] = @SalutationID ", False)
		If cmdCheck.IDbCommand.Parameters.Count = 0 Then
			cmdCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
	    cmdCheck.SetParameter(0, rowxSalutation("SalutationID"))
	    Dim xSalutationCheck As IDataReader = cmdCheck.FetchData()
		If cmdCheck.HasMoreRows Then
			xSalutationCheck.Close()
			Throw New xContactsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xContacts"))
		End If
		xSalutationCheck.Close()
	End Sub


	Private Sub EndLevelxSalutation()
	    IsModified = 0
	End Sub


	''' <summary>
	''' Builds the SELECT for one key with the same TOP or ROW_NUMBER paging as
	''' ScanStartxSalutation, binds the key from rowxSalutation and loads the results.
	''' </summary>
	Private Sub ScanBySalutationID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[SalutationID] = @SalutationID"
		If maxRows >= 0 Then
			If startRow = 0 Then
                ' On the first page no row numbering is needed, so TOP maxRows is enough, e.g. TOP
                ' 10.
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & _
 "  " & m_SelectString14 & _
 "  FROM [xSalutation] TM1 WITH (NOLOCK)" & _
 m_WhereString & _
 " ORDER BY TM1.[SalutationID]"
			Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString14 & _
 ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalutationID] ) AS DK_PAGENUM   FROM [xSalutation] TM1 WITH (NOLOCK) " & _
 m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString14 &  _
 " FROM [xSalutation] TM1 WITH (NOLOCK)" & _
 m_WhereString & _
 " ORDER BY TM1.[SalutationID] "
		End If
		cmxSalutationSelect4 = connDefault.GetCommand(scmdbuf, False)
		If cmxSalutationSelect4.IDbCommand.Parameters.Count = 0 Then
			cmxSalutationSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
		End If
		cmxSalutationSelect4.SetParameter(0, rowxSalutation("SalutationID"))
		xSalutationSelect4 = cmxSalutationSelect4.FetchData()
	    ' Reset so that only ScanLoadxSalutation can report a first row.
	    RcdFound14 = 0
	    ScanLoadxSalutation()
	    LoadDataxSalutation(maxRows)
	End Sub


	''' <summary>
	''' Same query shapes as ScanBySalutationID, but with no WHERE clause and no parameter.
	''' </summary>
	Private Sub ScanStartxSalutation(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & _
 "  " & m_SelectString14 & _
 "  FROM [xSalutation] TM1 WITH (NOLOCK)" & _
 m_WhereString & _
 " ORDER BY TM1.[SalutationID]"
			Else
                ' Later pages number the rows by SalutationID and keep a window: startRow 5 with
                ' maxRows 5 gives BETWEEN 6 AND 10.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString14 & _
 ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SalutationID] ) AS DK_PAGENUM   FROM [xSalutation] TM1 WITH (NOLOCK) " & _
 m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString14 &  _
 " FROM [xSalutation] TM1 WITH (NOLOCK)" & _
 m_WhereString & _
 " ORDER BY TM1.[SalutationID] "
		End If
		cmxSalutationSelect4 = connDefault.GetCommand(scmdbuf, False)
		xSalutationSelect4 = cmxSalutationSelect4.FetchData()
	    RcdFound14 = 0
	    ScanLoadxSalutation()
	    LoadDataxSalutation(maxRows)
	End Sub

	Private Sub ScanNextxSalutation()
		' Advances the reader and records whether a row was there, which ScanLoadxSalutation then
		' checks.
		cmxSalutationSelect4.HasMoreRows = xSalutationSelect4.Read()
	    RcdFound14 = 0
	    ScanLoadxSalutation()
	End Sub


	''' <summary>
	''' Copies the reader's current row into rowxSalutation by ordinal when one exists; RcdFound14
	''' is left alone otherwise, which is why callers reset it first.
	''' </summary>
	Private Sub ScanLoadxSalutation()
	    Gx_mode = StatementType.Select
	    If cmxSalutationSelect4.HasMoreRows Then
	        RcdFound14 = 1
	        rowxSalutation("SalutationID") = dsDefault.Db.GetInt64(xSalutationSelect4, 0)
	        rowxSalutation("SalutationName") = dsDefault.Db.GetString(xSalutationSelect4, 1)
	    End If
	End Sub

	Private Sub ScanEndxSalutation()
		xSalutationSelect4.Close()
	End Sub

	''' <summary>
	''' Raises xSalutationUpdating before the SQL runs; a handler that throws stops the write, and
	''' inside Update the transaction is rolled back.
	''' </summary>
	Private Sub AfterConfirmxSalutation()
		OnxSalutationUpdating(New xSalutationDataAdapter.xSalutationEventArgs(rowxSalutation, Gx_mode))
	End Sub


	Private Sub CreateNewRowxSalutation()
		rowxSalutation = xSalutationSet.xSalutation.NewxSalutationRow()
	End Sub


	''' <summary>
	''' Loads between BeginLoadData and EndLoadData, which suspend notifications, index upkeep and
	''' constraints during the load; EnforceConstraints is then set back to its earlier value.
	''' </summary>
	Private Sub LoadChildxSalutation(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowxSalutation()
		Dim oldEnforceConstraints As Boolean = xSalutationSet.EnforceConstraints
		xSalutationSet.xSalutation.BeginLoadData()
		ScanStartxSalutation(startRow, maxRows)
		xSalutationSet.xSalutation.EndLoadData()
		xSalutationSet.EnforceConstraints = oldEnforceConstraints
	End Sub


	''' <summary>
	''' Adds the scanned row and moves on until the reader runs out or maxRows rows are added; with
	''' maxRows -1 the count never matches, so only the reader ends the loop.
	''' </summary>
	Private Sub LoadDataxSalutation(ByVal maxRows As Integer)
		Dim rowsLoaded As Integer = 0
		If RcdFound14 <> 0 Then
			' Copies the current reader row into the fresh row again before the first add.
			ScanLoadxSalutation()
			Do While (RcdFound14 <> 0) AndAlso (rowsLoaded <> maxRows)
				rowsLoaded += 1
				LoadRowxSalutation()
				' A new detached row follows each add, so the next reader row is not written into
				' a row already in the table.
				CreateNewRowxSalutation()
				ScanNextxSalutation()
			Loop
		End If

		If rowsLoaded > 0 Then
			RcdFound14 = 1
		End If

		' The reader is closed here for every scan, whether or not it produced rows.
		ScanEndxSalutation()
		' The last detached row is never added, so rowxSalutation is pointed back at the last row
		' actually in the table.
		If xSalutationSet.xSalutation.Count > 0 Then
			rowxSalutation = xSalutationSet.xSalutation(xSalutationSet.xSalutation.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Unlike LoadChildxSalutation this creates no new row, because the caller's detached row
	''' already holds the key to bind.
	''' </summary>
	Private Sub LoadBySalutationID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim oldEnforceConstraints As Boolean = xSalutationSet.EnforceConstraints
		xSalutationSet.xSalutation.BeginLoadData()
		ScanBySalutationID(startRow, maxRows)
		xSalutationSet.xSalutation.EndLoadData()
		xSalutationSet.EnforceConstraints = oldEnforceConstraints
		If xSalutationSet.xSalutation.Count > 0 Then
			rowxSalutation = xSalutationSet.xSalutation(xSalutationSet.xSalutation.Count - 1)
		End If
	End Sub


	Private Sub AddRowxSalutation()
		xSalutationSet.xSalutation.AddxSalutationRow(rowxSalutation)
	End Sub

    Private Sub OnxSalutationUpdated(ByVal e As xSalutationEventArgs)
        RaiseEvent xSalutationUpdated(Me, e)
    End Sub
    Private Sub OnxSalutationUpdating(ByVal e As xSalutationEventArgs)
        RaiseEvent xSalutationUpdating(Me, e)
    End Sub
    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers; each operation builds a new one.
    ''' </summary>
    Protected Sub Cleanup()
	     dsDefault.Dispose()
	End Sub


	''' <summary>
	''' Resets per-operation state so nothing carries over from an earlier call on the same
	''' instance.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		RcdFound14 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		m__SalutationNameOriginal = New Object()
		IsModified = 0
		m_WhereString = ""
		' With no explicit transaction, or when the one held has ended, the adapter uses the one
		' stored in the thread's named data slot.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub

    ''' <summary>
    ''' Carries the row and statement kind to Updating and Updated handlers; for inserts, the row
    ''' passed to Updated already holds the new SalutationID.
    ''' </summary>
    Public Class xSalutationEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As xSalutationDataSet.xSalutationRow


        Public Sub New(ByVal row As xSalutationDataSet.xSalutationRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Settable, but the adapter keeps writing its own working row, not whatever a handler
        ''' assigns here.
        ''' </summary>
        Public Property Row() As xSalutationDataSet.xSalutationRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As xSalutationDataSet.xSalutationRow)
                m_dataRow = value
            End Set
        End Property
    End Class 

	''' <summary>
	''' Thrown by Fill when no row has the requested SalutationID.
	''' </summary>
	<Serializable()> Public Class xSalutationNotFoundException
		Inherits Deklarit.DataNotFoundException

		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		''' <summary>
		''' Serialization constructor that goes with the Serializable attribute.
		''' </summary>
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown by the concurrency check when the command reports the row locked.
	''' </summary>
	<Serializable()> Public Class xSalutationDataLockedException
		Inherits Deklarit.DataLockedException

		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown when the row was deleted or its name changed after it was read.
	''' </summary>
	<Serializable()> Public Class xSalutationDataChangedException
		Inherits Deklarit.DataChangedException

		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown from Delete when an xContacts row still refers to the salutation.
	''' </summary>
	<Serializable()> Public Class xContactsInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

		Public Sub New()
			MyBase.new()
		End Sub

		Public Sub New(ByVal message As String)
			MyBase.new(message)
		End Sub

		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.new(message, inner)
		End Sub

		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.new(info, context)
		End Sub
	End Class 

	''' <summary>
	''' Signature shared by the xSalutationUpdating and xSalutationUpdated events.
	''' </summary>
	Public Delegate Sub xSalutationUpdateEventHandler(ByVal sender As Object, ByVal e As xSalutationDataAdapter.xSalutationEventArgs)
End Class 
