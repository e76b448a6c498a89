' Loads and saves rows of the xCountries table through a typed xCountriesDataSet, implementing
' IDataAdapter on top of the Deklarit DataStore and ReadWriteConnection. Each public operation
' calls InitializeMembers to build a fresh DataStore, gets a connection bound to the current or
' thread-ambient transaction, and ends with Cleanup disposing that store. All steps share the row
' cursor rowxCountries and the found flag RcdFound9. Reads build a SELECT, load the first row,
' then add rows one at a time until the reader runs out or the page is full. Update walks the
' changed rows inside one database transaction, rechecking each against the database before
' writing it, and raises the Updating and Updated events around every write.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Globalization

Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Reflection
Imports System.Data.SqlClient

''' <summary>
''' Holds per-call state in fields, so one instance should run one operation at a time; the Fill,
''' Update and count calls all overwrite the same cursor, command and flag fields.
''' </summary>
Public Class xCountriesDataAdapter
	Implements IDataAdapter, IxCountriesDataAdapter

	''' <summary>
	''' Target set for the current operation; it is replaced on every Fill, FillPage,
	''' FillByCountryID and Update call.
	''' </summary>
	Private xCountriesSet As xCountriesDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' Row cursor shared by the scan, concurrency and write steps: scans fill it and then add it to
	''' the table, and Update's loop points it at each row in turn.
	''' </summary>
	Private rowxCountries As xCountriesDataSet.xCountriesRow

	''' <summary>
	''' Created lazily by GetFillParameters and kept, so a Value set by the caller on element 0
	''' later steers the parameterless Fill.
	''' </summary>
	Private fillDataParameters() As DbParameter

	''' <summary>
	''' Column order here fixes the ordinals 0, 1 and 2 that ScanLoadXcountries reads, so the two
	''' must change together.
	''' </summary>
	Private ReadOnly m_SelectString9 As String = "TM1.[CountryID], TM1.[CountryCode], TM1.[CountryName]"
	Public Sub New()
	End Sub

#Region "Initialization code"

	''' <summary>
	''' Must run before any connection is taken: Initialize resets the per-call fields and may adopt
	''' the thread's transaction, and the new DataStore replaces the one the previous Cleanup
	''' disposed.
	''' </summary>
	Private Sub InitializeMembers()
		xCountriesSet = New xCountriesDataSet()
		Initialize()
		
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal daTransaction As IDbTransaction)
			daCurrentTransaction = daTransaction
		End Set
	End Property
#End Region

#Region "DataSet methods"

	''' <summary>
	''' The getter always reports Passthrough and the setter discards the value, so callers cannot
	''' change mapping behaviour.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
			'allow this...ignore
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
			'allow this...ignore
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Return New DataTableMappingCollection()
		End Get
	End Property

	''' <summary>
	''' Returns the tables already in the given set without querying the database; schemaType is not
	''' consulted.
	''' </summary>
	Public Overridable Function FillSchema( dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim schema(dataSet.Tables.Count - 1) As DataTable

		dataSet.Tables.CopyTo(schema, 0)

		Return schema
	End Function

	Public Overridable Overloads Function Fill(dataSet As xCountriesDataSet, dataRecord As IDataRecord) As Integer 
		Return Fill(dataSet, CType(dataRecord("CountryID"), Long))
	End Function

	Public Overridable Overloads Function Fill(dataSet As xCountriesDataSet, dataRecord As DataRow) As Integer 
		Return Fill(dataSet, CType(dataRecord("CountryID"), Long))
	End Function

	''' <summary>
	''' FillByCountryID reports a miss as False; this overload turns that into an exception. It
	''' returns 0 whatever number of rows was loaded.
	''' </summary>
	Public Overridable Overloads Function Fill(dataSet As xCountriesDataSet, countryID As Long) As Integer Implements IxCountriesDataAdapter.Fill
		If Not FillByCountryID(dataSet, countryID) Then
			Throw New xCountriesNotFoundException( _
				String.Format( _
					CultureInfo.InvariantCulture, _
					resourceManager.GetString("inex"), _
					resourceManagerTables.GetString("xCountries")))
		End If

		Return 0
	End Function

	Public Overridable Overloads Function Fill(dataSet As xCountriesDataSet) As Integer Implements IxCountriesDataAdapter.Fill
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' Once parameter 0 from GetFillParameters has a Value, only that key is loaded, and
			' non-numeric text fails Long.Parse. Without a Value, every row is loaded.
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			' Loads every row: LoadChildXcountries is given startRow 0 and maxRows -1, which
			' selects the unpaged query.
			Try
				InitializeMembers()

				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				xCountriesSet = dataSet


				
						LoadChildXcountries(0, -1)

				dataSet.AcceptChanges()

			Finally
				Cleanup()
			End Try
		End If

		Return 0
	End Function

	Public Overridable Overloads Function FillByCountryID(dataSet As xCountriesDataSet, countryID As Long ) As Boolean Implements IxCountriesDataAdapter.FillByCountryID
		InitializeMembers()

		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xCountriesSet = dataset
		rowxCountries = xCountriesSet.xCountries.NewxCountriesRow()
		rowxCountries.CountryID = countryID

			LoadByCountryID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		' RcdFound9 is a field, so it still holds the scan result after Cleanup has disposed the
		' store.
		If RcdFound9 = 0 Then 
			Return false
		End If
		Return true
	End Function


	''' <summary>
	''' A typed set is filled directly; any other DataSet gets a temporary typed set that is filled
	''' and then merged in.
	''' </summary>
	Public Overridable Overloads Function Fill(dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxCountriesDataAdapter.Fill
		xCountriesSet = TryCast(dataSet, xCountriesDataSet)
		If Not xCountriesSet Is Nothing Then
			Return Fill(xCountriesSet)
		End If


		'case of a generic DataSet being passed in
		'works if the DataSet has 1 table
		xCountriesSet = New xCountriesDataSet()
		Fill(xCountriesSet)
		dataSet.Merge(xCountriesSet)
		Return 0
	End Function

	''' <summary>
	''' Example: startRow 20 with maxRows 10 loads the 21st through 30th rows by CountryID; maxRows
	''' -1 loads everything from the start.
	''' </summary>
	Public Overridable Function FillPage(dataset As xCountriesDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IxCountriesDataAdapter.FillPage
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		xCountriesSet = dataset

			LoadChildXcountries(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IxCountriesDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' COUNT(*) reads under NOLOCK, so the number can include uncommitted rows; a NULL result is
	''' mapped to 0.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmxCountriesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xCountries] WITH (NOLOCK) ", false)
		xCountriesSelect1 = cmxCountriesSelect1.FetchData()
		If xCountriesSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = CInt(xCountriesSelect1.GetInt32(0))
		End If
		xCountriesSelect1.Close()

		Return recordCount
	End Function

	''' <summary>
	''' Only CountryID is exposed as a fill parameter, typed Int64 through the SqlClient provider
	''' factory.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim kppCountryID As DbParameter = dbFactory.CreateParameter
			kppCountryID.ParameterName = "CountryID"
			kppCountryID.DbType = DbType.Int64
				
			fillDataParameters = New DbParameter() {kppCountryID}
		End If
		Return fillDataParameters
	End Function
	
	''' <summary>
	''' All changed rows share one database transaction: any exception in a row rolls back every
	''' write done so far and is rethrown. The cast to xCountriesDataSet happens before the null
	''' check. Returns 0 whatever number of rows was written.
	''' </summary>
	Public Overridable Function Update(dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxCountriesDataAdapter.Update
		Dim updateSet As xCountriesDataSet = dataSet
		InitializeMembers()
		xCountriesSet = updateSet
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If Not xCountriesSet Is Nothing Then
			Try
				connDefault.BeginTransaction()
						
				' The field itself is the loop variable so that ReadRowXcountries and the write
				' methods see the current row without a parameter.
				For Each rowxCountries In xCountriesSet.xCountries
					If Helpers.IsRowChanged(rowxCountries) Then
						ReadRowXcountries()

						If rowxCountries.RowState = DataRowState.Added Then
							
							InsertXcountries()
						Else
							' _Gxremove was set by ReadRowXcountries for deleted rows, whose
							' cursor now points at a clone of their original values.
							If _Gxremove Then
								Delete()
							Else
								
								UpdateXcountries()
							End If
						End If
					End If
				Next
				
				connDefault.Commit()
					
				' Reached only when every row succeeded and the commit went through. On a
				' failure the catch rolls back and the rows keep their pending state for a retry.
				dataSet.AcceptChanges()
			Catch ex As Exception
				connDefault.Rollback()

				Throw ex
			Finally
				Cleanup()
			End Try
		Else
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If

		Return 0
	End Function
	
	' SELECT 
	'---------------------------------------------------------------------------
	Private Sub LoadRowXcountries()
	
		
		AddRowXcountries()
	End Sub
	
	''' <summary>
	''' Captures the original CountryCode and CountryName for the concurrency check; added rows have
	''' no Original version, so their current values are used instead.
	''' </summary>
	Private Sub ReadRowXcountries()
		Gx_mode = Mode.FromRowState(rowxCountries.RowState)

		If rowxCountries.RowState <> DataRowState.Added Then
			m__CountryCodeOriginal = rowxCountries("CountryCode", DataRowVersion.Original)
			m__CountryNameOriginal = rowxCountries("CountryName", DataRowVersion.Original)
		Else
			m__CountryCodeOriginal = rowxCountries("CountryCode")
			m__CountryNameOriginal = rowxCountries("CountryName")
		End If
		_Gxremove = (rowxCountries.RowState = DataRowState.Deleted)
		' A deleted DataRow's current values cannot be read, so a copy of its original version
		' takes its place as the cursor for the delete steps.
		If _Gxremove Then
			rowxCountries = DirectCast(DataSetUtil.CloneOriginalDataRow(rowxCountries), xCountriesDataSet.xCountriesRow)
		End If

	End Sub

	''' <summary>
	''' Pair 1 serves the record count, and pair 4 is the reader and command shared by the scan
	''' chain from ScanStart or ScanByCountryID through ScanEnd.
	''' </summary>
	Private cmxCountriesSelect1 As ReadWriteCommand
	Private xCountriesSelect1 As IDataReader
	Private cmxCountriesSelect4 As ReadWriteCommand
	Private xCountriesSelect4 As IDataReader

	''' <summary>
	''' Fills rowxCountries from the row whose key it already holds, setting RcdFound9 to 1 on a hit
	''' and 0 on a miss.
	''' </summary>
	Private Sub GetByPrimaryKey()
		
		Dim cmxCountries As ReadWriteCommand = connDefault.GetCommand("SELECT [CountryID], [CountryCode], [CountryName] FROM [xCountries] WITH (NOLOCK) WHERE [CountryID] = @CountryID ", False)

			If cmxCountries.IDbCommand.Parameters.Count = 0
					cmxCountries.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", DbType.Int64))
			End If
			cmxCountries.SetParameter(0, rowxCountries("CountryID"))

			Dim xCountriesRead As IDataReader = cmxCountries.FetchData()

			If cmxCountries.HasMoreRows Then
					RcdFound9 = 1

					rowxCountries("CountryID") = dsDefault.Db.GetInt64(xCountriesRead, 0)
					
					rowxCountries("CountryCode") = dsDefault.Db.GetString(xCountriesRead, 1)
					
					rowxCountries("CountryName") = dsDefault.Db.GetString(xCountriesRead, 2)

sMode9 = Gx_mode 
Gx_mode = StatementType.Select 
Gx_mode = sMode9 
			Else
					RcdFound9 = 0
			End If

			xCountriesRead.Close()

	End Sub		
	''' <summary>
	''' Inserts skip the check. Otherwise the row is reread under UPDLOCK, so it stays locked for
	''' the rest of the transaction. The write is refused if the row is gone or either text column
	''' differs from the captured original, for example a code read as "AR" that now holds "AG".
	''' </summary>
	Private Sub CheckOptimisticConcurrencyXcountries()
		If Gx_mode <> StatementType.Insert
			
			Dim cmxCountries As ReadWriteCommand = connDefault.GetCommand("SELECT [CountryID], [CountryCode], [CountryName] FROM [xCountries] WITH (UPDLOCK) WHERE [CountryID] = @CountryID ", False)

			If cmxCountries.IDbCommand.Parameters.Count = 0
					cmxCountries.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", DbType.Int64))
			End If
			cmxCountries.SetParameter(0, rowxCountries("CountryID"))

			Dim xCountriesRead As IDataReader = cmxCountries.FetchData()

			' A lock reported by the command is raised as a lock error before any values are
			' compared.
			If cmxCountries.Locked Then 
					xCountriesRead.Close()

					Throw New xCountriesDataLockedException( _
							String.Format( _
									CultureInfo.InvariantCulture, _
									resourceManager.GetString("lock"), _
									resourceManagerTables.GetString("xCountries")))
			End If
			
			If Not cmxCountries.HasMoreRows OrElse Not ( StringUtil.ObjectStringEquals(m__CountryCodeOriginal, dsDefault.Db.GetString(xCountriesRead, 1)) AndAlso  StringUtil.ObjectStringEquals(m__CountryNameOriginal, dsDefault.Db.GetString(xCountriesRead, 2)) ) Then
					xCountriesRead.Close()

					Throw New xCountriesDataChangedException( _
							String.Format( _
									CultureInfo.InvariantCulture, _
									resourceManager.GetString("waschg"), _
									resourceManagerTables.GetString("xCountries")))
			End If
			xCountriesRead.Close()
		End If
	End Sub

	''' <summary>
	''' Lets SQL Server generate the key and writes it back into the row, so the DataSet holds the
	''' new CountryID once AcceptChanges runs.
	''' </summary>
	Private Sub InsertXcountries()
		CheckOptimisticConcurrencyXcountries()
		AfterConfirmXcountries()

		
		Dim cmxCountries As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xCountries] ([CountryCode], [CountryName]) VALUES ("  _
	 & "@CountryCode, "  _
	 & "@CountryName); SELECT SCOPE_IDENTITY()", False)
		

		If cmxCountries.IDbCommand.Parameters.Count = 0 
				cmxCountries.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryCode", DbType.AnsiString, 50))
				cmxCountries.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryName", DbType.AnsiString, 50))
		End If 
		cmxCountries.ErrorMask = cmxCountries.ErrorMask Or ErrorMask.NotFoundError

cmxCountries.SetParameter(0, rowxCountries("CountryCode"))
cmxCountries.SetParameter(1, rowxCountries("CountryName"))

		Dim xCountriesRead As IDataReader = cmxCountries.FetchData()

		' SCOPE_IDENTITY() returns a numeric value, which comes back as Decimal and is narrowed to
		' the Int64 key.
		rowxCountries.CountryID = Convert.ToInt64(xCountriesRead.GetDecimal(0))
		xCountriesRead.Close()

		OnxCountriesUpdated(New xCountriesEventArgs(rowxCountries, StatementType.Insert))

		EndLevelXcountries()
	End Sub

	''' <summary>
	''' The row is matched on CountryID only; the earlier UPDLOCK reread is what guards against lost
	''' updates.
	''' </summary>
	Private Sub UpdateXcountries()
		CheckOptimisticConcurrencyXcountries()
		AfterConfirmXcountries()
		
				Dim cmxCountries As ReadWriteCommand = connDefault.GetCommand("UPDATE [xCountries] SET [CountryCode]=@CountryCode, [CountryName]=@CountryName  WHERE [CountryID] = @CountryID", False)

				If cmxCountries.IDbCommand.Parameters.Count = 0
						cmxCountries.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryCode", DbType.AnsiString, 50))
						cmxCountries.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryName", DbType.AnsiString, 50))
						cmxCountries.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", DbType.Int64))
				End If
				cmxCountries.SetParameter(0, rowxCountries("CountryCode"))
				cmxCountries.SetParameter(1, rowxCountries("CountryName"))
				cmxCountries.SetParameter(2, rowxCountries("CountryID"))

				cmxCountries.ExecuteStmt() 
				OnxCountriesUpdated(New xCountriesEventArgs(rowxCountries, StatementType.Update))

		EndLevelXcountries()
	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete first so that the concurrency check runs and the Updating event
	''' reports a delete.
	''' </summary>
	Private Sub Delete()
			Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyXcountries()
		AfterConfirmXcountries()
		
				Dim cmxCountries As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xCountries]  WHERE [CountryID] = @CountryID", False)

				If cmxCountries.IDbCommand.Parameters.Count = 0
						cmxCountries.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", DbType.Int64))
				End If
				' With this mask bit set, a foreign-key violation is reported through the
				' ForeignKeyError flag, which is tested just below.
				cmxCountries.ErrorMask = cmxCountries.ErrorMask Or ErrorMask.ForeignKeyError
				cmxCountries.SetParameter(0, rowxCountries("CountryID"))

				cmxCountries.ExecuteStmt()

				' CheckDeleteErrorsXcountries throws only when an xAddresses row still refers to
				' this CountryID.
				If cmxCountries.ForeignKeyError Then
						CheckDeleteErrorsXcountries()
				End If
				OnxCountriesUpdated(New xCountriesEventArgs(rowxCountries, StatementType.Delete))

				rowxCountries.Delete()
sMode9 = Gx_mode 
Gx_mode = StatementType.Delete  
		EndLevelXcountries()
Gx_mode = sMode9 
	End Sub

	''' <summary>
	''' Looks up at most one referencing address row under NOLOCK to turn the violation into an
	''' xAddressesInvalidDeleteException.
	''' </summary>
	Private Sub CheckDeleteErrorsXcountries()
		
			Dim cmxAddressesOfCountry As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [AddressID] FROM [xAddresses] WITH (NOLOCK) WHERE [CountryID] = @CountryID ", False)

			If cmxAddressesOfCountry.IDbCommand.Parameters.Count = 0
					cmxAddressesOfCountry.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", DbType.Int64))
			End If
			cmxAddressesOfCountry.SetParameter(0, rowxCountries("CountryID"))
			Dim xAddressesDR As IDataReader = cmxAddressesOfCountry.FetchData()
			If cmxAddressesOfCountry.HasMoreRows Then
					xAddressesDR.Close()

					Throw New xAddressesInvalidDeleteException( _
							String.Format( _
									resourceManager.GetString("del"), _
									"xAddresses"))
			End If 	
			xAddressesDR.Close()
			
	End Sub

	Private Sub EndLevelXcountries()
		IsModified = 0
	End Sub

	' SCAN 
	'----------------------------------------------------------------------
	Private cmxCountries2Comm As ReadWriteCommand

	''' <summary>
	''' Same query shapes as ScanStartXcountries, narrowed by a WHERE on CountryID; FillByCountryID
	''' calls it with maxRows -1, so the plain ordered query is used.
	''' </summary>
	Private Sub ScanByCountryID(startRow As Integer, maxRows As Integer)
		m_WhereString = " WHERE TM1.[CountryID] = @CountryID"


		' CountryID Key
		If maxRows >= 0 then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + _
					"  " + _
					m_SelectString9 +  "  FROM [xCountries] TM1 WITH (NOLOCK)" + _
					m_WhereString +  " ORDER BY TM1.[CountryID]"
			Else
				' Paging through ROW_NUMBER: startRow 20 with maxRows 10 gives BETWEEN 21 AND 30.
				' The extra DK_PAGENUM column sits after the three read by ordinal, so it is
				' ignored.
				scmdbuf = _
						" SELECT * FROM ( SELECT  " + _
						m_SelectString9 + _
						", ROW_NUMBER() OVER " + _
						" (  ORDER BY TM1.[CountryID] ) AS DK_PAGENUM  " + _
						" FROM [xCountries] TM1 WITH (NOLOCK) "  + _
						m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ( startRow + 1 ).ToString() + " AND " + ( startRow + maxRows ).ToString()
			End If
		Else
			scmdbuf = "SELECT " + _
			m_SelectString9 + _
			" FROM [xCountries] TM1 WITH (NOLOCK)" + _
			m_WhereString +  " ORDER BY TM1.[CountryID] "
		End If

		cmxCountriesSelect4 = connDefault.GetCommand(scmdbuf, false)
		If cmxCountriesSelect4.IDbCommand.Parameters.Count = 0
			cmxCountriesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CountryID", DbType.Int64))
		End If
		cmxCountriesSelect4.SetParameter(0, rowxCountries("CountryID"))


		xCountriesSelect4 = cmxCountriesSelect4.FetchData()

		' Cleared before ScanLoadXcountries so that it becomes 1 only when the reader has a
		' current row.
		RcdFound9 = 0

		ScanLoadXcountries()
		LoadDataXcountries(maxRows)
	End Sub		


	''' <summary>
	''' Builds one of three queries: TOP n for a first page, a ROW_NUMBER window for later pages, or
	''' every row when maxRows is negative. Example: startRow 0 with maxRows 10 gives SELECT TOP 10.
	''' </summary>
	Private Sub ScanStartXcountries(startRow As Integer, maxRows As Integer)
		m_WhereString = ""

		If maxRows >= 0 then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + _
					"  " + _
					m_SelectString9 + "  FROM [xCountries] TM1 WITH (NOLOCK)" + _
					m_WhereString + " ORDER BY TM1.[CountryID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + _
				            m_SelectString9 + _
				            ", ROW_NUMBER() OVER " + _
				            " (  ORDER BY TM1.[CountryID] ) AS DK_PAGENUM  " + _
				            " FROM [xCountries] TM1 WITH (NOLOCK) "  + _
				            m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ( startRow + 1 ).ToString() + " AND " + ( startRow + maxRows ).ToString()
			End If
		Else
			scmdbuf = "SELECT " + _
			m_SelectString9 + _
			" FROM [xCountries] TM1 WITH (NOLOCK)" + _
			m_WhereString +  " ORDER BY TM1.[CountryID] "
		End If

		cmxCountriesSelect4 = connDefault.GetCommand(scmdbuf, false)
		xCountriesSelect4 = cmxCountriesSelect4.FetchData()

		RcdFound9 = 0

		ScanLoadXcountries()
		LoadDataXcountries(maxRows)
	End Sub		


	''' <summary>
	''' Only this step advances the reader; ScanLoadXcountries reads the current row without calling
	''' Read.
	''' </summary>
	Private Sub ScanNextXcountries()
		cmxCountriesSelect4.HasMoreRows = xCountriesSelect4.Read()
		RcdFound9 = 0
		ScanLoadXcountries()
	End Sub		


	''' <summary>
	''' Copies the current reader row into rowxCountries when one exists; it adds nothing to the
	''' table by itself.
	''' </summary>
	Private Sub ScanLoadXcountries()
		Gx_mode = StatementType.Select
		If cmxCountriesSelect4.HasMoreRows Then
			RcdFound9 = 1

			rowxCountries("CountryID") = dsDefault.Db.GetInt64(xCountriesSelect4, 0)
			

			rowxCountries("CountryCode") = dsDefault.Db.GetString(xCountriesSelect4, 1)
			

			rowxCountries("CountryName") = dsDefault.Db.GetString(xCountriesSelect4, 2)
		End If
	End Sub
	
	Private Sub ScanEndXcountries()
		xCountriesSelect4.Close()
	End Sub

	' AFTER CONFIRM 
	'---------------------------------------------------------------------
	Private Sub AfterConfirmXcountries()

		' Raised before the write with the current Gx_mode, so handlers see the row while the
		' database still holds the old values.
		OnxCountriesUpdating(New xCountriesEventArgs(rowxCountries, Gx_mode))
	End Sub

	Private Sub CreateNewRowXcountries()
		rowxCountries = xCountriesSet.xCountries.NewxCountriesRow()
	End Sub

	''' <summary>
	''' Loading runs between BeginLoadData and EndLoadData, which suspend notifications, index
	''' upkeep and constraints while rows are added; EnforceConstraints is restored afterwards.
	''' </summary>
	Private Sub LoadChildXcountries(startRow As Integer, maxRows As Integer)
		CreateNewRowXcountries()

		Dim sscEnforce As Boolean = xCountriesSet.EnforceConstraints
		xCountriesSet.xCountries.BeginLoadData()

		ScanStartXcountries(startRow, maxRows)

		xCountriesSet.xCountries.EndLoadData()
		xCountriesSet.EnforceConstraints = sscEnforce
	End Sub
	
	
	''' <summary>
	''' A loop pass adds the loaded row, starts a fresh unattached row and reads the next one,
	''' stopping when rows run out or count reaches maxRows. A negative maxRows never equals count,
	''' so every row is added.
	''' </summary>
	Private Sub LoadDataXcountries(maxRows As Integer)
		Dim count As Integer = 0
		
		If RcdFound9 <> 0 Then
			ScanLoadXcountries()
			While RcdFound9 <> 0 AndAlso count <> maxRows 				
				count += 1
		
				LoadRowXcountries()
				CreateNewRowXcountries()

				ScanNextXcountries()
			End While
		End If

		' The last ScanNextXcountries always leaves RcdFound9 at 0, so without this a scan that
		' added one or more rows would report nothing found.
		If count > 0 Then
			RcdFound9 = 1
		End If

		ScanEndXcountries()
		' Leaves the cursor on the last added row; with an empty table it stays on the fresh
		' unattached row.
		If xCountriesSet.xCountries.Count > 0 Then
			rowxCountries = xCountriesSet.xCountries(xCountriesSet.xCountries.Count - 1)
		End If
	End Sub


	''' <summary>
	''' Key lookup counterpart of LoadChildXcountries with the same load-mode bracket and the same
	''' cursor repositioning afterwards.
	''' </summary>
	Private Sub LoadByCountryID(startRow As Integer, maxRows As Integer)
		Dim sscEnforce As Boolean = xCountriesSet.EnforceConstraints
		xCountriesSet.xCountries.BeginLoadData()

		ScanByCountryID(startRow, maxRows)

		xCountriesSet.xCountries.EndLoadData()
		xCountriesSet.EnforceConstraints = sscEnforce
		If xCountriesSet.xCountries.Count > 0 Then
			rowxCountries = xCountriesSet.xCountries(xCountriesSet.xCountries.Count - 1)
		End If

	End Sub

	Private Sub AddRowXcountries()
		xCountriesSet.xCountries.AddxCountriesRow(rowxCountries)

	End Sub

	''' <summary>
	''' Raised after each insert, update or delete with the written row; for deletes that row is the
	''' clone of the original values.
	''' </summary>
	Public Event xCountriesUpdated As xCountriesUpdateEventHandler 
	Private Sub OnxCountriesUpdated(e As xCountriesEventArgs)
		RaiseEvent xCountriesUpdated (Me, e)
	End Sub	
	Public Event xCountriesUpdating As xCountriesUpdateEventHandler
	Private Sub OnxCountriesUpdating(e As xCountriesEventArgs)
		
		RaiseEvent xCountriesUpdating (Me, e)
	End Sub
	#End Region

	''' <summary>
	''' Carries the row being written and the statement type to the Updating and Updated handlers;
	''' handlers may swap the row through the setter.
	''' </summary>
	Public Class xCountriesEventArgs
		Inherits EventArgs

		Public Sub New(row As xCountriesDataSet.xCountriesRow, statementType As StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Private m_statementType As StatementType
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Private m_dataRow As xCountriesDataSet.xCountriesRow
		Public Property Row() As xCountriesDataSet.xCountriesRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As xCountriesDataSet.xCountriesRow)
				m_dataRow = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Raised by Fill when no row has the requested CountryID; the protected constructor supports
	''' deserialization.
	''' </summary>
	<Serializable()> _
	Public Class xCountriesNotFoundException
		Inherits Deklarit.DataNotFoundException

		Public Sub New()
		End Sub

		Public Sub New(message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, Inner)
		End Sub 

		Protected Sub New(info As SerializationInfo, context As StreamingContext )
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Raised when the UPDLOCK reread reports the row as locked.
	''' </summary>
	<Serializable()> _
	Public Class xCountriesDataLockedException
		Inherits Deklarit.DataLockedException

		Public Sub New()
		End Sub

		Public Sub New(message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, Inner)
		End Sub 

		Protected Sub New(info As SerializationInfo, context As StreamingContext )
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Raised when the row is missing or its code or name no longer match the captured originals.
	''' </summary>
	<Serializable()> _
	Public Class xCountriesDataChangedException
		Inherits Deklarit.DataChangedException

		Public Sub New()
		End Sub

		Public Sub New(message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, Inner)
		End Sub 

		Protected Sub New(info As SerializationInfo, context As StreamingContext )
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Raised when a delete is refused because an xAddresses row still refers to the country.
	''' </summary>
	<Serializable()> _
	Public Class xAddressesInvalidDeleteException
		Inherits Deklarit.InvalidDeleteException

		Public Sub New()
		End Sub

		Public Sub New(message As String)
			MyBase.New(message)
		End Sub

		Public Sub New(message As String, inner As Exception)
			MyBase.New(message, Inner)
		End Sub 

		Protected Sub New(info As SerializationInfo, context As StreamingContext )
			MyBase.New(info, context)
		End Sub
	End Class

	Public Delegate Sub xCountriesUpdateEventHandler(sender As Object, e As xCountriesEventArgs)

	#Region "Cleanup code"
	''' <summary>
	''' Disposes the DataStore made by InitializeMembers, so every operation must call
	''' InitializeMembers again before touching dsDefault.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub
	#End Region
#Region "Variables declaration"

   		Private dsDefault As DataStore
   		Private resourceManager As System.Resources.ResourceManager
   		Private resourceManagerTables As System.Resources.ResourceManager 
		Private connDefault As ReadWriteConnection

	Private Sub Initialize()
		' Resource managers initialization
		' -----------------------------------------------
		 resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Table display names for the error messages come from the "Tables" resources in this
		' assembly.
		resourceManagerTables = new System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
	  
			RcdFound9 = 0
			scmdbuf = ""
			recordCount = 0
			_Gxremove = False
				' Fresh objects that match no column value until ReadRowXcountries replaces them.
				m__CountryCodeOriginal = New Object()
				m__CountryNameOriginal = New Object()
			IsModified = 0
			m_WhereString = ""

		If transaction is Nothing OrElse transaction.Connection Is Nothing then
			' With no transaction set, or once the one set has ended, the ambient one is taken
			' from the thread's named data slot, if one was stored there.
			transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub

	' Variables declaration Section 1 <TABLE>
	' ----------------------------------------------

	Private RcdFound9 As Short
	''' <summary>
	''' RcdFound9 just above is the found flag: 1 when the last scan or key read produced a row,
	''' else 0.
	''' </summary>
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private sMode9 As StatementType
	Private m_WhereString As String

	''' <summary>
	''' True while the current Update row is a deletion; it picks Delete over UpdateXcountries.
	''' </summary>
	Private _Gxremove As Boolean	
	
	' Variables declaration Section 2 <TABLE>
	' ----------------------------------------------
		Private m__CountryCodeOriginal As Object
		''' <summary>
		''' Together with the field above, this holds the values last read for the row; the
		''' concurrency check compares them with the database.
		''' </summary>
		Private m__CountryNameOriginal As Object
	' Variables declaration Section 3 <TABLE>
	' ----------------------------------------------
	Private Gx_mode As StatementType
#End Region
End Class
