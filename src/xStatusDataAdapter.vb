Imports System
Imports System.Collections
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Threading
Imports System.Security.Permissions
Imports System.Security

Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' Represent a DataSet that connects to a SqlServer database. 
''' It allows the filling of a <see cref="xStatusDataSet">xStatusDataSet</see>,
''' processing of updates,... 
''' References all specified parent and child relations.
''' </summary>
Public Class xStatusDataAdapter
       Implements IDataAdapter
       Implements IxStatusDataAdapter

#Region "Class Member Declarations"

	''' <summary>
	''' All per-call state lives in fields, so one instance must not run two calls at once.
	''' </summary>
	Private xStatusSet As xStatusDataSet
	Private daCurrentTransaction As IDbTransaction
	Private rowxStatus As xStatusDataSet.xStatusRow
	Private fillDataParameters As DbParameter()
	Private ReadOnly m_SelectString4 As String = "TM1.[StatusID], TM1.[StatusName]"
	

#End Region 'Class Member Declarations

#Region "Constructors"
	''' <summary>
	''' Instantiate a new xStatusDataAdapter
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Initialize class members
	''' </summary>
	Private Sub InitializeMembers()
		' Reload the dataset 
		Me.xStatusSet = New xStatusDataSet
		Initialize()
		' A new DataStore is built on every public call and disposed in Cleanup. It is not
		' shared between calls.
		dsDefault = new DataStore(new SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub
#End Region 'Constructors

#Region "Properties"
	''' <summary>
	''' Represent the current Transaction.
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
	''' Will always return MissingMappingAction.Passthrough.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' The setter ignores its value.
			Return MissingMappingAction.Passthrough
		End Get
		Set
		End Set
	End Property

	''' <summary>
	''' Will always return MissingSchemaAction.Ignore
	''' </summary>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			' The setter ignores its value.
			Return MissingSchemaAction.Ignore
		End Get
		Set
		End Set
	End Property

	''' <summary>
	''' Will always return an empty TableMappingCollection.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each call, so mappings added to it are
			' discarded.
			Dim tableMapping As New DataTableMappingCollection
			Return tableMapping
		End Get
	End Property
#End Region 'Properties

#Region "Base Adapter Methods"
	''' <summary>
	''' FillSchema does nothing because the xStatusDataSet schema
	''' is statically built.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim retTables() As DataTable = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(retTables, 0)
		Return retTables
	End Function


	Overloads Public Overridable Function Fill(ByVal dataSet As xStatusDataSet, ByVal dataRecord As IDataRecord) As Integer

		' A DBNull StatusID fails the conversion to Long.
		Return Fill(dataSet, CType(dataRecord("StatusID"), Long))

	End Function

	Overloads Public Overridable Function Fill(ByVal dataSet As xStatusDataSet, ByVal dataRecord As DataRow) As Integer

		Return Fill(dataSet, CType(dataRecord("StatusID"), Long))

	End Function


	Overloads Public Overridable Function Fill(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Integer Implements IxStatusDataAdapter.Fill

		' This overload throws when nothing matches, while FillByStatusID returns False
		' instead.
		If Not FillByStatusID(dataSet, statusID) Then
			Throw New xStatusNotFoundException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("inex"), resourceManagerTables.GetString("xStatus")))
		End If
		' The returned count is always 0, whatever was loaded.
		Return 0
	End Function

	''' <summary>
	''' Fill a <see cref="xStatusDataSet">xStatusDataSet</see> with the values from the 
	''' database. The parameters should have been initalized based on the where clause parameters
	''' using GetFillParameters(). If Parameters haven't been initialized, the method will fill
	''' the entire dataset. 
	''' </summary>
	Overloads Public Overridable Function Fill(ByVal dataSet As xStatusDataSet) As Integer Implements IxStatusDataAdapter.Fill
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' Get the parameters from the collection
			Dim primaryKeyValue As Long

			' Once the parameter from GetFillParameters has a Value, every later Fill(xStatusDataSet) on
			' this instance becomes a by-key fill. The parameter Value must
			' parse as a Long, and a missing record raises xStatusNotFoundException.
			primaryKeyValue = Long.Parse(fillDataParameters(0).Value.ToString())
			Fill(dataSet, primaryKeyValue)
		Else
			Try
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				Me.xStatusSet = dataSet
				' A maxRows of -1 selects all rows with no TOP or paging.
				LoadChildXstatus(0, - 1)																				
				' Loaded rows are marked Unchanged, so a later Update does not treat them
				' as inserts.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If

		Return 0
	End Function


	Overloads Public Overridable Function FillByStatusID(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Boolean Implements IxStatusDataAdapter.FillByStatusID
		Dim returnValue As Boolean
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Me.xStatusSet = dataSet
		' A row carrying only the key feeds @StatusID in ScanByStatusID. It enters the
		' table only if the database returns a match.
		rowxStatus = xStatusSet.xStatus.NewxStatusRow()

		rowxStatus.StatusID = statusID


			LoadByStatusID(0, - 1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		If RcdFound4 = 0 Then
			returnValue = False
		Else
			returnValue = True
		End If

		Return returnValue
	End Function


	''' <summary>
	''' Fill a <see cref="DataSet">DataSet</see> that is not neccessarily of a 
	''' xStatusDataSet.
	''' The method stores the DataSet in a xStatusDataSet using in the Fill(xStatusDataSet)
	''' and finally merges the dataset with the argument. This allows to do a fill 
	''' that limits no not copy all the data to the specified dataset, i.e.a ClassDataSet 
	''' that needs definition.
	''' </summary>
	Overloads Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IxStatusDataAdapter.Fill

		xStatusSet = TryCast(dataSet, xStatusDataSet)
		If Not xStatusSet Is Nothing Then
			Return Fill(xStatusSet)
		Else
			xStatusSet = New xStatusDataSet
			Fill(xStatusSet)
			' An untyped DataSet is filled through a temporary xStatusDataSet and then
			' merged in, so only the xStatus table and its columns reach it.
			dataSet.Merge(CType(xStatusSet, DataSet))
		End If
		Return 0
	End Function

	''' <summary>
	''' Fill the first xx records of a DataSet with the values from the 
	''' database. 
	''' </summary>
	Overridable Public Function FillPage(ByVal dataSet As xStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxStatusDataAdapter.FillPage
		InitializeMembers()
		Try
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.xStatusSet = dataSet
                  LoadChildXstatus(startRow, maxRows)
														
			dataSet.AcceptChanges()
		Finally
              Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Retrieve the number of records that would be retrieved
	''' in a Fill operation.
	''' </summary>
	Overridable Public Function GetRecordCount() As Integer Implements IxStatusDataAdapter.GetRecordCount
		Try			
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
              Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer 
              connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK reads uncommitted rows. The count may therefore differ from what a
		' following Fill returns.
		cmxStatusSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xStatus] WITH (NOLOCK) ", False)
		xStatusSelect1	= cmxStatusSelect1.FetchData()

              If xStatusSelect1.IsDBNull(0) Then
                  recordCount = 0
              Else
                  recordCount = xStatusSelect1.GetInt32(0)
              End If                                    				
		xStatusSelect1.Close()
		Return recordCount
	End Function


          ''' <summary>
          ''' Initializes the parameters for the fill functions based on the 'where fields'.
          ''' </summary>
          ''' <returns>An array of IDataParameters that can be passed to Fill(xStatusDataSet, params IDataParameter[])</returns>
          ''' <remarks>
          ''' Initializes the output array with the 'where fields' in the order as specified for the fill
          ''' function in the stylesheet. The values of the parameters are null.
          ''' </remarks>
          ''' 
          Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

              If fillDataParameters Is Nothing Then
                  ' The parameter is created once and kept. Its Value stays Nothing until the
                  ' caller sets it.
                  Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
                  Dim param1 As DbParameter = factory.CreateParameter()
                  
                  param1.ParameterName = "StatusID"
                  param1.DbType = DbType.Int64
                  
                  fillDataParameters = New DbParameter () {param1}
              End If

              Return fillDataParameters
          End Function



#End Region 'Base Adapter Methods

#Region "Update Methods"
	''' <summary>
	''' Update data in database, processing inserts, updates and deletes for 
	''' all rows in the DataSet.
	''' </summary>
	Overloads Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IxStatusDataAdapter.Update

		InitializeMembers()
		' A DataSet that is not an xStatusDataSet fails here with an InvalidCastException.
		' Nothing passes through and is rejected at the Else branch.
		Try
		Me.xStatusSet = CType(dataSet, xStatusDataSet)

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Catch
			Cleanup()
			Throw
		End Try


		If Not Me.xStatusSet Is Nothing Then
			Dim rowXStatus_enumerator As IEnumerator
			Dim row As xStatusDataSet.xStatusRow
			Try
                      ' All rows share one database transaction. Any exception, including one
                      ' thrown by an Updating or Updated handler, rolls back every row written
                      ' so far and rethrows. AcceptChanges is reached only after every row has
                      ' succeeded and the commit has gone through.
                      connDefault.BeginTransaction()
			Try
				rowXStatus_enumerator = xStatusSet.xStatus.GetEnumerator
				While rowXStatus_enumerator.MoveNext
					row = CType(rowXStatus_enumerator.Current, xStatusDataSet.xStatusRow)
					rowxStatus = row
					If Helpers.IsRowChanged(rowxStatus) Then
						' This must run before the insert, update or delete branch,
						' because it sets _Gxremove and captures the original StatusName.
						' For a deleted row it also swaps rowxStatus for a copy built from
						' the original values, because a Deleted row's current values
						' cannot be read.
						ReadRowXstatus()
						If (rowxStatus.RowState) = DataRowState.Added Then
							InsertXstatus()
						Else 
							If _Gxremove Then
								Delete()
							Else 
								UpdateXstatus()
							End If							
						End If
						
					End If
				End While ' next

  				Finally
                  If TypeOf rowXStatus_enumerator Is IDisposable Then
                      CType(rowXStatus_enumerator, IDisposable).Dispose()
                  End If
			End Try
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
End Function

#End Region 'Update Methods

#Region "Row Methods"

	''' <summary>
	''' Load new row into dataset
	''' </summary>
	Private Sub LoadRowXstatus()
		AddRowXstatus()
	End Sub


	''' <summary>
	''' Read new row in variables
	''' </summary>
	Private Sub ReadRowXstatus()
		Gx_mode = Utils.Mode.FromRowState(rowxStatus.RowState)
						If rowxStatus.RowState <> DataRowState.Added Then
			' Only rows that existed before have an Original version. A newly added row
			' falls back to its current value, and Insert skips the concurrency check
			' anyway.
			m__StatusNameOriginal = rowxStatus("StatusName", DataRowVersion.Original)
		Else				
			m__StatusNameOriginal = rowxStatus("StatusName")
		End If							

		_Gxremove = rowxStatus.RowState = DataRowState.Deleted
		If _Gxremove Then
			rowxStatus = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowxStatus), xStatusDataSet.xStatusRow)
		End If
	End Sub


#End Region 'Row Methods

#Region "Level Methods"
	''' <summary>
	''' Get a row based on a primary key.
	''' </summary>
	Private Sub GetByPrimaryKey()

		Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [StatusID], [StatusName] FROM [xStatus] WITH (NOLOCK) WHERE [StatusID] = @StatusID ", false)

		If cmd.IDbCommand.Parameters.Count = 0 Then
									cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID",DbType.Int64))
				End If
		cmd.SetParameter(0, rowxStatus("StatusID"))

		Dim DataReader As IDataReader = cmd.FetchData
		If cmd.HasMoreRows Then
			RcdFound4 = 1
			rowxStatus("StatusID") = dsDefault.Db.GetInt64(DataReader, 0)					
			rowxStatus("StatusName") = dsDefault.Db.GetString(DataReader, 1)					
			
			sMode4 = Gx_mode
			Gx_mode = StatementType.[Select]
			Gx_mode = sMode4
		Else 
			RcdFound4 = 0
		End If
		DataReader.Close()
	End Sub

	'" ** Next, verify if the row has not been modified by another user ** "


	Private Sub CheckOptimisticConcurrencyXstatus()
		If Gx_mode <> StatementType.Insert Then
			' UPDLOCK holds an update lock on the row until the surrounding transaction
			' ends, so no other writer can change it between this check and the UPDATE or
			' DELETE that follows. A row another session holds is reported through
			' cmd.Locked.
			Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [StatusID], [StatusName] FROM [xStatus] WITH (UPDLOCK) WHERE [StatusID] = @StatusID ", false)

			If cmd.IDbCommand.Parameters.Count = 0 Then
															cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID",DbType.Int64))
						End If
			cmd.SetParameter(0, rowxStatus("StatusID"))

			Dim DataReader As IDataReader = cmd.FetchData
			If cmd.Locked Then
				DataReader.Close()
				Throw New xStatusDataLockedException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("lock"), resourceManagerTables.GetString("xStatus")))
			End If
			' Fails when another user has deleted the row, or when StatusName no longer
			' equals the value captured in ReadRowXstatus. StatusName is the only column
			' compared.
			If (Not cmd.HasMoreRows) OrElse (Not ((StringUtil.ObjectStringEquals(m__StatusNameOriginal, dsDefault.Db.GetString(DataReader, 1))))) Then
				DataReader.Close()
				Throw New xStatusDataChangedException(String.Format(CultureInfo.InvariantCulture,resourceManager.GetString("waschg"), resourceManagerTables.GetString("xStatus")))
			End If
			DataReader.Close()
		End If
	End Sub

	''' <summary>
	''' Insert record
	''' </summary>
	Private Sub InsertXstatus()
		CheckOptimisticConcurrencyXstatus()
		' ** After Confirm Rules ** 
		AfterConfirmXstatus()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [xStatus] ([StatusName]) VALUES (@StatusName); SELECT SCOPE_IDENTITY()", false)

		If cmd.IDbCommand.Parameters.Count = 0 Then
									cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusName",DbType.AnsiString,50))
				End If
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.AutoIncrementing
		cmd.SetParameter(0, rowxStatus("StatusName"))
		Dim DataReader As IDataReader = cmd.FetchData
		' The generated identity replaces the row's key, so Updated handlers and the
		' dataset see the stored value.
		rowxStatus.StatusID = Convert.ToInt64(DataReader.GetDecimal(0))
		DataReader.Close()
		' ** End of After Insert Level Rules **
		OnxStatusUpdated(New xStatusEventArgs(rowxStatus, StatementType.Insert))
		EndLevelXstatus()
	End Sub


	''' <summary>
	''' Update record
	''' </summary>
	Private Sub UpdateXstatus()
		CheckOptimisticConcurrencyXstatus()
		' ** After Confirm Rules ** 
		AfterConfirmXstatus()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [xStatus] SET [StatusName]=@StatusName  WHERE [StatusID] = @StatusID", false)
		If cmd.IDbCommand.Parameters.Count = 0 Then
									cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusName",DbType.AnsiString,50))
									cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID",DbType.Int64))
				End If
		cmd.SetParameter(0, rowxStatus("StatusName"))
		cmd.SetParameter(1, rowxStatus("StatusID"))
		cmd.ExecuteStmt()
		' ** End of After Update Level Rules **
		OnxStatusUpdated(New xStatusEventArgs(rowxStatus, StatementType.Update))
		EndLevelXstatus()
	End Sub

	''' <summary>
	''' Delete a record
	''' </summary>
	Private Sub Delete()
		' The mode is forced to Delete so that the concurrency check runs and the Updating
		' and Updated events report a delete.
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyXstatus()
		AfterConfirmXstatus()
		Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [xStatus]  WHERE [StatusID] = @StatusID", false)

		If cmd.IDbCommand.Parameters.Count = 0 Then
									cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID",DbType.Int64))
				End If
		cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.Deleting 
		cmd.SetParameter(0, rowxStatus("StatusID"))
		cmd.ExecuteStmt()

		' ** After Delete Level Rules **
		OnxStatusUpdated(New xStatusEventArgs(rowxStatus, StatementType.Delete))

		rowxStatus.Delete()
		sMode4 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelXstatus()
		Gx_mode = sMode4
	End Sub


	Private Sub EndLevelXstatus()
		IsModified = 0
	End Sub
#End Region 'Level Methods

#Region "Scan Methods"
	Private Sub ScanByStatusID(ByVal startRow as Integer, ByVal maxRows as Integer)
			m_WhereString = " WHERE TM1.[StatusID] = @StatusID" 
		' The SQL takes one of three shapes. A negative maxRows reads all rows, and
		' startRow is then ignored. startRow 0 uses TOP. Otherwise ROW_NUMBER is used, for
		' example startRow 20 with maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30.
		If maxRows >= 0 Then
		If startRow = 0 Then
			scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString4 + "  " + "FROM [xStatus] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[StatusID]"
		Else
			scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString4 + ", ROW_NUMBER() OVER  ( " +  " ORDER BY TM1.[StatusID] "+ ") AS DK_PAGENUM  "+  " FROM [xStatus] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
		End If
	Else
		scmdbuf = "SELECT " + m_SelectString4 + " FROM [xStatus] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[StatusID] "
	End If


		cmxStatusSelect4 = connDefault.GetCommand(scmdbuf, false)
							' Parameters are added only when the command has none, so a
							' command GetCommand hands back with its parameter already in
							' place does not get a second one.
							If cmxStatusSelect4.IDbCommand.Parameters.Count = 0 Then
								cmxStatusSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID",DbType.Int64))
				End If
			
		
		cmxStatusSelect4.SetParameter(0, rowxStatus("StatusID"))
			
		
		xStatusSelect4 = cmxStatusSelect4.FetchData()
		' RcdFound4 is reset so that ScanLoadXstatus sets it from the first row alone. The
		' reader is positioned by FetchData, which is why no Read call comes before this.
		RcdFound4 = 0
		ScanLoadXstatus()
               LoadDataXstatus(maxRows)
	End Sub
	Private Sub ScanStartXstatus(ByVal startRow As Integer, ByVal maxRows as Integer)
			m_WhereString = ""
		If maxRows >= 0 Then
		If startRow = 0 Then
			scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString4 + "  " + "FROM [xStatus] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[StatusID]"
		Else
			scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString4 + ", ROW_NUMBER() OVER  ( " +  " ORDER BY TM1.[StatusID] "+ ") AS DK_PAGENUM  "+  " FROM [xStatus] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
		End If
	Else
		scmdbuf = "SELECT " + m_SelectString4 + " FROM [xStatus] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[StatusID] "
	End If


		cmxStatusSelect4 = connDefault.GetCommand(scmdbuf, false)
				
		
		xStatusSelect4 = cmxStatusSelect4.FetchData()
		RcdFound4 = 0
		ScanLoadXstatus()
               LoadDataXstatus(maxRows)
	End Sub


       Private Sub ScanNextXstatus()
           cmxStatusSelect4.HasMoreRows = xStatusSelect4.Read()
           RcdFound4 = 0
           ScanLoadXstatus()
       End Sub

       Private Sub ScanLoadXstatus()
           Gx_mode = StatementType.[Select]
           If cmxStatusSelect4.HasMoreRows Then
               RcdFound4 = 1
               rowxStatus("StatusID") = dsDefault.Db.GetInt64(xStatusSelect4, 0)
               rowxStatus("StatusName") = dsDefault.Db.GetString(xStatusSelect4, 1)
           End If
       End Sub

       Private Sub ScanEndXstatus()
           xStatusSelect4.Close()
       End Sub

#End Region 'Scan Methods

#Region "After Confirm Methods"
	Private Sub AfterConfirmXstatus()
		'exec ; ERevent
		OnxStatusUpdating(New xStatusEventArgs(rowxStatus, Gx_mode))
	End Sub
#End Region 'After Confirm Methods

#Region "Create New Row Methods"
	''' <summary>
	''' Create New Row
	''' </summary>
	Private Sub CreateNewRowXstatus()
		rowxStatus = xStatusSet.xStatus.NewxStatusRow()
       End Sub

#End Region 'Create New Row Methods

#Region "Load Child Methods"
	''' <summary>
	''' Scan child recordsets (if any)
	''' </summary>
	Private Sub LoadChildXstatus(ByVal startRow as Integer, ByVal maxRows as Integer)
		CreateNewRowXstatus()
		' Keep track of the original value of EnforceConstraints.
		Dim enforceCon As Boolean = xStatusSet.EnforceConstraints
		xStatusSet.xStatus.BeginLoadData()

                      ScanStartXstatus(startRow, maxRows)
          		    
		xStatusSet.xStatus.EndLoadData()
		xStatusSet.EnforceConstraints = enforceCon
	End Sub
	''' <summary>
	''' Scan child records
	''' </summary>
	Private Sub LoadDataXstatus(ByVal maxRows as Integer)
		Dim iRecordCount as Integer = 0
              If RcdFound4 <> 0 Then
                  ScanLoadXstatus()
		    ' A negative maxRows never equals the counter, so every row is read. For
		    ' example, maxRows 10 stops after the tenth row, and maxRows 0 loads nothing.
		    While RcdFound4 <> 0 And iRecordCount <> maxRows
                      iRecordCount += 1
                      LoadRowXstatus()
                      ' A fresh row is needed after each add, because ScanLoadXstatus writes
                      ' into rowxStatus. Without it, the next read would overwrite the row that
                      ' was just added.
                      CreateNewRowXstatus()
				ScanNextXstatus()
                  End While
              End If
		
		' The loop always ends with RcdFound4 = 0 once the reader is exhausted. This
		' restores 1 when at least one row was loaded, which FillByStatusID relies on.
		If iRecordCount > 0 Then
			RcdFound4 = 1
		End If


		ScanEndXstatus()
		If (xStatusSet.xStatus.Count > 0) Then
			' Afterwards rowxStatus points at the last row in the table, or stays the
			' unused work row when the table is empty.
			rowxStatus = xStatusSet.xStatus(xStatusSet.xStatus.Count - 1)
		End If
					End Sub


	''' <summary>
	''' Load a row based on a key
	''' </summary>
	Private Sub LoadByStatusID(ByVal startRow as Integer, ByVal maxRows as Integer) 
		Dim enforceCon As Boolean = xStatusSet.EnforceConstraints
		xStatusSet.xStatus.BeginLoadData()
                                  ScanByStatusID(startRow, maxRows)
                      
		xStatusSet.xStatus.EndLoadData()
		xStatusSet.EnforceConstraints = enforceCon
		If (xStatusSet.xStatus.Count > 0) Then
			rowxStatus = xStatusSet.xStatus(xStatusSet.xStatus.Count - 1)
		End If
					End Sub

#End Region 'Load Child Methods

#Region "Add Row Methods"
	''' <summary>
	''' Add row to Dataset
	''' </summary>
	Private Sub AddRowXstatus()
		xStatusSet.xStatus.AddxStatusRow(rowxStatus)
	End Sub
#End Region 'Add Row Methods

#Region "Events"
    Public Event xStatusUpdated As xStatusUpdateEventHandler
	Private Sub OnxStatusUpdated(ByVal e As xStatusEventArgs)
		If Not (xStatusUpdatedEvent Is Nothing) Then
			RaiseEvent xStatusUpdated(Me, e)
		End If
          End Sub

          Public Event xStatusUpdating As xStatusUpdateEventHandler
	Private Sub OnxStatusUpdating(ByVal e As xStatusEventArgs)
		If Not (xStatusUpdatingEvent Is Nothing) Then
			RaiseEvent xStatusUpdating(Me, e)
		End If
	End Sub

#End Region 'Events

#Region "xStatusEventHandler Class"

''' <summary>
''' Provides data for the Updating and Updated events.
''' </summary>
Public class xStatusEventArgs
          
Inherits EventArgs

	Private m_statementType As StatementType
	Private m_dataRow As xStatusDataSet.xStatusRow
	
	Public Sub New(ByVal row As xStatusDataSet.xStatusRow, ByVal statementType As StatementType) 
		' The live dataset row is passed, so handlers can read the current values or
		' change them.
		m_dataRow = row
		m_statementType = statementType
	End Sub

	''' <summary>
	''' Gets the StatementType for this event.
	''' </summary>
	Public ReadOnly Property StatementType As StatementType
		Get
			Return(Me.m_statementType)
		End Get
	End Property

	''' <summary>
	''' Gets or sets the xStatusDataSet.xStatusRow for this event.
	''' </summary>
	Public Property Row As xStatusDataSet.xStatusRow
		Get
			Return Me.m_dataRow
		End Get
		Set
			Me.m_dataRow = value
		End Set
	End Property


 End Class

#End Region 'xStatusEventHandler Class

#Region "DataAdapter Exception Classes"
''' <summary>
''' The exception that is thrown when a record is not found.
''' </summary>
<Serializable()> Public Class xStatusNotFoundException
	 Inherits DataNotFoundException

    Public Sub New()
    	Call MyBase.New()
    End Sub

    Public Sub New(ByVal message as String) 
    	Call MyBase.New(message)
    End Sub

    Public Sub New(ByVal message as String, Byval inner as Exception) 
    	Call MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext) 
    	Call MyBase.New(info, context)
    End Sub
End Class

''' <summary>
''' The exception that is thrown when data in the database is locked.
''' </summary>
<Serializable()>  Public Class xStatusDataLockedException
 Inherits DataLockedException

    Public Sub New()
    	Call MyBase.New()
    End Sub

    Public Sub New(ByVal message as String) 
    	Call MyBase.New(message)
    End Sub

    Public Sub New(ByVal message as String, ByVal inner as Exception) 
    	Call MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext) 
    	Call MyBase.New(info, context)
    End Sub
End Class

''' <summary>
''' The exception that is thrown when data was changed in the database.
''' </summary>
<Serializable()>  Public Class xStatusDataChangedException
 Inherits DataChangedException

    Public Sub New()
    	Call MyBase.New()
    End Sub

    Public Sub New(ByVal message as String) 
    	Call MyBase.New(message)
    End Sub

    Public Sub New(ByVal message as String, ByVal inner as Exception) 
    	Call MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info as SerializationInfo, ByVal context as StreamingContext) 
    	Call MyBase.New(info, context)
    End Sub
End Class
#End Region 'DataAdapter Exception Classes


' ** Class Part Specific to Data Block ** 
#Region "Additional Code"
Dim dsDefault As DataStore
      Dim resourceManager As ResourceManager
Dim resourceManagerTables As Resources.ResourceManager

Private connDefault As ReadWriteConnection
''' <summary>
''' 1 when the last scan or lookup found a row, 0 otherwise.
''' </summary>
Private RcdFound4 As Short
Private cmxStatusSelect1 As ReadWriteCommand
Private xStatusSelect1 As IDataReader
Private cmxStatusSelect4 As ReadWriteCommand
Private xStatusSelect4 As IDataReader
Private scmdbuf As String
Private recordCount as Integer
Private _Gxremove As Boolean
Private Gx_mode As StatementType
' Native datatypes are used for optimistic concurrency control
Private m__StatusNameOriginal As Object
Private IsModified As Short
Private m_WhereString As String
Private sMode4 As StatementType

Public Delegate Sub xStatusUpdateEventHandler(ByVal sender As Object, ByVal e As xStatusEventArgs)

Protected Sub Cleanup()
	' Every public method that opens a connection ends here. The DataStore is only valid
	' between InitializeMembers and this call.
	dsDefault.Dispose()
End Sub

Private Sub Initialize()
	resourceManager = Deklarit.Utils.ResourceManager.Instance
	resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
	
          RcdFound4 = 0
	scmdbuf = ""
	recordCount = 0
	_Gxremove = False
	' This placeholder is replaced by ReadRowXstatus before any concurrency comparison
	' runs.
	m__StatusNameOriginal = New Object
	IsModified = 0
	m_WhereString = ""
				If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
		' When no transaction was set, or the one held has ended, the one stored in the thread's
		' named data slot is joined. Commands then run inside the caller's ambient transaction.
		Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
	End If
End Sub

#End Region 'Additional Code


End Class	
