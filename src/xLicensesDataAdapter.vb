' Loads rows of the xLicenses table into a typed xLicensesDataSet and writes changed rows back,
' behind the standard IDataAdapter contract. Each public call runs InitializeMembers to build a
' fresh data store and reset per-call fields, takes a read-write connection bound to the current
' transaction, does its work, and disposes the store in Cleanup. Reads build a SELECT (whole
' table, one key, or a page) and stream reader rows through the scratch row rowxLicenses, which is
' appended to the table one record at a time. Update walks the changed rows inside one database
' transaction and sends each to insert, update or delete; every write checks concurrency and
' raises the Updating and Updated events around its statement. State such as rowxLicenses, Gx_mode
' and RcdFound19 lives in fields shared by every call on the instance.
Imports System.Text
Imports Deklarit.Data
Imports Deklarit.Utils

Imports System.Data.Common


''' <summary>
''' Several Fill overloads serve both the generic IDataAdapter contract and the table-specific
''' interface, and some of them delegate to one another.
''' </summary>
Public Class xLicensesDataAdapter
   Implements IDataAdapter, IxLicensesDataAdapter


   ''' <summary>
   ''' Target dataset of the current call; InitializeMembers replaces it with an empty one and the
   ''' call then points it at the caller's dataset, so loaded rows land in the caller's table.
   ''' </summary>
   Private xLicensesSet As xLicensesDataSet

   ''' <summary>
   ''' Passed to every GetReadWriteConnection call; Initialize swaps in the transaction from the
   ''' thread slot when this is Nothing or its connection is gone.
   ''' </summary>
   Private daCurrentTransaction As IDbTransaction
   ''' <summary>
   ''' Working row: on loads a detached row filled from the reader and then added; on Update the row
   ''' being written, or for a deleted row the clone of its original values.
   ''' </summary>
   Private rowxLicenses As xLicensesDataSet.xLicensesRow

   ''' <summary>
   ''' Created lazily by GetFillParameters; once it exists, Fill(xLicensesDataSet) loads only the
   ''' key held in element 0 instead of the whole table.
   ''' </summary>
   Private fillDataParameters() As System.Data.Common.DbParameter

   ''' <summary>
   ''' Column order fixes the reader ordinals 0, 1 and 2 that ScanLoadXlicenses reads.
   ''' </summary>
   Private ReadOnly m_SelectString19 As String = "TM1.[LicenseKey], TM1.[LicenseValue], TM1.[LicenseDate]"

   ''' <summary>
   ''' Every public entry point starts here, so the dataset, data store and scratch fields never
   ''' carry over between calls; only Transaction, fillDataParameters and event handlers persist.
   ''' </summary>
   Private Sub InitializeMembers()
      xLicensesSet = New xLicensesDataSet()
      Me.Initialize()
      ' Cleanup disposes this store at the end of each call, which is why it is rebuilt every
      ' time.
      dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
   End Sub

   Public Property Transaction() As System.Data.IDbTransaction
      Get
         Return daCurrentTransaction
      End Get
      Set(ByVal Value As System.Data.IDbTransaction)
         daCurrentTransaction = Value
      End Set
   End Property

   ''' <summary>
   ''' Columns are written by name, so table mappings play no part; the getter is fixed at
   ''' Passthrough and the setter discards any value.
   ''' </summary>
   Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
      Get
         Return System.Data.MissingMappingAction.Passthrough
      End Get
      Set(ByVal Value As MissingMappingAction)
         ' Do nothing
      End Set
   End Property

   Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
      Get
         Return System.Data.MissingSchemaAction.Ignore
      End Get
      Set(ByVal Value As MissingSchemaAction)
         ' Do nothing
      End Set
   End Property

   ''' <summary>
   ''' A new empty collection is returned on each read, so mappings added through it are not kept.
   ''' </summary>
   Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
      Get
         Return New DataTableMappingCollection
      End Get
   End Property

   ''' <summary>
   ''' Reads nothing from the database and ignores schemaType: it returns the dataset's existing
   ''' tables as an array.
   ''' </summary>
   Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
      ' The VB bound is the upper index, so Count - 1 sizes the array exactly; for an empty
      ' dataset the bound is -1 and the array has zero elements.
      Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
      dataSet.Tables.CopyTo(tables, 0)
      Return tables
   End Function

   ''' <summary>
   ''' Both record-based overloads take LicenseKey from the row or record, cast it to String and
   ''' delegate to the keyed Fill; a DBNull key fails the cast.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As xLicensesDataSet, ByVal dataRecord As IDataRecord) As Integer
      Return Me.Fill(dataSet, CType(dataRecord.Item("LicenseKey"), String))
   End Function

   Public Overridable Function Fill(ByVal dataSet As xLicensesDataSet, ByVal dataRecord as DataRow) As Integer
      Return Me.Fill(dataSet, CType(dataRecord.Item("LicenseKey"), String))
   End Function


   ''' <summary>
   ''' Returns 0 whether or not a row was read; a missing key shows up only as the exception.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Integer Implements IxLicensesDataAdapter.Fill

      If Not Me.FillByLicenseKey(dataSet, licenseKey) Then

         ' The message format comes from the "inex" resource and is filled with the table's
         ' display name from the Tables resources.
         Throw New xLicensesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xLicenses")))

      End If

      Return 0

   End Function

   ''' <summary>
   ''' Retrieves all xLicenses records in the table.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As xLicensesDataSet) As Integer Implements IxLicensesDataAdapter.Fill

      ' With no fill parameters the whole table is loaded; once GetFillParameters has run, the
      ' parameter value selects one key.
      If Me.fillDataParameters Is Nothing Then

         Try

            InitializeMembers()

            ' LoadChildXlicenses(0, -1) means no paging: a negative maxRows makes
            ' ScanStartXlicenses build a plain ordered SELECT and the load loop never stops early.
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            xLicensesSet = dataSet
            LoadChildXlicenses(0, -1)
            ' Loaded rows enter the table as Added; accepting them marks them Unchanged, so a
            ' later Update does not try to insert them again.
            dataSet.AcceptChanges()

         Finally

            ' Runs even when the load throws, so the data store is disposed on every path.
            Me.Cleanup()

         End Try

      Else
         ' Goes through the keyed Fill, so a key that is not found raises
         ' xLicensesNotFoundException.
         Me.Fill(dataSet, Me.fillDataParameters(0).Value.ToString)
      End If


      Return 0

   End Function

   ''' <summary>
   ''' Returns True when at least one row with the key was loaded; unlike Fill(dataSet, key) it
   ''' reports a miss without throwing.
   ''' </summary>
   Public Overridable Function FillByLicenseKey(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Boolean Implements IxLicensesDataAdapter.FillByLicenseKey

      InitializeMembers()

      Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      xLicensesSet = dataSet

      ' The new row is detached and carries only the key; ScanByLicenseKey reads the key from it
      ' as the query parameter and then overwrites it with the loaded values before it is added.
      rowxLicenses = xLicensesSet.xLicenses.NewxLicensesRow

      rowxLicenses.LicenseKey = licenseKey


         LoadByLicenseKey(0, -1)
         dataSet.AcceptChanges()

      Finally

         Me.Cleanup()

      End Try

      ' RcdFound19 is a plain field, so it still holds the load result after Cleanup;
      ' LoadDataXlicenses leaves it at 1 when any row was loaded and 0 when none were.
      If RcdFound19 = 0 Then
         Return False
      Else
         Return True
      End If


   End Function

   ''' <summary>
   ''' A typed dataset is filled in place; any other dataset receives the rows through Merge from a
   ''' temporary typed dataset, and both branches return 0.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IxLicensesDataAdapter.Fill
      xLicensesSet = TryCast(dataSet, xLicensesDataSet)

      If Not xLicensesSet Is Nothing Then
         Return Fill(xLicensesSet)
      Else
         ' Merge adds the xLicenses table to the caller's dataset if it lacks one.
         xLicensesSet = New xLicensesDataSet()
         Fill(xLicensesSet)
         dataSet.Merge(xLicensesSet)
         Return 0
      End If

   End Function
   ''' <summary>
   ''' Retrieves all xLicenses records in the table given the start row
   ''' and number of records to return.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As xLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxLicensesDataAdapter.FillPage

      ' startRow is zero-based and maxRows is a count; for example startRow 20 and maxRows 10
      ' gives ROW_NUMBER BETWEEN 21 AND 30, and a negative maxRows loads every row from the start.
      InitializeMembers()

      Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      xLicensesSet = dataSet
         ' Rows are appended to whatever the table already holds; earlier pages are not cleared.
         LoadChildXlicenses(startRow, maxRows)
         dataSet.AcceptChanges()
      Finally
         Me.Cleanup()
      End Try
      Return 0
   End Function

   ''' <summary>
   ''' Builds and disposes its own data store like the fill methods, but changes no dataset.
   ''' </summary>
   Public Overridable Function GetRecordCount() As Integer Implements IxLicensesDataAdapter.GetRecordCount

      Try

         InitializeMembers()
         Return GetInternalRecordCount()

      Finally

         Me.Cleanup()

      End Try

   End Function

   Private Function GetInternalRecordCount() As Integer

      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      ' WITH (NOLOCK) reads without waiting on other sessions' locks, so the count can include
      ' uncommitted rows.
      cmxLicensesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xLicenses] WITH (NOLOCK) ", False)

      xLicensesSelect1 = cmxLicensesSelect1.FetchData()

      ' A DBNull result is reported as zero.
      If xLicensesSelect1.IsDBNull(0) Then

         recordCount = 0

      Else
         recordCount = xLicensesSelect1.GetInt32(0)

      End If

      xLicensesSelect1.Close()

      Return recordCount

   End Function
   ''' <summary>
   ''' Creates one AnsiString parameter named LicenseKey through the SqlClient provider factory on
   ''' first call and returns the same array afterwards, so a Value set by the caller is what
   ''' Fill(xLicensesDataSet) later reads.
   ''' </summary>
   Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
      If Me.fillDataParameters Is Nothing Then
         Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
         Dim dbParameter As DbParameter = dbProviderFactory.CreateParameter()
         dbParameter.ParameterName = "LicenseKey"
         dbParameter.DbType = DbType.AnsiString
         Me.fillDataParameters = New System.Data.Common.DbParameter() {dbParameter}
      End If
      Return Me.fillDataParameters
   End Function


   ''' <summary>
   ''' CType raises InvalidCastException for a dataset of another type; the Nothing branch below is
   ''' reached only when dataSet itself is Nothing.
   ''' </summary>
   Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update, IxLicensesDataAdapter.Update

      InitializeMembers()

      xLicensesSet = CType(dataSet, xLicensesDataSet)

      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      If Not xLicensesSet Is Nothing Then
         Try
            ' All row writes share this one transaction, so Commit or Rollback applies to the
            ' whole batch.
            connDefault.BeginTransaction()
            Dim changedRow As xLicensesDataSet.xLicensesRow
            ' Enumeration includes rows in the Deleted state, which stay in the table until
            ' AcceptChanges.
            For Each changedRow In xLicensesSet.xLicenses

               rowxLicenses = changedRow

               ' Rows that Helpers.IsRowChanged does not report as changed are skipped.
               If Helpers.IsRowChanged(rowxLicenses) Then

                  ' Sets Gx_mode and the original values, and for a deleted row swaps rowxLicenses
                  ' to a clone whose values can still be read.
                  ReadRowXlicenses()

                  ' Added rows are inserted, deleted rows (flagged by _Gxremove) are deleted, and
                  ' any other changed row is updated.
                  If rowxLicenses.RowState = DataRowState.Added Then
                     InsertXlicenses()
                  ElseIf Me._Gxremove Then
                     Delete()
                  Else
                     UpdateXlicenses()
                  End If

               End If

            Next

            ' Committing
            connDefault.Commit()

            ' Row states are accepted only after every row has been written and committed. An
            ' exception thrown earlier, including one thrown by an event handler or by the commit,
            ' rolls back the whole transaction and leaves the row states as they were.
            dataSet.AcceptChanges()

         Catch e As Exception
            ' Rollback transaction
            connDefault.Rollback()
            Throw e

         Finally

            Me.Cleanup()
         End Try
      Else
         ' The try block was never entered, so the store is disposed here before throwing.
         Me.Cleanup()
         Throw New ArgumentException(resourceManager.GetString("nulldset"))
      End If


      ' Returns 0 rather than the number of rows written.
      Return 0

   End Function


   ''' <summary>
   ''' Appends the current scratch row; LoadDataXlicenses must create a new row afterwards because a
   ''' row cannot be added twice.
   ''' </summary>
   Private Sub LoadRowXlicenses()
      Me.AddRowXlicenses()
   End Sub

   ''' <summary>
   ''' Last SELECT text built by the scan methods.
   ''' </summary>
   Private scmdbuf As String

   ''' <summary>
   ''' True when the current row was Deleted; it picks the Delete branch in Update.
   ''' </summary>
   Private _Gxremove As Boolean

   ''' <summary>
   ''' Values captured by ReadRowXlicenses and compared against the stored row by
   ''' CheckOptimisticConcurrencyXlicenses.
   ''' </summary>
   Private m__LicenseValueOriginal As Object
   Private m__LicenseDateOriginal As Object

   Private dsDefault As Deklarit.Data.DataStore


   Private cmxLicensesSelect1 As Deklarit.Data.ReadWriteCommand

   Private xLicensesSelect1 As IDataReader


   ''' <summary>
   ''' Scan command and reader shared by the scan methods; the reader opened by ScanStartXlicenses
   ''' or ScanByLicenseKey stays open until ScanEndXlicenses closes it.
   ''' </summary>
   Private cmxLicensesSelect4 As Deklarit.Data.ReadWriteCommand

   Private xLicensesSelect4 As IDataReader


   ''' <summary>
   ''' resourceManager supplies the message formats ("inex", "lock", "waschg", "noupdate",
   ''' "nulldset"); resourceManagerTables supplies the table's display name from this assembly's
   ''' Tables resources.
   ''' </summary>
   Private resourceManager, resourceManagerTables As System.Resources.ResourceManager

   Private connDefault As Deklarit.Data.ReadWriteConnection

   ''' <summary>
   ''' 1 while the scan is positioned on a row and 0 otherwise; it also carries the result of
   ''' FillByLicenseKey.
   ''' </summary>
   Private RcdFound19 As Short

   Private IsModified As Short

   ''' <summary>
   ''' Statement kind of the row being written; it goes into the Updating event and lets the
   ''' concurrency check skip inserts.
   ''' </summary>
   Private Gx_mode As System.Data.StatementType

   ''' <summary>
   ''' Prepares the current row for writing; Update calls it before dispatching each changed row.
   ''' </summary>
   Private Sub ReadRowXlicenses()
      Gx_mode = Mode.FromRowState(rowxLicenses.RowState)

      If rowxLicenses.RowState <> DataRowState.Deleted Then
         ' Strips the time part so the stored value matches the Date-typed parameters; a deleted
         ' row's current values cannot be read or written, so it is skipped.
         rowxLicenses("LicenseDate") = DateTimeUtil.ResetTimeObject(rowxLicenses("LicenseDate"))
      End If

      ' Added rows have no Original version and reading it would throw, so their current values
      ' serve as the originals.
      If rowxLicenses.RowState <> DataRowState.Added Then

         m__LicenseValueOriginal = rowxLicenses("LicenseValue", DataRowVersion.Original)
         m__LicenseDateOriginal = rowxLicenses("LicenseDate", DataRowVersion.Original)

      Else

         m__LicenseValueOriginal = rowxLicenses("LicenseValue")
         m__LicenseDateOriginal = rowxLicenses("LicenseDate")

      End If

      _Gxremove = (rowxLicenses.RowState = DataRowState.Deleted)
      If _Gxremove Then
         ' A deleted row's values are reachable only through its Original version, so later steps
         ' read LicenseKey from the row returned by CloneOriginalDataRow.
         rowxLicenses = CType(DataSetUtil.CloneOriginalDataRow(rowxLicenses), xLicensesDataSet.xLicensesRow)
      End If

   End Sub
   ''' <summary>
   ''' Reads the row matching rowxLicenses' key into rowxLicenses and sets RcdFound19 to 1 on a hit
   ''' and 0 on a miss.
   ''' </summary>
   Private Sub GetByPrimaryKey()

      Dim l_command As Deklarit.Data.ReadWriteCommand
      l_command = connDefault.GetCommand("SELECT [LicenseKey], [LicenseValue], [LicenseDate] FROM [xLicenses] WITH (NOLOCK) WHERE [LicenseKey] = @LicenseKey ", False)

      ' Parameters are added only when the command has none; if it already has them they are
      ' reused and only their values are set, a pattern repeated in every command below.
      If l_command.IDbCommand.Parameters.Count = 0 Then
         l_command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseKey", System.Data.DbType.AnsiString, 250))
      End If

      l_command.SetParameter(0, rowxLicenses("LicenseKey"))


      Dim dr As System.Data.IDataReader
      dr = l_command.FetchData()

      ' HasMoreRows reports whether the fetch is positioned on a row.
      If l_command.HasMoreRows Then

         RcdFound19 = 1

         rowxLicenses("LicenseKey") = dsDefault.Db.GetString(dr, 0)
         rowxLicenses("LicenseValue") = dsDefault.Db.GetString(dr, 1)
         rowxLicenses("LicenseDate") = dsDefault.Db.GetDateTime(dr, 2)

         sMode19 = Gx_mode
         Gx_mode = System.Data.StatementType.Select
         Gx_mode = sMode19
      Else
         RcdFound19 = 0
      End If

      dr.Close()

   End Sub


   Private m_WhereString As String

   ''' <summary>
   ''' For updates and deletes, re-reads the stored row inside the transaction and throws if it is
   ''' locked, gone, or differs from the original values; for example a row loaded with LicenseValue
   ''' "A" that another session changed to "B" fails the comparison, and Update rolls back.
   ''' </summary>
   Private Sub CheckOptimisticConcurrencyXlicenses()

      ' Inserts have no stored row to compare, so InsertXlicenses calling this with Gx_mode Insert
      ' does nothing.
      If Gx_mode <> System.Data.StatementType.Insert Then

         Dim l_command As Deklarit.Data.ReadWriteCommand
         ' UPDLOCK holds an update lock on the row until the transaction ends, so it cannot change
         ' between this check and the write that follows.
         l_command = connDefault.GetCommand("SELECT [LicenseKey], [LicenseValue], [LicenseDate] FROM [xLicenses] WITH (UPDLOCK) WHERE [LicenseKey] = @LicenseKey ", False)

         If l_command.IDbCommand.Parameters.Count = 0 Then
            l_command.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseKey", System.Data.DbType.AnsiString, 250))
         End If

         l_command.SetParameter(0, rowxLicenses("LicenseKey"))


         Dim dr As System.Data.IDataReader
         dr = l_command.FetchData()

         ' The reader is closed before each throw so the command does not keep it open.
         If l_command.Locked Then

            dr.Close()

            Throw New xLicensesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xLicenses")))

         End If

         ' OrElse stops before reading columns when no row came back.
         If Not l_command.HasMoreRows OrElse Not StringUtil.ObjectStringEquals(m__LicenseValueOriginal, dsDefault.Db.GetString(dr, 1)) OrElse Not DateTimeUtil.ObjectDateEquals(m__LicenseDateOriginal, dsDefault.Db.GetDateTime(dr, 2)) Then

            dr.Close()
            Throw New xLicensesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xLicenses")))

         End If

         dr.Close()


      End If

   End Sub

   Private sMode19 As System.Data.StatementType

   ''' <summary>
   ''' Order per row: concurrency check, Updating event, INSERT, duplicate-key check, Updated event.
   ''' Parameters are read after the Updating event, so a handler's changes to the row reach the
   ''' INSERT.
   ''' </summary>
   Private Sub InsertXlicenses()

      CheckOptimisticConcurrencyXlicenses()

      AfterConfirmXlicenses()

      Dim cmxLicensesInsert6 As Deklarit.Data.ReadWriteCommand
      cmxLicensesInsert6 = connDefault.GetCommand("INSERT INTO [xLicenses] ([LicenseKey], [LicenseValue], [LicenseDate]) VALUES (@LicenseKey, @LicenseValue, @LicenseDate)", False)


      If cmxLicensesInsert6.IDbCommand.Parameters.Count = 0 Then
         cmxLicensesInsert6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseKey", System.Data.DbType.AnsiString, 250))
         cmxLicensesInsert6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseValue", System.Data.DbType.AnsiString, 250))
         cmxLicensesInsert6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseDate", System.Data.DbType.Date))
      End If

      ' With DUPLICATES_KEYS added to the error mask, a duplicate key is read back through DupKey
      ' after execution and turned into xLicensesDuplicateKeyException.
      cmxLicensesInsert6.ErrorMask = cmxLicensesInsert6.ErrorMask Or Deklarit.Data.ErrorMask.DUPLICATES_KEYS

      cmxLicensesInsert6.SetParameter(0, rowxLicenses("LicenseKey"))
      cmxLicensesInsert6.SetParameter(1, rowxLicenses("LicenseValue"))
      cmxLicensesInsert6.SetParameterDateObject(2, rowxLicenses("LicenseDate"))


      cmxLicensesInsert6.ExecuteStmt()

      If (cmxLicensesInsert6.DupKey) Then
         Throw New xLicensesDataAdapter.xLicensesDuplicateKeyException(resourceManager.GetString("noupdate"))

      End If

      ' Raised only after the statement ran without a duplicate key; an exception from a handler
      ' still rolls back the whole Update.
      Me.OnxLicensesUpdated(New xLicensesDataAdapter.xLicensesEventArgs(rowxLicenses, System.Data.StatementType.Insert))


      EndLevelXlicenses()


   End Sub


   ''' <summary>
   ''' Same order as the insert, but the concurrency check here really compares the stored row with
   ''' the original values before writing.
   ''' </summary>
   Private Sub UpdateXlicenses()

      CheckOptimisticConcurrencyXlicenses()

      AfterConfirmXlicenses()

      Dim cmxLicensesUpdate7 As Deklarit.Data.ReadWriteCommand
      ' The WHERE clause matches only on LicenseKey; the earlier concurrency check covers the
      ' comparison of the other columns.
      cmxLicensesUpdate7 = connDefault.GetCommand("UPDATE [xLicenses] SET [LicenseValue]=@LicenseValue, [LicenseDate]=@LicenseDate  WHERE [LicenseKey] = @LicenseKey", False)

      If cmxLicensesUpdate7.IDbCommand.Parameters.Count = 0 Then
         ' Parameters are added in the order they appear in the SQL text, and the SetParameter
         ' indexes below follow that order.
         cmxLicensesUpdate7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseValue", System.Data.DbType.AnsiString, 250))
         cmxLicensesUpdate7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseDate", System.Data.DbType.Date))
         cmxLicensesUpdate7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseKey", System.Data.DbType.AnsiString, 250))
      End If

      cmxLicensesUpdate7.SetParameter(0, rowxLicenses("LicenseValue"))
      cmxLicensesUpdate7.SetParameterDateObject(1, rowxLicenses("LicenseDate"))
      cmxLicensesUpdate7.SetParameter(2, rowxLicenses("LicenseKey"))


      cmxLicensesUpdate7.ExecuteStmt()


      Me.OnxLicensesUpdated(New xLicensesDataAdapter.xLicensesEventArgs(rowxLicenses, System.Data.StatementType.Update))
      EndLevelXlicenses()


   End Sub


   ''' <summary>
   ''' Gx_mode is forced to Delete so that both the concurrency check and the Updating event see a
   ''' delete.
   ''' </summary>
   Private Sub Delete()

      Gx_mode = System.Data.StatementType.Delete

      CheckOptimisticConcurrencyXlicenses()

      AfterConfirmXlicenses()

      Dim cmxLicensesDelete8 As Deklarit.Data.ReadWriteCommand
      cmxLicensesDelete8 = connDefault.GetCommand("DELETE FROM [xLicenses] " & " WHERE [LicenseKey] = @LicenseKey", False)

      If cmxLicensesDelete8.IDbCommand.Parameters.Count = 0 Then
         cmxLicensesDelete8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseKey", System.Data.DbType.AnsiString, 250))
      End If

      cmxLicensesDelete8.ErrorMask = cmxLicensesDelete8.ErrorMask Or Deklarit.Data.ErrorMask.FOREIGN_KEYS

      cmxLicensesDelete8.SetParameter(0, rowxLicenses("LicenseKey"))

      cmxLicensesDelete8.ExecuteStmt()

      Me.OnxLicensesUpdated(New xLicensesDataAdapter.xLicensesEventArgs(rowxLicenses, System.Data.StatementType.Delete))

      ' Called on the row that CloneOriginalDataRow returned in ReadRowXlicenses, after the
      ' database row is gone.
      rowxLicenses.Delete()

      sMode19 = Gx_mode

      Gx_mode = System.Data.StatementType.Delete


      EndLevelXlicenses()


      Gx_mode = sMode19

   End Sub

   Private recordCount As Integer
   Private Sub EndLevelXlicenses()
      IsModified = 0
   End Sub


   ''' <summary>
   ''' Same three query shapes as ScanStartXlicenses, filtered by the key currently in rowxLicenses;
   ''' because inserts reject duplicate keys, at most one row is expected.
   ''' </summary>
   Private Sub ScanByLicenseKey(ByVal startRow As Integer, ByVal maxRows As Integer)

      Me.m_WhereString = " WHERE TM1.[LicenseKey] = @LicenseKey"

      ' maxRows 0 or more with startRow 0 gives TOP maxRows; a later start gives a ROW_NUMBER
      ' window from startRow + 1 to startRow + maxRows; a negative maxRows gives an unbounded
      ' ordered SELECT.
      If maxRows >= 0 Then
         If startRow = 0 Then
            Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString19 & "  FROM [xLicenses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LicenseKey]"
         Else
            ' Only the integers are spliced into the text; the key always travels as a parameter.
            Me.scmdbuf = " SELECT * FROM ( " & "SELECT  " & m_SelectString19 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LicenseKey] ) AS DK_PAGENUM  " & " FROM [xLicenses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
         End If
      Else
         Me.scmdbuf = "SELECT " & m_SelectString19 & " FROM [xLicenses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseKey] "
      End If

      cmxLicensesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)


      If cmxLicensesSelect4.IDbCommand.Parameters.Count = 0 Then
         cmxLicensesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseKey", System.Data.DbType.AnsiString, 250))
      End If
      cmxLicensesSelect4.SetParameter(0, rowxLicenses("LicenseKey"))


      xLicensesSelect4 = cmxLicensesSelect4.FetchData()
      ' Reset here so that ScanLoadXlicenses alone decides, from HasMoreRows, whether a first row
      ' exists.
      RcdFound19 = 0

      ' Copies the first row, if any, into the scratch row before LoadDataXlicenses starts adding
      ' rows.
      Me.ScanLoadXlicenses()

      Me.LoadDataXlicenses(maxRows)

   End Sub

   ''' <summary>
   ''' Whole-table scan: the empty WHERE string leaves the query unfiltered, and no parameters are
   ''' bound.
   ''' </summary>
   Private Sub ScanStartXlicenses(ByVal startRow As Integer, ByVal maxRows As Integer)

      Me.m_WhereString = ""

      If maxRows >= 0 Then
         If startRow = 0 Then
            Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString19 & "  FROM [xLicenses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[LicenseKey]"
         Else
            Me.scmdbuf = " SELECT * FROM ( " & "SELECT  " & m_SelectString19 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[LicenseKey] ) AS DK_PAGENUM  " & " FROM [xLicenses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
         End If
      Else
         Me.scmdbuf = "SELECT " & m_SelectString19 & " FROM [xLicenses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LicenseKey] "
      End If

      cmxLicensesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)

      xLicensesSelect4 = cmxLicensesSelect4.FetchData()
      RcdFound19 = 0

      Me.ScanLoadXlicenses()

      Me.LoadDataXlicenses(maxRows)

   End Sub

   ''' <summary>
   ''' Read's result becomes HasMoreRows, so ScanLoadXlicenses copies only when the reader actually
   ''' advanced onto a row.
   ''' </summary>
   Private Sub ScanNextXlicenses()

      cmxLicensesSelect4.HasMoreRows = xLicensesSelect4.Read()
      RcdFound19 = 0
      Me.ScanLoadXlicenses()

   End Sub


   ''' <summary>
   ''' When no row is present the scratch row is left as it was and RcdFound19 stays 0, which ends
   ''' the load loop.
   ''' </summary>
   Private Sub ScanLoadXlicenses()
      Gx_mode = System.Data.StatementType.Select
      If cmxLicensesSelect4.HasMoreRows Then
         RcdFound19 = 1

         rowxLicenses("LicenseKey") = dsDefault.Db.GetString(xLicensesSelect4, 0)
         rowxLicenses("LicenseValue") = dsDefault.Db.GetString(xLicensesSelect4, 1)
         rowxLicenses("LicenseDate") = dsDefault.Db.GetDateTime(xLicensesSelect4, 2)
      End If

   End Sub
   ''' <summary>
   ''' Closes the scan reader; LoadDataXlicenses calls this once after its loop.
   ''' </summary>
   Private Sub ScanEndXlicenses()

      xLicensesSelect4.Close()

   End Sub

   ''' <summary>
   ''' Raises Updating with the current row and Gx_mode; it runs after the concurrency check and
   ''' before each statement is built.
   ''' </summary>
   Private Sub AfterConfirmXlicenses()

      Me.OnxLicensesUpdating(New xLicensesDataAdapter.xLicensesEventArgs(rowxLicenses, Gx_mode))

   End Sub

   ''' <summary>
   ''' A fresh detached row for every record, because the previous one now belongs to the table.
   ''' </summary>
   Private Sub CreateNewRowXlicenses()
      rowxLicenses = xLicensesSet.xLicenses.NewxLicensesRow()
   End Sub

   ''' <summary>
   ''' Bulk-loads with BeginLoadData and EndLoadData around the scan, then puts back the dataset's
   ''' EnforceConstraints value from before the load.
   ''' </summary>
   Private Sub LoadChildXlicenses(ByVal startRow As Integer, ByVal maxRows As Integer)

      Me.CreateNewRowXlicenses()

      Dim enforceConstraints As Boolean = xLicensesSet.EnforceConstraints
      xLicensesSet.xLicenses.BeginLoadData()
      Me.ScanStartXlicenses(startRow, maxRows)
      xLicensesSet.xLicenses.EndLoadData()
      xLicensesSet.EnforceConstraints = enforceConstraints


   End Sub

   ''' <summary>
   ''' Each pass counts the record, adds the scratch row, starts a new row and advances the reader.
   ''' The loop stops at the end of the data or when the count reaches maxRows, and a negative
   ''' maxRows never matches the count.
   ''' </summary>
   Private Sub LoadDataXlicenses(ByVal maxRows As Integer)
      Dim numLoadedRows As Integer = 0
      If RcdFound19 <> 0 Then
         ScanLoadXlicenses()
         ' Example with maxRows 2 and three matching rows: rows one and two are added (count 2)
         ' and the loop stops; row three has already been copied into a detached scratch row that
         ' is never added.
         While (RcdFound19 <> 0 AndAlso numLoadedRows <> maxRows)
            numLoadedRows += 1
            LoadRowXlicenses()
            CreateNewRowXlicenses()
            ScanNextXlicenses()
         End While
      End If

      ' Forces the "found" result whenever anything was loaded, even though the last
      ' ScanNextXlicenses may have set 0.
      If numLoadedRows > 0 Then
         RcdFound19 = 1
      End If

      Me.ScanEndXlicenses()

      ' Repoints the scratch field at the last row in the table, which can be a row that was there
      ' before this call.
      If xLicensesSet.xLicenses.Count > 0 Then
         rowxLicenses = xLicensesSet.xLicenses.Item(xLicensesSet.xLicenses.Count - 1)
      End If

   End Sub

   ''' <summary>
   ''' Same bulk-load wrapping as LoadChildXlicenses, but the scan starts from the key-bearing row
   ''' that FillByLicenseKey created instead of a new row.
   ''' </summary>
   Private Sub LoadByLicenseKey(ByVal startRow As Integer, ByVal maxRows As Integer)

      ' Acquires Old Values
      Dim oldEnforceConstraints As Boolean = Me.xLicensesSet.EnforceConstraints

      Me.xLicensesSet.xLicenses.BeginLoadData()
      Me.ScanByLicenseKey(startRow, maxRows)
      Me.xLicensesSet.xLicenses.EndLoadData()
      ' Restores Old Values
      Me.xLicensesSet.EnforceConstraints = oldEnforceConstraints

      If Me.xLicensesSet.xLicenses.Count > 0 Then
         rowxLicenses = Me.xLicensesSet.xLicenses.Item(Me.xLicensesSet.xLicenses.Count - 1)
      End If


   End Sub

   ''' <summary>
   ''' The added row is in the Added state until the fill method calls AcceptChanges.
   ''' </summary>
   Private Sub AddRowXlicenses()
      xLicensesSet.xLicenses.AddxLicensesRow(rowxLicenses)
   End Sub

   ''' <summary>
   '''   A user event handler to be executed after a xLicenses table event has
   ''' been handled in the DataAdapter.
   ''' </summary>
   ''' <example>
   ''' This example adds an event handler to the <see cref="xLicensesUpdated" /> event.
   ''' <code lang="VB">
   '''   ' This event is called after each record update
   ''' Public Overridable Sub OnxLicensesUpdated(ByVal sender As Object, ByVal e as xLicensesEventArgs) Handles xLicenses.xLicensesUpdated
   ''' End Sub
   ''' </code>
   ''' </example>
   Public Event xLicensesUpdated As xLicensesUpdateEventHandler

   ''' <summary>
   ''' Raised once per written row, after its statement has executed.
   ''' </summary>
   Private Sub OnxLicensesUpdated(ByVal e As xLicensesDataAdapter.xLicensesEventArgs)
      If xLicensesUpdatedEvent IsNot Nothing Then
         RaiseEvent xLicensesUpdated(Me, e)
      End If
   End Sub

   ''' <summary>
   '''   Provides data for <see cref="xLicensesUpdated" /> and <see cref="xLicensesUpdating" /> events.
   ''' </summary>
   Public Class xLicensesEventArgs
      Inherits System.EventArgs

      ''' <summary>
      '''   Creates a new instance of this object.
      ''' </summary>
      ''' <param name="row"></param>
      ''' <param name="statementType"></param>
      Public Sub New(ByVal row As xLicensesDataSet.xLicensesRow, ByVal statementType As System.Data.StatementType)
         ' Holds the same row object the adapter writes, so field changes made by an Updating
         ' handler reach the statement.
         m_dataRow = row
         m_statementType = statementType
      End Sub

      Private m_statementType As System.Data.StatementType
      ''' <summary>
      '''    Returns the statement type.
      ''' </summary>
      Public ReadOnly Property StatementType() As System.Data.StatementType
         Get
            Return m_statementType
         End Get
      End Property

      ''' <summary>
      ''' Replacing Row through the setter changes only this args object; the adapter keeps writing
      ''' its own reference.
      ''' </summary>
      Private m_dataRow As xLicensesDataSet.xLicensesRow
      ''' <summary>
      '''    Returns the <see cref="xLicensesDataSet.xLicensesRow" />
      ''' to be process. It can be null when a update has finished.
      ''' </summary>
      Public Property Row() As xLicensesDataSet.xLicensesRow
         Get
            Return m_dataRow

         End Get
         Set(ByVal Value As xLicensesDataSet.xLicensesRow)
            m_dataRow = Value
         End Set
      End Property

   End Class
   ''' <summary>
   '''    Event handler used when <see cref="xLicensesDataAdapter" /> update table
   ''' events have completed.
   ''' </summary>
   Public Delegate Sub xLicensesUpdateEventHandler(ByVal sender As Object, ByVal e As xLicensesEventArgs)

   ''' <summary>
   '''   A user event handler to be executed before a xLicenses table event has
   ''' been handled in the DataAdapter.
   ''' </summary>
   ''' <example>
   ''' This example adds an event handler to the <see cref="xLicensesUpdating" /> event.
   ''' <code lang="VB">
   '''   ' This event is called before each record update
   ''' Public Overridable Sub OnxLicensesUpdating(ByVal sender As Object, ByVal e as xLicensesEventArgs) Handles xLicenses.xLicensesUpdating
   ''' End Sub
   ''' </code>
   ''' </example>
   Public Event xLicensesUpdating As xLicensesUpdateEventHandler

   Private Sub OnxLicensesUpdating(ByVal e As xLicensesDataAdapter.xLicensesEventArgs)
      If xLicensesUpdatingEvent IsNot Nothing Then
         RaiseEvent xLicensesUpdating(Me, e)
      End If
   End Sub


   ''' <summary>
   ''' Called from the Finally block of each public method; every call ends by disposing the data
   ''' store that InitializeMembers created.
   ''' </summary>
   Protected Sub Cleanup()
      dsDefault.Dispose()
   End Sub

   ''' <summary>
   ''' Resets all per-call fields; the original-value fields are overwritten by ReadRowXlicenses
   ''' before any comparison reads them.
   ''' </summary>
   Private Sub Initialize()
      resourceManager = Deklarit.Utils.ResourceManager.Instance

      resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
      RcdFound19 = 0
      scmdbuf = ""
      recordCount = 0
      _Gxremove = False
      m__LicenseValueOriginal = New Object
      m__LicenseDateOriginal = New Object
      IsModified = 0
      m_WhereString = ""

      ' An explicitly assigned Transaction takes precedence while it has not ended. Otherwise the
      ' transaction stored in the DeKlarit thread slot is picked up, so work on the same thread
      ' joins it.
      If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then

         ' If the slot is empty, Transaction stays Nothing and the connection is obtained without
         ' one.
         Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)


      End If

   End Sub
   ''' <summary>
   '''   Raised if evaluated xLicenses not found in the database.
   ''' </summary>
   ''' <remarks>
   '''   Thrown by <see cref="xLicensesDataAdapter.Fill(xLicensesDataSet, String)"></see>
   '''   method when the requested xLicenses row is not found in the database.
   ''' </remarks>
   <System.Serializable()> _
   Public Class xLicensesNotFoundException
      Inherits Deklarit.DataNotFoundException
      '
      ' For guidelines regarding the creation of new exception types, see
      '    http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpgenref/html/cpconerrorraisinghandlingguidelines.asp
      ' and
      '    http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dncscol/html/csharp07192001.asp
      '

      ''' <overload>
      ''' Initializes a new instance of the <see cref="xLicensesNotFoundException" />.
      ''' </overload>
      Public Sub New()
         MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub
      ''' <summary>
      ''' Together with the Serializable attribute, this constructor lets the exception be rebuilt
      ''' from serialized data.
      ''' </summary>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class
   ''' <summary>
   '''   Raised when data can not be modified because it has been locked
   ''' by other user.
   ''' </summary>
   ''' <remarks>
   '''   This exception is used by this library to indicate that
   ''' the DataSet can not updated because it has been locked by other
   ''' thread. This database optimistick locking and is thrown be the <see cref="xLicensesDataAdapter.Update" />.
   ''' </remarks>
   <System.Serializable()> _
   Public Class xLicensesDataLockedException
      Inherits Deklarit.DataLockedException
      '
      ' For guidelines regarding the creation of new exception types, see
      '    http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpgenref/html/cpconerrorraisinghandlingguidelines.asp
      ' and
      '    http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dncscol/html/csharp07192001.asp
      '

      ''' <overload>
      ''' Initializes a new instance of the <see cref="xLicensesDataLockedException" />.
      ''' </overload>
      Public Sub New()
         MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub
      ''' <summary>
      ''' Thrown by the concurrency check when the row is locked, after which Update rolls back.
      ''' </summary>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class
   ''' <summary>
   '''  Raised when data can not be modified because it has been changed
   ''' by other user.
   ''' </summary>
   ''' <remarks>
   '''  This exception is used by this library to indicate that
   ''' the DataSet can not updated because it has been changed by other
   ''' thread. This database optimistick locking and is thrown be the <see cref="xLicensesDataAdapter.Update" />.
   ''' </remarks>
   <System.Serializable()> _
   Public Class xLicensesDataChangedException
      Inherits Deklarit.DataChangedException
      '
      ' For guidelines regarding the creation of new exception types, see
      '    http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpgenref/html/cpconerrorraisinghandlingguidelines.asp
      ' and
      '    http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dncscol/html/csharp07192001.asp
      '

      ''' <overload>
      ''' Initializes a new instance of the <see cref="xLicensesDataChangedException" />.
      ''' </overload>
      Public Sub New()
         MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub
      ''' <summary>
      ''' Thrown by the concurrency check when the stored row is missing or its values differ from
      ''' the originals.
      ''' </summary>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class
   ''' <summary>
   '''   Raised when attemped to insert a duplicate primary key into table.
   ''' </summary>
   ''' <remarks>
   ''' It is thrown by the <see cref="xLicensesDataAdapter.Update" />
   ''' method when a duplicate xLicenses key has been used.
   ''' </remarks>
   <System.Serializable()> _
   Public Class xLicensesDuplicateKeyException
      Inherits Deklarit.DuplicateKeyException
      '
      ' For guidelines regarding the creation of new exception types, see
      '    http://msdn.microsoft.com/library/default.asp?url=/library/en-us/cpgenref/html/cpconerrorraisinghandlingguidelines.asp
      ' and
      '    http://msdn.microsoft.com/library/default.asp?url=/library/en-us/dncscol/html/csharp07192001.asp
      '

      ''' <overload>
      ''' Initializes a new instance of the <see cref="xLicensesDuplicateKeyException" />.
      ''' </overload>
      Public Sub New()
         MyBase.New()
      End Sub
      Public Sub New(ByVal message As String)
         MyBase.New(message)
      End Sub
      Public Sub New(ByVal message As String, ByVal inner As System.Exception)
         MyBase.New(message, inner)
      End Sub
      ''' <summary>
      ''' Thrown by the insert path when DupKey reports that the key already exists.
      ''' </summary>
      Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub
   End Class


End Class
