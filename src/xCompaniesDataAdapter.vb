Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>xCompaniesDataAdapter class: data access methods for xCompanies table.</summary>
Public Class xCompaniesDataAdapter
	Implements IDataAdapter, IxCompaniesDataAdapter

	' Member fields
	Private xCompaniesSet As xCompaniesDataSet
	''' <summary>
	''' This transaction is handed to GetReadWriteConnection on every call. When it is Nothing,
	''' Initialize takes the one stored for the current thread.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction

	Private rowxCompanies As xCompaniesDataSet.xCompaniesRow

	Private fillDataParameters() As DbParameter
	''' <summary>
	''' The column order fixes the reader ordinals 0 to 8 used in ScanLoadXcompanies. Reordering
	''' this list without changing those reads would load values into the wrong columns.
	''' </summary>
	Private ReadOnly m_SelectString7 As String = "TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], TM1.[CompanyWebsite], TM1.[CompanyTypeID]"

	Private Sub InitializeMembers()
		xCompaniesSet = New xCompaniesDataSet()

		Initialize()
		' A new DataStore is built on every call, and Cleanup disposes it. Each public method
		' must call InitializeMembers before using dsDefault or connDefault.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property

	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' The setter ignores its value. Passthrough is always reported.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			' The setter ignores its value. Ignore is always reported.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on every call, so mappings added to it are
			' not kept.
			Dim tableMappingCollection As New DataTableMappingCollection()
			Return tableMappingCollection
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		' The data set's existing tables are returned whatever schemaType is. A data set with
		' no tables gives an empty array.
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	''' <summary>Fill data set with the content of a data record.</summary>
	''' <param name="dataSet">Data set to fill.</param>
	''' <param name="dataRecord">Data record containing row information.</param>
	''' <returns>Number of xCompanies rows inserted/updated in the data set.</returns>
	Public Overridable Overloads Function Fill( _
		ByVal dataSet As xCompaniesDataSet, _
		ByVal dataRecord As IDataRecord) As Integer
		' The record must contain a CompanyID value that converts to Int64.
		Return Fill(dataSet, CType(dataRecord("CompanyID"), Int64))
	End Function

	''' <summary>Fill data set with the content of a data row.</summary>
	''' <param name="dataSet">Data set to fill.</param>
	''' <param name="dataRow">Data row containing row information.</param>
	''' <returns>Number of xCompanies rows inserted/updated in the data set.</returns>
	Public Overridable Overloads Function Fill( _
		ByVal dataSet As xCompaniesDataSet, _
		ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CType(dataRecord("CompanyID"), Int64))
	End Function

	''' <summary>Fill data set with the content read from the database.</summary>
	''' <remarks>If a data set contains data, it is merged with data identifed by
	'''  the primary key values in the parameters.</remarks>
	''' <param name="dataSet">Data set to be filled.</param>
	''' <param name="companyID">Parameter for primary key.</param>
	''' <returns>Number of xCompanies rows inserted/updated in the data set.</returns>
	Public Overridable Overloads Function Fill( _
		ByVal dataSet As xCompaniesDataSet, _
		ByVal companyID As Int64) As Integer Implements IxCompaniesDataAdapter.Fill
		' An ID that matches no row is reported as an exception, not as an empty data set.
		If Not FillByCompanyID(dataSet, companyID) Then
			Throw New xCompaniesNotFoundException(String.Format(CultureInfo.InvariantCulture, _
			resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))
		End If
		Return 0
	End Function

	''' <summary>Fill data set with all rows.</summary>
	''' <remarks>Data set is filled by executing the FillData data adapter parameter if provided,
	'''   otherwise a new select command is generated and executed on the database server</remarks>
	Public Overridable Overloads Function Fill(ByVal dataSet As xCompaniesDataSet) As Integer Implements IxCompaniesDataAdapter.Fill
		' Once the parameter from GetFillParameters has a Value, this overload loads only the
		' company whose ID is in that parameter's Value. Value must be text that parses
		' as Int64. An ID that does not exist throws xCompaniesNotFoundException.
		If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, CType(Int64.Parse(fillDataParameters(0).Value.ToString()), System.Int64))
		Else
			Try
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

				xCompaniesSet = dataSet

				' With startRow 0 and maxRows -1, every company is loaded, ordered by
				' CompanyID.
				LoadChildXcompanies(0, -1)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If
		Return 0
	End Function

	''' <summary>Fill data set with matching xCompanies row(s).</summary>
	''' <remarks>If the data set has not been previously set to a schema, exactly one row.
	'''  if the resulting set has no rows, this method returns false.  The data set
	'''  is merged with data identifed by the primary key values in the parameters.</remarks>
	''' <returns>True if row is found, false otherwise.</returns>
	Public Overridable Overloads Function FillByCompanyID( _
		ByVal dataSet As xCompaniesDataSet, _
		ByVal companyID As Int64) As Boolean Implements IxCompaniesDataAdapter.FillByCompanyID
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xCompaniesSet = dataSet

		' The new row is not added to the table yet. It only carries the key into the scan's
		' parameter. If the scan finds a match, this same row is filled and becomes the first
		' row added. If nothing matches, it is discarded.
		rowxCompanies = xCompaniesSet.xCompanies.NewxCompaniesRow()
		rowxCompanies.CompanyID = companyID

			LoadByCompanyID(0, -1)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' RcdFound7 is 1 here only if LoadDataXcompanies added at least one row.
		If RcdFound7 = 0 Then
			Return False
		Else
			Return True
		End If

	End Function

	''' <summary>Fill data set with matching xCompanies row(s).</summary>
	''' <remarks>The data set is merged with data identifed by
	'''  the primary key values in the parameters.</remarks>
	''' <returns>Number of rows added or updated into the data set.</returns>
	Public Overridable Overloads Function FillByCompanyTypeID( _
		ByVal dataSet As xCompaniesDataSet, _
		ByVal companyTypeID As Int64) As Integer Implements IxCompaniesDataAdapter.FillByCompanyTypeID
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xCompaniesSet = dataSet

		rowxCompanies = xCompaniesSet.xCompanies.NewxCompaniesRow()
		rowxCompanies.CompanyTypeID = companyTypeID

			LoadByCompanyTypeID(0, -1)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0

	End Function

	''' <summary>Fill data set with matching xCompanies row(s) for a
	'''   specific page, represented by a starting row and a maximum number of rows.</summary>
	''' <remarks>For a call to FillPage to be effective, the
	'''   statement generation for xCompanies must be set to "Stored Procedure" or "SQL.</remarks>
	''' <returns>Number of rows added or updated into the data set.</returns>
	Public Overridable Overloads Function FillPageByCompanyTypeID( _
		ByVal dataSet As xCompaniesDataSet, _
		ByVal companyTypeID As Int64, _
		ByVal startRow As Integer, _
		ByVal maxRows As Integer) As Integer Implements IxCompaniesDataAdapter.FillPageByCompanyTypeID
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		xCompaniesSet = dataSet

		rowxCompanies = xCompaniesSet.xCompanies.NewxCompaniesRow()
		rowxCompanies.CompanyTypeID = companyTypeID
			LoadByCompanyTypeID(startRow, maxRows)

			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>Returns the number of matching xCompanies rows.</summary>
	''' <remarks>The parameters contain values that are used to find
	'''   the matching rows in the database.</remarks>
	''' <returns>Number of matching rows</returns>
	Public Overridable Overloads Function GetRecordCountByCompanyTypeID( _
		ByVal companyTypeID As Int64 _
		) As Integer Implements IxCompaniesDataAdapter.GetRecordCountByCompanyTypeID
		Try
			InitializeMembers()
			Return GetInternalRecordCountByCompanyTypeID(companyTypeID)
		Finally
			Cleanup()
		End Try
	End Function

	' Do the real work: get the count of the records matching the specified criteria.  
	' You must initialize the members before calling this method.
	Private Overloads Function GetInternalRecordCountByCompanyTypeID( _
		ByVal companyTypeID As Int64 _
		) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK reads uncommitted data, so the count can include rows that other transactions
		' have not yet committed or will roll back.
		cmxCompaniesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyTypeID] = @CompanyTypeID ", False)
		' Parameters are added only while the command has none. The type ID is always set at
		' position 0.
		If 0 = cmxCompaniesSelect1.IDbCommand.Parameters.Count Then
			cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		cmxCompaniesSelect1.SetParameter(0, companyTypeID)
		xCompaniesSelect1 = cmxCompaniesSelect1.FetchData()
		If xCompaniesSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = xCompaniesSelect1.GetInt32(0)
		End If
		xCompaniesSelect1.Close()
		Return recordCount
	End Function

	''' <summary>Fill data set with the content read from the database.</summary>
	''' <remarks>If a data set contains data, it is merged with data identifed by
	'''  the primary key values in the parameters.</remarks>
	''' <param name="dataSet">Non typed data set to be filled.</param>
	''' <returns>Number of xCompanies rows inserted/updated in the data set.</returns>
	Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxCompaniesDataAdapter.Fill
		' A typed set is filled in place. Any other data set gets a new typed set that is
		' filled and then merged into it.
		xCompaniesSet = TryCast(dataSet, xCompaniesDataSet)
		If Not xCompaniesSet Is Nothing Then
			'A typed dataset, call Fill typed dataset method
			Return Fill(xCompaniesSet)
		Else
			xCompaniesSet = New xCompaniesDataSet()
			Fill(xCompaniesSet)

			dataSet.Merge(xCompaniesSet)
		End If
		Return 0
	End Function

	''' <summary>Fill data set with xCompanies row(s) for a specific page, represented by a starting row 
	'''   and a maximum number of rows.</summary>
	''' <remarks>If the data set has not been previously set to a schema. If the result set is merged with
	'''   the data that it contains.</remarks>
	''' <returns>Number of xCompanies rows inserted/updated in the data set.</returns>
	Public Overridable Overloads Function FillPage( _
		ByVal dataSet As xCompaniesDataSet, _
		ByVal startRow As Integer, _
		ByVal maxRows As Integer) As Integer Implements IxCompaniesDataAdapter.FillPage

		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xCompaniesSet = dataSet

			LoadChildXcompanies(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>Returns the number of xCompanies rows.</summary>
	''' <returns>Number of rows in table.</returns>
	Public Overridable Overloads Function GetRecordCount() As Integer Implements IxCompaniesDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	' Do the real work: get the count of the records.  You must initialize the members
	' before calling this method.
	Private Overloads Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxCompaniesSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [xCompanies] WITH (NOLOCK) ", False)
		xCompaniesSelect2 = cmxCompaniesSelect2.FetchData()
		If xCompaniesSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = xCompaniesSelect2.GetInt32(0)
		End If
		xCompaniesSelect2.Close()
		Return recordCount
	End Function

	''' <summary>Returns an array of parameters used in the Fill method.</summary>
	''' <returns>Array of parameter instances.</returns>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' The parameter is created once and kept. From then on, Fill(xCompaniesDataSet) loads
		' by that CompanyID instead of loading the whole table.
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory
			factory = DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim UpdateParm As DbParameter
			UpdateParm = factory.CreateParameter
			UpdateParm.ParameterName = "CompanyID"
			UpdateParm.DbType = DbType.Int64

			ReDim fillDataParameters(0)
			fillDataParameters(0) = UpdateParm
		End If

		Return fillDataParameters
	End Function

	''' <summary>Updates the database with changes to the xCompanies data set.</summary>
	''' <remarks>Changed rows in the specified data set are saved to the database. 
	'''   A transaction is used to guarantee that data is always consistent.</remarks>
	''' <returns>The number of rows affected in the database.</returns>
	Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IxCompaniesDataAdapter.Update
		Dim row As xCompaniesDataSet.xCompaniesRow

		' A data set that is not an xCompaniesDataSet makes CType throw InvalidCastException.
		' Passing Nothing reaches the ArgumentException below.
		Dim updateSet As xCompaniesDataSet = CType(dataSet, xCompaniesDataSet)
		InitializeMembers()
		xCompaniesSet = updateSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		If Not xCompaniesSet Is Nothing Then
			Try
				' Every insert, update and delete in the data set runs in one transaction. Any
				' exception rolls all of them back and is rethrown to the caller.
				connDefault.BeginTransaction()
				For Each row In xCompaniesSet.xCompanies
					rowxCompanies = row
					' Unchanged rows are skipped. Added rows are inserted, Deleted rows are
					' deleted, and all other changed rows are updated.
					If Helpers.IsRowChanged(rowxCompanies) Then
						ReadRowXcompanies()
						If rowxCompanies.RowState = DataRowState.Added Then
							InsertXcompanies()
						Else
							If _Gxremove Then
								Delete()
							Else
								UpdateXcompanies()
							End If
						End If
					End If
				Next
				' Row states are accepted only after the commit, so a failed commit leaves
				' them pending.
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
			Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
		End If

		Return 0
	End Function

	' Load the current row into the row object
	Private Sub LoadRowXcompanies()
		AddRowXcompanies()
	End Sub

	' Read the columns in the row object, so we can check the integrity and do the update
	Private Sub ReadRowXcompanies()
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxCompanies.RowState)
		' The current values of a Deleted row cannot be read, so the date is normalized only
		' for rows that still have them.
		If rowxCompanies.RowState <> DataRowState.Deleted Then
			rowxCompanies("CompanyDate") = DateTimeUtil.ResetTimeObject(rowxCompanies("CompanyDate"))
		End If
		' An Added row has no Original version, and asking for one throws. New rows use their
		' current values as the baseline instead.
		If rowxCompanies.RowState <> DataRowState.Added Then
			m__CompanyCodeOriginal = rowxCompanies("CompanyCode", DataRowVersion.Original)
			m__CompanyNameOriginal = rowxCompanies("CompanyName", DataRowVersion.Original)
			m__CompanyABNOriginal = rowxCompanies("CompanyABN", DataRowVersion.Original)
			m__CompanyDateOriginal = rowxCompanies("CompanyDate", DataRowVersion.Original)
			m__CompanyIsActiveOriginal = rowxCompanies("CompanyIsActive", DataRowVersion.Original)
			m__CompanyNoteOriginal = rowxCompanies("CompanyNote", DataRowVersion.Original)
			m__CompanyWebsiteOriginal = rowxCompanies("CompanyWebsite", DataRowVersion.Original)
			m__CompanyTypeIDOriginal = rowxCompanies("CompanyTypeID", DataRowVersion.Original)
		Else
			m__CompanyCodeOriginal = rowxCompanies("CompanyCode")
			m__CompanyNameOriginal = rowxCompanies("CompanyName")
			m__CompanyABNOriginal = rowxCompanies("CompanyABN")
			m__CompanyDateOriginal = rowxCompanies("CompanyDate")
			m__CompanyIsActiveOriginal = rowxCompanies("CompanyIsActive")
			m__CompanyNoteOriginal = rowxCompanies("CompanyNote")
			m__CompanyWebsiteOriginal = rowxCompanies("CompanyWebsite")
			m__CompanyTypeIDOriginal = rowxCompanies("CompanyTypeID")
		End If


		' The delete flag is taken after the original values are read. Deleted rows are then
		' swapped for a clone built from their original version, so later reads of CompanyID
		' on a deleted row still work.
		_Gxremove = rowxCompanies.RowState = DataRowState.Deleted

		If _Gxremove Then
			rowxCompanies = CType(DataSetUtil.CloneOriginalDataRow(rowxCompanies), xCompaniesDataSet.xCompaniesRow)
		End If

	End Sub

	' Check for integrity: throw an exception if the integry check fails on one of the foreign keys.
	Private Sub CheckIntegrityErrorsXcompanies()
		Dim cmTest2 As ReadWriteCommand
		Dim readerTest2 As IDataReader

		cmTest2 = connDefault.GetCommand( _
			"SELECT [CompanyTypeID] FROM [xCompanyTypes] WITH (NOLOCK) WHERE [CompanyTypeID] = @CompanyTypeID ", False)
		If 0 = cmTest2.IDbCommand.Parameters.Count Then
			cmTest2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		cmTest2.SetParameter(0, rowxCompanies("CompanyTypeID"))
		readerTest2 = cmTest2.FetchData()
		If Not cmTest2.HasMoreRows Then
			readerTest2.Close()
			Throw New xCompanyTypesForeignKeyNotFoundException(String.Format( _
			CultureInfo.InvariantCulture, _
			resourceManager.GetString("inex"), _
						 resourceManagerTables.GetString("xCompanyTypes")))
		End If
		readerTest2.Close()
		' This method always throws. It throws the type-specific exception when the company
		' type is missing, and the generic one when the type exists but the database still
		' reported a foreign-key failure.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

	End Sub

	' Get row information from the db: fill in the columns of the row object.
	Private Sub GetByPrimaryKey()
		Dim cm1 As ReadWriteCommand
		Dim reader1 As IDataReader

		cm1 = connDefault.GetCommand( _
			"SELECT [CompanyID], [CompanyCode], [CompanyName], [CompanyABN], [CompanyDate], [CompanyIsActive], [CompanyNote], [CompanyWebsite], [CompanyTypeID] FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
		If 0 = cm1.IDbCommand.Parameters.Count Then
			cm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cm1.SetParameter(0, rowxCompanies("CompanyID"))
		reader1 = cm1.FetchData()
		If cm1.HasMoreRows Then
			RcdFound7 = 1
			rowxCompanies("CompanyID") = dsDefault.db.GetInt64(reader1, 0)
			rowxCompanies("CompanyCode") = dsDefault.db.GetString(reader1, 1)
			rowxCompanies("CompanyName") = dsDefault.db.GetString(reader1, 2)
			rowxCompanies("CompanyABN") = dsDefault.db.GetString(reader1, 3)
			rowxCompanies("CompanyDate") = dsDefault.db.GetDateTime(reader1, 4)
			rowxCompanies("CompanyIsActive") = dsDefault.db.GetBoolean(reader1, 5)
			rowxCompanies("CompanyNote") = dsDefault.db.GetString(reader1, 6)
			rowxCompanies("CompanyWebsite") = dsDefault.db.GetString(reader1, 7)
			rowxCompanies("CompanyTypeID") = dsDefault.db.GetInt64(reader1, 8)
			sMode7 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode7
		Else
			RcdFound7 = 0
		End If
		reader1.Close()
	End Sub

	' Check if the row was modified by another user: throw an exception if check fails.
	Private Sub CheckOptimisticConcurrencyXcompanies()
		Dim readerTest3 As IDataReader
		Dim cmTest3 As ReadWriteCommand

		' A new row has nothing in the database to compare with, so inserts skip this check.
		If Not (Gx_mode = StatementType.Insert) Then
			cmTest3 = connDefault.GetCommand( _
			"SELECT [CompanyID], [CompanyCode], [CompanyName], [CompanyABN], [CompanyDate], [CompanyIsActive], [CompanyNote], [CompanyWebsite], [CompanyTypeID] FROM [xCompanies] WITH (UPDLOCK) WHERE [CompanyID] = @CompanyID ", False)
			If 0 = cmTest3.IDbCommand.Parameters.Count Then
				cmTest3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
			End If
			cmTest3.SetParameter(0, rowxCompanies("CompanyID"))
			readerTest3 = cmTest3.FetchData()
			' If another transaction holds the row, the operation fails at once with
			' xCompaniesDataLockedException instead of comparing values.
			If cmTest3.Locked Then
				readerTest3.Close()
				Throw New xCompaniesDataLockedException( _
				 String.Format(CultureInfo.InvariantCulture, _
				resourceManager.GetString("lock"), resourceManagerTables.GetString("xCompanies")))
			End If
			_Condition = False
			' A missing row and any changed column both count as a conflict. Not HasMoreRows
			' must stay first so that no column is read from an empty reader. Note, website
			' and type ID are compared only when the first six columns matched.
			If (Not cmTest3.HasMoreRows OrElse _
				 Not StringUtil.ObjectStringEquals(m__CompanyCodeOriginal, dsDefault.db.GetString(readerTest3, 1)) OrElse _
				 Not StringUtil.ObjectStringEquals(m__CompanyNameOriginal, dsDefault.db.GetString(readerTest3, 2)) OrElse _
				 Not StringUtil.ObjectStringEquals(m__CompanyABNOriginal, dsDefault.db.GetString(readerTest3, 3)) OrElse _
				 Not DateTimeUtil.ObjectDateEquals(m__CompanyDateOriginal, dsDefault.db.GetDateTime(readerTest3, 4)) OrElse _
				 Not m__CompanyIsActiveOriginal.Equals(dsDefault.db.GetBoolean(readerTest3, 5))) Then
				_Condition = True
			End If
			If Not _Condition Then
				If (Not StringUtil.ObjectStringEquals(m__CompanyNoteOriginal, dsDefault.db.GetString(readerTest3, 6)) OrElse _
					 Not StringUtil.ObjectStringEquals(m__CompanyWebsiteOriginal, dsDefault.db.GetString(readerTest3, 7)) OrElse _
					 Not m__CompanyTypeIDOriginal.Equals(dsDefault.db.GetInt64(readerTest3, 8))) Then
					_Condition = True
				End If
			End If
			If _Condition Then
				readerTest3.Close()
				Throw New xCompaniesDataChangedException( _
				String.Format(CultureInfo.InvariantCulture, _
							 resourceManager.GetString("waschg"), resourceManagerTables.GetString("xCompanies")))
			End If
			readerTest3.Close()
		End If
	End Sub

	' Insert a row in the database.
	Private Sub InsertXcompanies()
		CheckOptimisticConcurrencyXcompanies()
		AfterConfirmXcompanies()
		Dim cm As ReadWriteCommand
		Dim reader As IDataReader

		' SCOPE_IDENTITY returns the identity created by this INSERT only, not by triggers. It
		' comes back as a decimal, which is why it is read with GetDecimal and then converted
		' to Int64.
		cm = connDefault.GetCommand( _
			"INSERT INTO [xCompanies] ([CompanyCode], [CompanyName], [CompanyABN], [CompanyDate], [CompanyIsActive], [CompanyNote], [CompanyWebsite], [CompanyTypeID]) VALUES (@CompanyCode, @CompanyName, @CompanyABN, @CompanyDate, @CompanyIsActive, @CompanyNote, @CompanyWebsite, @CompanyTypeID); SELECT SCOPE_IDENTITY()", _
			 False)
		' Parameters are added only while the command has none. SetParameter then fills them
		' by position, so the order of these Add calls must match the indexes below.
		If 0 = cm.IDbCommand.Parameters.Count Then
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyCode", DbType.AnsiString, 50))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyName", DbType.AnsiString, 50))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyABN", DbType.AnsiString, 50))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyDate", DbType.Date))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyIsActive", DbType.Boolean))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyNote", DbType.AnsiString, 50))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyWebsite", DbType.AnsiString, 250))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		cm.ErrorMask = cm.ErrorMask Or ErrorMask.ForeignKeyError
		cm.ErrorMask = cm.ErrorMask Or ErrorMask.DupKeyError
		cm.SetParameter(0, rowxCompanies("CompanyCode"))
		cm.SetParameter(1, rowxCompanies("CompanyName"))
		cm.SetParameter(2, rowxCompanies("CompanyABN"))
		cm.SetParameterDateObject(3, rowxCompanies("CompanyDate"))
		cm.SetParameter(4, rowxCompanies("CompanyIsActive"))
		cm.SetParameter(5, rowxCompanies("CompanyNote"))
		cm.SetParameter(6, rowxCompanies("CompanyWebsite"))
		cm.SetParameter(7, rowxCompanies("CompanyTypeID"))

		reader = cm.FetchData()
		If Not cm.ForeignKeyError AndAlso Not cm.DupKey Then
			' The generated key is written into the row so that the caller's data set holds
			' the new CompanyID after the update.
			rowxCompanies.CompanyID = CType(reader.GetDecimal(0), Int64)
		End If
		reader.Close()
		If cm.DupKey Then
			Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, _
			"Duplicate key in {0}.", resourceManagerTables.GetString("xCompanies")))
		End If
		If cm.ForeignKeyError Then
			' CheckIntegrityErrorsXcompanies always throws, so on a foreign-key failure
			' xCompaniesUpdated is not raised and Update rolls the whole batch back.
			CheckIntegrityErrorsXcompanies()
		End If
		OnxCompaniesUpdated(New xCompaniesEventArgs(rowxCompanies, StatementType.Insert))
		EndLevelXcompanies()
	End Sub

	' Update the row in the database.
	Private Sub UpdateXcompanies()
		CheckOptimisticConcurrencyXcompanies()
		AfterConfirmXcompanies()
		Dim cm As ReadWriteCommand

		cm = connDefault.GetCommand( _
		 "UPDATE [xCompanies] SET [CompanyCode]=@CompanyCode, [CompanyName]=@CompanyName, [CompanyABN]=@CompanyABN, [CompanyDate]=@CompanyDate, [CompanyIsActive]=@CompanyIsActive, [CompanyNote]=@CompanyNote, [CompanyWebsite]=@CompanyWebsite, [CompanyTypeID]=@CompanyTypeID " & _
		 " WHERE [CompanyID] = @CompanyID", False)
		' The parameter order must match the SetParameter indexes below. CompanyID comes last,
		' at index 8, for the WHERE clause.
		If 0 = cm.IDbCommand.Parameters.Count Then
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyCode", DbType.AnsiString, 50))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyName", DbType.AnsiString, 50))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyABN", DbType.AnsiString, 50))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyDate", DbType.Date))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyIsActive", DbType.Boolean))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyNote", DbType.AnsiString, 50))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyWebsite", DbType.AnsiString, 250))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cm.ErrorMask = cm.ErrorMask Or ErrorMask.ForeignKeyError
		cm.SetParameter(0, rowxCompanies("CompanyCode"))
		cm.SetParameter(1, rowxCompanies("CompanyName"))
		cm.SetParameter(2, rowxCompanies("CompanyABN"))
		cm.SetParameterDateObject(3, rowxCompanies("CompanyDate"))
		cm.SetParameter(4, rowxCompanies("CompanyIsActive"))
		cm.SetParameter(5, rowxCompanies("CompanyNote"))
		cm.SetParameter(6, rowxCompanies("CompanyWebsite"))
		cm.SetParameter(7, rowxCompanies("CompanyTypeID"))
		cm.SetParameter(8, rowxCompanies("CompanyID"))

		cm.ExecuteStmt()

		If cm.ForeignKeyError Then
			CheckIntegrityErrorsXcompanies()
		End If
		OnxCompaniesUpdated(New xCompaniesEventArgs(rowxCompanies, StatementType.Update))
		EndLevelXcompanies()
	End Sub

	' Delete a row from the database.
	Private Sub Delete()
		' The mode is forced to Delete so that the concurrency check runs and the Updating
		' event reports a delete.
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyXcompanies()
		AfterConfirmXcompanies()
		Dim cm As ReadWriteCommand

		cm = connDefault.GetCommand( _
			"DELETE FROM [xCompanies] " & _
			 " WHERE [CompanyID] = @CompanyID", False)
		If 0 = cm.IDbCommand.Parameters.Count Then
			cm.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cm.ErrorMask = cm.ErrorMask Or ErrorMask.ForeignKeyError
		cm.SetParameter(0, rowxCompanies("CompanyID"))

		cm.ExecuteStmt()
		If cm.ForeignKeyError Then
			' Each table that refers to the company is checked in turn: quotes, trading names,
			' items, contacts, then addresses. The first table still holding a reference
			' decides which exception is thrown.
			CheckDeleteErrorsXcompanies()
		End If
		OnxCompaniesUpdated(New xCompaniesEventArgs(rowxCompanies, StatementType.Delete))
		rowxCompanies.Delete()
		sMode7 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelXcompanies()
		Gx_mode = sMode7
	End Sub

	' Check if the children of key are still present in the database. Throw exception if this is the case.
	Private Sub CheckDeleteErrorsXcompanies()
		Dim cmTest, cmTest4, cmTest2, cmTest3 As ReadWriteCommand
		Dim readerTest, readerTest4, readerTest2, readerTest3 As IDataReader
		cmTest = connDefault.GetCommand( _
			"SELECT TOP 1 [QuoteID] FROM [qQuote] WITH (NOLOCK) WHERE [qQuoteCustomerCompanyCompanyID] = @CompanyID ", False)
		If 0 = cmTest.IDbCommand.Parameters.Count Then
			cmTest.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmTest.SetParameter(0, rowxCompanies("CompanyID"))
		readerTest = cmTest.FetchData()
		If cmTest.HasMoreRows Then
			readerTest.Close()
			Throw New qQuoteInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qQuote"))
		End If
		readerTest.Close()
		cmTest4 = connDefault.GetCommand( _
			"SELECT TOP 1 [TradingNameID] FROM [qTradingNames] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
		If 0 = cmTest4.IDbCommand.Parameters.Count Then
			cmTest4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmTest4.SetParameter(0, rowxCompanies("CompanyID"))
		readerTest4 = cmTest4.FetchData()
		If cmTest4.HasMoreRows Then
			readerTest4.Close()
			Throw New qTradingNamesInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qTradingNames"))
		End If
		readerTest4.Close()
		cmTest2 = connDefault.GetCommand( _
			"SELECT TOP 1 [ItemID] FROM [qItem] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
		If 0 = cmTest2.IDbCommand.Parameters.Count Then
			cmTest2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmTest2.SetParameter(0, rowxCompanies("CompanyID"))
		readerTest2 = cmTest2.FetchData()
		If cmTest2.HasMoreRows Then
			readerTest2.Close()
			Throw New qItemInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qItem"))
		End If
		readerTest2.Close()
		cmTest3 = connDefault.GetCommand( _
			"SELECT TOP 1 [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
		If 0 = cmTest3.IDbCommand.Parameters.Count Then
			cmTest3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmTest3.SetParameter(0, rowxCompanies("CompanyID"))
		readerTest3 = cmTest3.FetchData()
		If cmTest3.HasMoreRows Then
			readerTest3.Close()
			Throw New xContactsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xContacts"))
		End If
		readerTest3.Close()
		cmTest4 = connDefault.GetCommand( _
			"SELECT TOP 1 [AddressID] FROM [xAddresses] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
		If 0 = cmTest4.IDbCommand.Parameters.Count Then
			cmTest4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmTest4.SetParameter(0, rowxCompanies("CompanyID"))
		readerTest4 = cmTest4.FetchData()
		If cmTest4.HasMoreRows Then
			readerTest4.Close()
			Throw New xAddressesInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xAddresses"))
		End If
		readerTest4.Close()
	End Sub

	' Do the end of level processing
	Private Sub EndLevelXcompanies()
		IsModified = 0
	End Sub

	' Scan using the specified select command
	Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"

		If maxRows >= 0 Then
			' SQL SERVER 2000/7.0
			If (0 = startRow) Then
				' This handles the first page. Only the integer maxRows is concatenated into
				' the SQL; the key stays a parameter. Ordering by CompanyID keeps pages stable
				' between calls.
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString7 & _
				 "  FROM [xCompanies] TM1 WITH (NOLOCK)" & _
				m_WhereString & _
				" ORDER BY TM1.[CompanyID]"
			Else
				'SQL Server 2005
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString7 & _
					", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyID] ) AS DK_PAGENUM  " & _
					" FROM [xCompanies] TM1 WITH (NOLOCK) " & _
					m_WhereString & _
					" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & _
					" AND " & (startRow + maxRows).ToString()
			End If

		Else
			' A negative maxRows selects every matching row, with no TOP and no row numbering.
			scmdbuf = "SELECT " & m_SelectString7 & _
				  " FROM [xCompanies] TM1 WITH (NOLOCK)" & _
				  m_WhereString & _
					 " ORDER BY TM1.[CompanyID] "
		End If

		' Execute command
		cmxCompaniesSelect5 = connDefault.GetCommand(scmdbuf, False)
		If 0 = cmxCompaniesSelect5.IDbCommand.Parameters.Count Then
			cmxCompaniesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
		End If
		cmxCompaniesSelect5.SetParameter(0, rowxCompanies("CompanyID"))
		xCompaniesSelect5 = cmxCompaniesSelect5.FetchData()
		' This is reset before ScanLoadXcompanies, which sets it to 1 only when the first row
		' exists.
		RcdFound7 = 0

		ScanLoadXcompanies()
		LoadDataXcompanies(maxRows)
	End Sub

	' Scan using the specified select command
	Private Sub ScanByCompanyTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[CompanyTypeID] = @CompanyTypeID"

		If maxRows >= 0 Then
			' SQL SERVER 2000/7.0
			If (0 = startRow) Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString7 & _
				 "  FROM [xCompanies] TM1 WITH (NOLOCK)" & _
				m_WhereString & _
				" ORDER BY TM1.[CompanyID]"
			Else
				'SQL Server 2005
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString7 & _
					", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyID] ) AS DK_PAGENUM  " & _
					" FROM [xCompanies] TM1 WITH (NOLOCK) " & _
					m_WhereString & _
					" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & _
					" AND " & (startRow + maxRows).ToString()
			End If

		Else
			scmdbuf = "SELECT " & m_SelectString7 & _
				  " FROM [xCompanies] TM1 WITH (NOLOCK)" & _
				  m_WhereString & _
					 " ORDER BY TM1.[CompanyID] "
		End If

		' Execute command
		cmxCompaniesSelect5 = connDefault.GetCommand(scmdbuf, False)
		If 0 = cmxCompaniesSelect5.IDbCommand.Parameters.Count Then
			cmxCompaniesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
		End If
		cmxCompaniesSelect5.SetParameter(0, rowxCompanies("CompanyTypeID"))
		xCompaniesSelect5 = cmxCompaniesSelect5.FetchData()
		RcdFound7 = 0

		ScanLoadXcompanies()
		LoadDataXcompanies(maxRows)
	End Sub


	' GxLoad sub
	' Scan for the start of the scan
	Private Sub ScanStartXcompanies(ByVal startRow As Integer, ByVal maxRows As Integer)
		' starting scan point 
		m_WhereString = ""

		If maxRows >= 0 Then
			' SQL SERVER 2000/7.0
			If (0 = startRow) Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString7 & _
				 "  FROM [xCompanies] TM1 WITH (NOLOCK)" & _
				m_WhereString & _
				" ORDER BY TM1.[CompanyID]"
			Else
				'SQL Server 2005
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString7 & _
					", ROW_NUMBER() OVER  (  ORDER BY TM1.[CompanyID] ) AS DK_PAGENUM  " & _
					" FROM [xCompanies] TM1 WITH (NOLOCK) " & _
					m_WhereString & _
					" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & _
					" AND " & (startRow + maxRows).ToString()
			End If

		Else
			scmdbuf = "SELECT " & m_SelectString7 & _
				  " FROM [xCompanies] TM1 WITH (NOLOCK)" & _
				  m_WhereString & _
					 " ORDER BY TM1.[CompanyID] "
		End If


		' Execute command
		cmxCompaniesSelect5 = connDefault.GetCommand(scmdbuf, False)
		xCompaniesSelect5 = cmxCompaniesSelect5.FetchData()
		RcdFound7 = 0

		ScanLoadXcompanies()
		LoadDataXcompanies(maxRows)
	End Sub

	' GxFOper sub
	' Get the next row
	Private Sub ScanNextXcompanies()
		' Read moves to the next record. HasMoreRows is updated here so that
		' ScanLoadXcompanies sees the new position.
		cmxCompaniesSelect5.HasMoreRows = xCompaniesSelect5.Read()
		RcdFound7 = 0
		ScanLoadXcompanies()
	End Sub

	' Load a row
	Private Sub ScanLoadXcompanies()
		Gx_mode = StatementType.Select
		If cmxCompaniesSelect5.HasMoreRows Then
			RcdFound7 = 1
			rowxCompanies("CompanyID") = dsDefault.db.GetInt64(xCompaniesSelect5, 0)
			rowxCompanies("CompanyCode") = dsDefault.db.GetString(xCompaniesSelect5, 1)
			rowxCompanies("CompanyName") = dsDefault.db.GetString(xCompaniesSelect5, 2)
			rowxCompanies("CompanyABN") = dsDefault.db.GetString(xCompaniesSelect5, 3)
			rowxCompanies("CompanyDate") = dsDefault.db.GetDateTime(xCompaniesSelect5, 4)
			rowxCompanies("CompanyIsActive") = dsDefault.db.GetBoolean(xCompaniesSelect5, 5)
			rowxCompanies("CompanyNote") = dsDefault.db.GetString(xCompaniesSelect5, 6)
			rowxCompanies("CompanyWebsite") = dsDefault.db.GetString(xCompaniesSelect5, 7)
			rowxCompanies("CompanyTypeID") = dsDefault.db.GetInt64(xCompaniesSelect5, 8)
		End If
	End Sub

	' End the scan
	' GxEndScan sub
	Private Sub ScanEndXcompanies()
		xCompaniesSelect5.Close()
	End Sub

	' Performs after confirm processing
	Private Sub AfterConfirmXcompanies()
		' Updating is raised before the statement parameters are read from rowxCompanies, so
		' changes a handler makes to that row's columns are what gets saved.
		OnxCompaniesUpdating(New xCompaniesEventArgs(rowxCompanies, Gx_mode))

	End Sub

	' Create a new row for the load
	Private Sub CreateNewRowXcompanies()
		rowxCompanies = xCompaniesSet.xCompanies.NewxCompaniesRow()
	End Sub

	' Load xCompanies child row(s)
	Private Sub LoadChildXcompanies(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowXcompanies()
		' BeginLoadData turns off constraint checks and index updates while rows are added.
		' EndLoadData checks the constraints again and can throw ConstraintException. The
		' EnforceConstraints flag is then put back to the caller's value.
		Dim constraints7 As Boolean = xCompaniesSet.EnforceConstraints
		xCompaniesSet.xCompanies.BeginLoadData()
		ScanStartXcompanies(startRow, maxRows)
		xCompaniesSet.xCompanies.EndLoadData()
		xCompaniesSet.EnforceConstraints = constraints7

	End Sub

	' Load multiple rows from the database.
	Private Sub LoadDataXcompanies(ByVal maxRows As Integer)
		Dim nRows As Integer = 0
		If RcdFound7 <> 0 Then
			' This reloads the row already positioned by ScanByCompanyID or
			' ScanStartXcompanies into the holder row before the first add.
			ScanLoadXcompanies()
			' maxRows of -1 means no limit, because nRows counts up from 0 and never equals
			' -1. With maxRows 0 the loop never runs, which matches the TOP 0 query.
			Do While RcdFound7 <> 0 AndAlso nRows <> maxRows
				nRows = nRows + 1

				LoadRowXcompanies()
				CreateNewRowXcompanies()

				ScanNextXcompanies()

			Loop
		End If

		If (nRows > 0) Then
			RcdFound7 = 1
		End If

		ScanEndXcompanies()

		' After the loop, rowxCompanies points at a fresh detached row. This puts it back on
		' the last row actually loaded, if there is one.
		If xCompaniesSet.xCompanies.Count > 0 Then
			rowxCompanies = xCompaniesSet.xCompanies(xCompaniesSet.xCompanies.Count - 1)
		End If
	End Sub

	' Load one actual row from the database.
	Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim constraints7 As Boolean = xCompaniesSet.EnforceConstraints
		xCompaniesSet.xCompanies.BeginLoadData()
		ScanByCompanyID(startRow, maxRows)
		xCompaniesSet.xCompanies.EndLoadData()
		xCompaniesSet.EnforceConstraints = constraints7


		If xCompaniesSet.xCompanies.Count > 0 Then
			rowxCompanies = xCompaniesSet.xCompanies(xCompaniesSet.xCompanies.Count - 1)
		End If
	End Sub

	' Load actual row(s) from the database.
	Private Sub LoadByCompanyTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim constraints7 As Boolean = xCompaniesSet.EnforceConstraints
		xCompaniesSet.xCompanies.BeginLoadData()
		ScanByCompanyTypeID(startRow, maxRows)
		xCompaniesSet.xCompanies.EndLoadData()
		xCompaniesSet.EnforceConstraints = constraints7


		If xCompaniesSet.xCompanies.Count > 0 Then
			rowxCompanies = xCompaniesSet.xCompanies(xCompaniesSet.xCompanies.Count - 1)
		End If
	End Sub

	' Add row to the data set.
	Private Sub AddRowXcompanies()
		xCompaniesSet.xCompanies.AddxCompaniesRow(rowxCompanies)
	End Sub

	''' <summary>Event indicating that an update operation was performed for a specific xCompanies row.</summary>
	Public Event xCompaniesUpdated As xCompaniesUpdateEventHandler

	' Raises the xCompaniesUpdated event
	Private Sub OnxCompaniesUpdated(ByVal e As xCompaniesEventArgs)
		RaiseEvent xCompaniesUpdated(Me, e)
	End Sub

	''' <summary>Event indicating that an update operation is about to be performed for a specific xCompanies row.</summary>
	Public Event xCompaniesUpdating As xCompaniesUpdateEventHandler

	' Raises the xCompaniesUpdating event
	Private Sub OnxCompaniesUpdating(ByVal e As xCompaniesEventArgs)
		RaiseEvent xCompaniesUpdating(Me, e)
	End Sub

	Protected Sub Cleanup()
		' Cleanup disposes the data store after each operation. InitializeMembers builds a new
		' one at the start of the next call.
		dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		' The "Tables" resource supplies the table names placed into the exception messages.
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		RcdFound7 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		m__CompanyCodeOriginal = New Object
		m__CompanyNameOriginal = New Object
		m__CompanyABNOriginal = New Object
		m__CompanyDateOriginal = New Object
		m__CompanyIsActiveOriginal = New Object
		m__CompanyNoteOriginal = New Object
		m__CompanyWebsiteOriginal = New Object
		m__CompanyTypeIDOriginal = New Object
		_Condition = False
		IsModified = 0
		m_WhereString = ""
		' When no transaction was assigned, or the one held has ended, the transaction stored in
		' the thread's named data slot is used. Work on that thread then joins it.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)

		End If
	End Sub

	' Members
	Private Gx_mode As StatementType
	Private sMode7 As StatementType
	Private m__CompanyCodeOriginal As Object
	Private m__CompanyNameOriginal As Object
	Private m__CompanyABNOriginal As Object
	Private m__CompanyDateOriginal As Object
	Private m__CompanyIsActiveOriginal As Object
	Private m__CompanyNoteOriginal As Object
	Private m__CompanyWebsiteOriginal As Object
	Private m__CompanyTypeIDOriginal As Object
	''' <summary>
	''' This is 1 while the current scan position holds a row and 0 otherwise. After a load, it
	''' means at least one row was added.
	''' </summary>
	Private RcdFound7 As Short
	''' <summary>
	''' All operation state lives in instance fields, so one instance must serve only one call
	''' at a time.
	''' </summary>
	Private IsModified As Short
	Private recordCount As Integer
	Private m_WhereString As String
	Private scmdbuf As String
	Private _Condition As Boolean
	''' <summary>
	''' True while the row being saved is a deletion.
	''' </summary>
	Private _Gxremove As Boolean

	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection


	Private cmxCompaniesSelect1 As ReadWriteCommand
	Private xCompaniesSelect1 As IDataReader
	Private cmxCompaniesSelect2 As ReadWriteCommand
	Private xCompaniesSelect2 As IDataReader
	Private cmxCompaniesSelect5 As ReadWriteCommand
	Private xCompaniesSelect5 As IDataReader

	''' <summary>Event argument class for the DataAdapter Update events.</summary>
	Public Class xCompaniesEventArgs
		Inherits EventArgs

		Private m_statementType As StatementType
		Private m_dataRow As xCompaniesDataSet.xCompaniesRow

		Public Sub New(ByVal row As xCompaniesDataSet.xCompaniesRow, ByVal statementType As StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		''' <summary>
		''' Replacing Row in a handler does not change which row the adapter saves. The adapter
		''' keeps using its own rowxCompanies.
		''' </summary>
		Public Property Row() As xCompaniesDataSet.xCompaniesRow
			Get
				Return m_dataRow
			End Get

			Set(ByVal Value As xCompaniesDataSet.xCompaniesRow)
				m_dataRow = Value
			End Set
		End Property
	End Class


	' DataAdapter exceptions.
	' Class for not found exception.
	<Serializable()> Public Class xCompaniesNotFoundException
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
		''' This constructor is needed so the exception can be deserialized.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class


	' Class xCompanyTypesForeignKeyNotFoundException.
	<Serializable()> Public Class xCompanyTypesForeignKeyNotFoundException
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


	' Class ForeignKeyNotFoundException.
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


	' Class for locked exception.
	<Serializable()> Public Class xCompaniesDataLockedException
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


	' Class for optimistic concurrency failure exception.
	<Serializable()> Public Class xCompaniesDataChangedException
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

	' Class qQuoteInvalidDeleteException.
	<Serializable()> Public Class qQuoteInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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


	' Class qTradingNamesInvalidDeleteException.
	<Serializable()> Public Class qTradingNamesInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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


	' Class qItemInvalidDeleteException.
	<Serializable()> Public Class qItemInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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


	' Class xContactsInvalidDeleteException.
	<Serializable()> Public Class xContactsInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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


	' Class xAddressesInvalidDeleteException.
	<Serializable()> Public Class xAddressesInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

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


	Public Delegate Sub xCompaniesUpdateEventHandler(ByVal sender As Object, ByVal e As xCompaniesEventArgs)
End Class
