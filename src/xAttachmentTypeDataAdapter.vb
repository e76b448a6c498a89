' Moves rows of the xAttachmentType table (an ID and a description) between SQL Server and a typed
' DataSet, and serves as a plain IDataAdapter. Each read calls InitializeMembers, takes a
' connection from the new DataStore, and runs a scan that builds a SELECT (paged with TOP or
' ROW_NUMBER when asked). The scan copies one reader row at a time into rowxAttachmentType and
' adds it to the table, and Cleanup then disposes the store. Update walks the changed rows inside
' one transaction and picks an insert, update or delete from each row's state. It checks the
' stored description before any non-insert, and raises Updating before each write and Updated
' after it. The current row, reader, mode and found flag are instance fields shared by these
' private steps, so calls on one instance must not overlap.
Option Explicit On

Imports System.Resources
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Text
Imports System.Configuration
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit


Public Class xAttachmentTypeDataAdapter
    Implements IxAttachmentTypeDataAdapter
    Implements IDataAdapter
    ''' <summary>
    ''' Target set for the current operation; each public call points it at the caller's set after
    ''' InitializeMembers has replaced it with a new empty one.
    ''' </summary>
    Private xAttachmentTypeSet As xAttachmentTypeDataSet
    ''' <summary>
    ''' Used when a connection is requested; Initialize swaps it for the thread-slot transaction
    ''' when it is Nothing or already ended.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Single row cursor shared by every private step: the row being filled during a scan, or the
    ''' row being written during Update.
    ''' </summary>
    Private rowxAttachmentType As xAttachmentTypeDataSet.xAttachmentTypeRow
    ''' <summary>
    ''' Created lazily by GetFillParameters; the parameterless typed Fill checks its first value to
    ''' choose between one ID and all rows.
    ''' </summary>
    Private fillDataParameters As Common.DbParameter()
    ''' <summary>
    ''' Column list shared by both scan queries; ScanLoadXattachmenttype reads ordinal 0 as the ID
    ''' and ordinal 1 as the description, so the order must stay.
    ''' </summary>
    Private ReadOnly m_SelectString22 As String = "TM1.[AttachmentTypeID], TM1.[AttachmentTypeDescription]"


    ''' <summary>
    ''' Signature shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub xAttachmentTypeUpdateEventHandler(ByVal sender As Object, ByVal e As xAttachmentTypeEventArgs)
    ''' <summary>
    ''' Raised after an insert, update or delete statement has run for a row, while the transaction
    ''' is still open.
    ''' </summary>
    Public Event xAttachmentTypeUpdated As xAttachmentTypeUpdateEventHandler
    ''' <summary>
    ''' Carries the row being written and the statement type to event handlers.
    ''' </summary>
    Public Class xAttachmentTypeEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As xAttachmentTypeDataSet.xAttachmentTypeRow

        Sub New(ByVal row As xAttachmentTypeDataSet.xAttachmentTypeRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        ''' <summary>
        ''' Replacing Row in a handler does not change which row the adapter writes, because the
        ''' adapter keeps its own reference in rowxAttachmentType.
        ''' </summary>
        Public Property Row() As xAttachmentTypeDataSet.xAttachmentTypeRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As xAttachmentTypeDataSet.xAttachmentTypeRow)
                m_dataRow = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Raised before each write statement, after the concurrency check, with the statement type
    ''' taken from Gx_mode.
    ''' </summary>
    Public Event xAttachmentTypeUpdating As xAttachmentTypeUpdateEventHandler
    ''' <summary>
    ''' 1 while the scan's reader sits on a row, 0 otherwise; FillByAttachmentTypeID turns it into
    ''' its Boolean result.
    ''' </summary>
    Private RcdFound22 As Int16
    Private IsModified As Int16
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True when the row being saved was in the Deleted state, which sends Update to Delete.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Created anew for each operation by InitializeMembers and disposed by Cleanup, so it never
    ''' outlives one public call.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmxAttachmentTypeSelect1 As Deklarit.Data.ReadWriteCommand
    Private xAttachmentTypeSelect1 As IDataReader
    Private cmxAttachmentTypeSelect4 As Deklarit.Data.ReadWriteCommand
    Private xAttachmentTypeSelect4 As IDataReader
    ''' <summary>
    ''' Statement type for the current row; it decides whether the concurrency check runs and is
    ''' passed to the Updating event.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode22 As StatementType
    ''' <summary>
    ''' Description the row held when it was read, compared with the stored value by the concurrency
    ''' check.
    ''' </summary>
    Private m__AttachmentTypeDescriptionOriginal As Object




    ''' <summary>
    ''' Every public operation calls this first, because Cleanup disposed the previous DataStore;
    ''' running the database steps without it would use a disposed store.
    ''' </summary>
    Private Sub InitializeMembers()
        xAttachmentTypeSet = New xAttachmentTypeDataSet
        Me.Initialize()
        ' The store is built for SQL Server with the configured connection string and the same
        ' thread-slot name Initialize reads.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value, so the getter always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Each get returns a new empty collection; the adapter fills its typed table directly and
    ''' never reads mappings.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim m As New Common.DataTableMappingCollection
            Return m
        End Get
    End Property

    ''' <summary>
    ''' Runs no query and ignores schemaType; it only returns the tables already present in dataSet.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim ds(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(ds, 0)
        Return ds
    End Function

    ''' <summary>
    ''' The key is read by column name and converted with CLng; the lookup then goes through the ID
    ''' overload and throws when no row matches.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xAttachmentTypeDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("AttachmentTypeID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As xAttachmentTypeDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("AttachmentTypeID")))
    End Function

    ''' <summary>
    ''' Wraps FillByAttachmentTypeID, turning its False result into xAttachmentTypeNotFoundException
    ''' with a message built from resource strings; it returns 0 rather than a row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xAttachmentTypeDataSet, ByVal attachmentTypeID As Int64) As Integer Implements IxAttachmentTypeDataAdapter.Fill
        If Not Me.FillByAttachmentTypeID(dataSet, attachmentTypeID) Then
            Throw New xAttachmentTypeNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xAttachmentType")))
        End If
        Return 0
    End Function
    Public Overridable Function Fill(ByVal dataSet As xAttachmentTypeDataSet) As Integer Implements IxAttachmentTypeDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Once a caller has set the value of the parameter from GetFillParameters, Fill loads
            ' only that ID. The value must parse as an Int64.
            Me.Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                Me.InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                xAttachmentTypeSet = dataSet
                Me.LoadChildXattachmenttype(0, -1)
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' A detached row holding only the ID serves as the parameter source for
    ''' ScanByAttachmentTypeID. That same row is filled and added to the table when a match is read.
    ''' With ID 7 and a matching row, RcdFound22 ends at 1 and True is returned; with no match it
    ''' stays 0 and False is returned.
    ''' </summary>
    Public Overridable Function FillByAttachmentTypeID(ByVal dataSet As xAttachmentTypeDataSet, ByVal attachmentTypeID As Int64) As Boolean Implements IxAttachmentTypeDataAdapter.FillByAttachmentTypeID
        Me.InitializeMembers()
        xAttachmentTypeSet = dataSet
        rowxAttachmentType = xAttachmentTypeSet.xAttachmentType.NewxAttachmentTypeRow
        rowxAttachmentType.AttachmentTypeID = attachmentTypeID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Me.LoadByAttachmentTypeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        If RcdFound22 = 0 Then
            Return False
        End If
        Return True
    End Function
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IxAttachmentTypeDataAdapter.Fill
        ' xAttachmentTypeSet is typed, so the typed Fill overload is the one called; any other
        ' DataSet gives Nothing and is filled through a new typed set merged into it.
        xAttachmentTypeSet = TryCast(dataSet, xAttachmentTypeDataSet)
        If Not (xAttachmentTypeSet Is Nothing) Then
            Return Fill(xAttachmentTypeSet)
        Else
            xAttachmentTypeSet = New xAttachmentTypeDataSet
            Fill(xAttachmentTypeSet)
            dataSet.Merge(xAttachmentTypeSet)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' startRow is zero-based and maxRows caps the count; startRow 20 with maxRows 10 loads table
    ''' rows 21 to 30 in ID order, and a negative maxRows loads everything from the start.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxAttachmentTypeDataAdapter.FillPage
        Me.InitializeMembers()
        xAttachmentTypeSet = dataSet
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Me.LoadChildXattachmenttype(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Cleanup runs in Finally, so the store is disposed even when the count query fails.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IxAttachmentTypeDataAdapter.GetRecordCount
        Try
            Me.InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK lets the count read uncommitted rows, so it may differ from what a later Fill
        ' returns.
        cmxAttachmentTypeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xAttachmentType] WITH (NOLOCK) ", False)
        xAttachmentTypeSelect1 = cmxAttachmentTypeSelect1.FetchData
        ' A NULL count is read as 0 rather than passed to GetInt32.
        If xAttachmentTypeSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xAttachmentTypeSelect1.GetInt32(0)
        End If
        xAttachmentTypeSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Returns the same array on every call, so a value the caller sets on element 0 is what the
    ''' next parameterless Fill sees.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As Common.DbParameter
            parameter = factory.CreateParameter
            parameter.ParameterName = "AttachmentTypeID"
            parameter.DbType = DbType.Int64
            fillDataParameters = New Common.DbParameter() {parameter}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' All changed rows are written in one transaction; any exception rolls back every statement
    ''' already run and is rethrown.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update, IxAttachmentTypeDataAdapter.Update
        Me.InitializeMembers()
        ' The DataSet is narrowed to the typed set here; Nothing passes through and reaches the
        ' ArgumentException branch.
        xAttachmentTypeSet = dataSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not (xAttachmentTypeSet Is Nothing) Then
            Try
                connDefault.BeginTransaction()
                Dim rwUpdated As xAttachmentTypeDataSet.xAttachmentTypeRow
                For Each rwUpdated In xAttachmentTypeSet.xAttachmentType
                    rowxAttachmentType = rwUpdated
                    ' Rows that Helpers.IsRowChanged reports as unchanged are skipped, so no
                    ' statement or event is issued for them.
                    If Deklarit.Data.Helpers.IsRowChanged(rowxAttachmentType) Then
                        Me.ReadRowXattachmenttype()
                        ' Added rows are inserted; Deleted rows (flagged by
                        ' ReadRowXattachmenttype) are deleted; all remaining changed rows are
                        ' updated.
                        If rowxAttachmentType.RowState = DataRowState.Added Then
                            Me.InsertXattachmenttype()
                        ElseIf _Gxremove Then
                            Me.Delete()
                        Else
                            Me.UpdateXattachmenttype()
                        End If

                    End If
                Next
                ' AcceptChanges runs only after every row has been written and committed without an
                ' exception.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Me.Cleanup()
            End Try
        Else
            ' The store created by InitializeMembers is disposed before the exception leaves.
            Me.Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds the filled cursor row to the table; LoadDataXattachmenttype then gives the cursor a
    ''' fresh row so the added one is not overwritten.
    ''' </summary>
    Private Sub LoadRowXattachmenttype()
        Me.AddRowXattachmenttype()
    End Sub
    ''' <summary>
    ''' Prepares the cursor row for writing: sets Gx_mode from the row state, saves the description
    ''' to compare against, and flags deletions.
    ''' </summary>
    Private Sub ReadRowXattachmenttype()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxAttachmentType.RowState)

        If rowxAttachmentType.RowState <> DataRowState.Added Then
            ' Modified and deleted rows compare against the Original version, the value last read
            ' from the database; added rows have no such version and use the current value.
            m__AttachmentTypeDescriptionOriginal = rowxAttachmentType("AttachmentTypeDescription", DataRowVersion.Original)
        Else
            m__AttachmentTypeDescriptionOriginal = rowxAttachmentType("AttachmentTypeDescription")
        End If


        _Gxremove = (rowxAttachmentType.RowState = DataRowState.Deleted)
        If (_Gxremove) Then
            ' The cursor is replaced by CloneOriginalDataRow's result, so later reads of the ID
            ' and description use that row instead of the deleted one, whose current values
            ' ADO.NET will not return.
            rowxAttachmentType = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowxAttachmentType)
        End If
    End Sub
    ''' <summary>
    ''' Reads one row by the cursor's ID into the cursor and sets RcdFound22 to 1 on a match, 0
    ''' otherwise.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmGetByPrimaryKey As Deklarit.Data.ReadWriteCommand
        Dim rdGetByPrimaryKey As IDataReader
        cmGetByPrimaryKey = connDefault.GetCommand("SELECT [AttachmentTypeID], [AttachmentTypeDescription] FROM [xAttachmentType] WITH (NOLOCK) WHERE [AttachmentTypeID] = @AttachmentTypeID ", False)
        If cmGetByPrimaryKey.IDbCommand.Parameters.Count = 0 Then cmGetByPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
        cmGetByPrimaryKey.SetParameter(0, rowxAttachmentType("AttachmentTypeID"))
        rdGetByPrimaryKey = cmGetByPrimaryKey.FetchData

        If cmGetByPrimaryKey.HasMoreRows Then
            RcdFound22 = 1
            rowxAttachmentType("AttachmentTypeID") = dsDefault.Db.GetInt64(rdGetByPrimaryKey, 0)
            rowxAttachmentType("AttachmentTypeDescription") = dsDefault.Db.GetString(rdGetByPrimaryKey, 1)
            sMode22 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode22
        Else
            RcdFound22 = 0
        End If
        rdGetByPrimaryKey.Close()
    End Sub

    ''' <summary>
    ''' Optimistic check: the stored row is read with UPDLOCK, holding it for the rest of the
    ''' transaction, and its description must still equal the value saved by ReadRowXattachmenttype.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyXattachmenttype()
        If Gx_mode <> StatementType.Insert Then
            Dim cmCheck As Deklarit.Data.ReadWriteCommand
            Dim rdCheck As IDataReader
            cmCheck = connDefault.GetCommand("SELECT [AttachmentTypeID], [AttachmentTypeDescription] FROM [xAttachmentType] WITH (UPDLOCK) WHERE [AttachmentTypeID] = @AttachmentTypeID ", False)
            If cmCheck.IDbCommand.Parameters.Count = 0 Then cmCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
            cmCheck.SetParameter(0, rowxAttachmentType("AttachmentTypeID"))
            rdCheck = cmCheck.FetchData
            ' A locked row ends the save with xAttachmentTypeDataLockedException before any write.
            If cmCheck.Locked Then
                rdCheck.Close()
                Throw New xAttachmentTypeDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xAttachmentType")))
            End If
            ' A missing row also counts as changed; if the row was read as "Invoice" and someone
            ' since stored "Receipt", the comparison fails and xAttachmentTypeDataChangedException
            ' is thrown.
            If Not cmCheck.HasMoreRows OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__AttachmentTypeDescriptionOriginal, dsDefault.Db.GetString(rdCheck, 1)) Then
                rdCheck.Close()
                Throw New xAttachmentTypeDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xAttachmentType")))
            End If
            rdCheck.Close()
        End If
    End Sub

    ''' <summary>
    ''' Insert path: concurrency check (skipped when Gx_mode is Insert), Updating event, INSERT,
    ''' read back the new key, Updated event.
    ''' </summary>
    Private Sub InsertXattachmenttype()
        CheckOptimisticConcurrencyXattachmenttype()
        AfterConfirmXattachmenttype()
        Dim cmInsert As Deklarit.Data.ReadWriteCommand
        Dim rdInsert As IDataReader
        ' The database assigns the ID; only the description (AnsiString, length 50) is sent, and
        ' the same batch returns the new identity.
        cmInsert = connDefault.GetCommand("INSERT INTO [xAttachmentType] ([AttachmentTypeDescription]) VALUES (@AttachmentTypeDescription); SELECT SCOPE_IDENTITY()", False)
        If cmInsert.IDbCommand.Parameters.Count = 0 Then cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeDescription", DbType.AnsiString, 50))
        cmInsert.ErrorMask = cmInsert.ErrorMask Or Deklarit.Data.ErrorMask.IdentityInsertErr
        cmInsert.SetParameter(0, rowxAttachmentType("AttachmentTypeDescription"))
        rdInsert = cmInsert.FetchData
        ' SCOPE_IDENTITY comes back as a decimal and is converted to Int64 and stored in the row,
        ' so the Updated handlers and the caller see the real key.
        rowxAttachmentType.AttachmentTypeID = System.Convert.ToInt64(rdInsert.GetDecimal(0))
        rdInsert.Close()
        Me.OnxAttachmentTypeUpdated(New xAttachmentTypeEventArgs(rowxAttachmentType, StatementType.Insert))
        EndLevelXattachmenttype()
    End Sub

    ''' <summary>
    ''' Writes the description for the row's ID after the concurrency check and the Updating event.
    ''' </summary>
    Private Sub UpdateXattachmenttype()
        CheckOptimisticConcurrencyXattachmenttype()
        AfterConfirmXattachmenttype()
        Dim cmUpdate As Deklarit.Data.ReadWriteCommand
        cmUpdate = connDefault.GetCommand("UPDATE [xAttachmentType] SET [AttachmentTypeDescription]=@AttachmentTypeDescription  WHERE [AttachmentTypeID] = @AttachmentTypeID", False)
        If cmUpdate.IDbCommand.Parameters.Count = 0 Then
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeDescription", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
        End If
        cmUpdate.SetParameter(0, rowxAttachmentType("AttachmentTypeDescription"))
        cmUpdate.SetParameter(1, rowxAttachmentType("AttachmentTypeID"))
        cmUpdate.ExecuteStmt()
        Me.OnxAttachmentTypeUpdated(New xAttachmentTypeEventArgs(rowxAttachmentType, StatementType.Update))
        EndLevelXattachmenttype()
    End Sub
    ''' <summary>
    ''' Delete path for a row flagged by ReadRowXattachmenttype; it runs on the cloned original row.
    ''' </summary>
    Private Sub Delete()
        ' Set explicitly so the concurrency check runs and the Updating event reports Delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyXattachmenttype()
        AfterConfirmXattachmenttype()
        Dim cmDelete As Deklarit.Data.ReadWriteCommand
        cmDelete = connDefault.GetCommand("DELETE FROM [xAttachmentType]  WHERE [AttachmentTypeID] = @AttachmentTypeID", False)
        If cmDelete.IDbCommand.Parameters.Count = 0 Then
            cmDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
        End If
        cmDelete.ErrorMask = cmDelete.ErrorMask Or Deklarit.Data.ErrorMask.NoAction
        cmDelete.SetParameter(0, rowxAttachmentType("AttachmentTypeID"))
        cmDelete.ExecuteStmt()
        ' Only a foreign key failure triggers the follow-up query that looks for referencing
        ' xAttachment rows.
        If cmDelete.ForeignKeyError Then CheckDeleteErrorsXattachmenttype()
        Me.OnxAttachmentTypeUpdated(New xAttachmentTypeEventArgs(rowxAttachmentType, StatementType.Delete))
        ' Updated is raised before the row is marked deleted, so handlers still see its values.
        rowxAttachmentType.Delete()
        sMode22 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelXattachmenttype()
        Gx_mode = sMode22
    End Sub

    ''' <summary>
    ''' Throws xAttachmentInvalidDeleteException when at least one xAttachment row still uses this
    ''' type ID; if none is found, nothing is thrown here.
    ''' </summary>
    Private Sub CheckDeleteErrorsXattachmenttype()
        Dim cmDeleteErr As Deklarit.Data.ReadWriteCommand
        Dim rdDeleteErr As IDataReader
        cmDeleteErr = connDefault.GetCommand("SELECT TOP 1 [AttachmentID] FROM [xAttachment] WITH (NOLOCK) WHERE [AttachmentTypeID] = @AttachmentTypeID ", False)
        If cmDeleteErr.IDbCommand.Parameters.Count = 0 Then cmDeleteErr.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
        cmDeleteErr.SetParameter(0, rowxAttachmentType("AttachmentTypeID"))
        rdDeleteErr = cmDeleteErr.FetchData
        If cmDeleteErr.HasMoreRows Then
            rdDeleteErr.Close()
            Throw New xAttachmentInvalidDeleteException(String.Format(resourceManager.GetString("del"), "xAttachment"))
        End If
        rdDeleteErr.Close()
    End Sub
    Private Sub EndLevelXattachmenttype()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Same paging branches as ScanStartXattachmenttype, limited to the cursor row's ID.
    ''' </summary>
    Private Sub ScanByAttachmentTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[AttachmentTypeID] = @AttachmentTypeID"
        ' A negative maxRows selects everything; maxRows 0 or more with startRow 0 uses TOP; any
        ' other startRow uses ROW_NUMBER paging.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " + m_SelectString22 + "  FROM [xAttachmentType] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AttachmentTypeID]"
            Else
                ' With startRow 20 and maxRows 10 this keeps DK_PAGENUM from 21 to 30, the 21st to
                ' 30th row in ID order.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString22 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentTypeID] ) AS DK_PAGENUM   FROM [xAttachmentType] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString22 + " FROM [xAttachmentType] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AttachmentTypeID] "
        End If
        cmxAttachmentTypeSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmxAttachmentTypeSelect4.IDbCommand.Parameters.Count = 0 Then cmxAttachmentTypeSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
        cmxAttachmentTypeSelect4.SetParameter(0, rowxAttachmentType("AttachmentTypeID"))
        xAttachmentTypeSelect4 = cmxAttachmentTypeSelect4.FetchData
        ' Cleared so ScanLoadXattachmenttype sets it only from whether the reader is on a row.
        RcdFound22 = 0
        ScanLoadXattachmenttype()
        LoadDataXattachmenttype(maxRows)
    End Sub

    ''' <summary>
    ''' Scans the whole table with no WHERE clause, paged as in ScanByAttachmentTypeID.
    ''' </summary>
    Private Sub ScanStartXattachmenttype(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " + m_SelectString22 + "  FROM [xAttachmentType] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AttachmentTypeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString22 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[AttachmentTypeID] ) AS DK_PAGENUM   FROM [xAttachmentType] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString22 + " FROM [xAttachmentType] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[AttachmentTypeID] "
        End If
        cmxAttachmentTypeSelect4 = connDefault.GetCommand(scmdbuf, False)
        xAttachmentTypeSelect4 = cmxAttachmentTypeSelect4.FetchData
        RcdFound22 = 0
        ScanLoadXattachmenttype()
        LoadDataXattachmenttype(maxRows)
    End Sub
    ''' <summary>
    ''' Advances the reader and records whether another row exists, then copies it into the cursor.
    ''' </summary>
    Private Sub ScanNextXattachmenttype()
        cmxAttachmentTypeSelect4.HasMoreRows = xAttachmentTypeSelect4.Read
        RcdFound22 = 0
        ScanLoadXattachmenttype()
    End Sub
    ''' <summary>
    ''' Copies the reader's current row into the cursor only when one exists; Gx_mode is set to
    ''' Select either way.
    ''' </summary>
    Private Sub ScanLoadXattachmenttype()
        Gx_mode = StatementType.Select
        If cmxAttachmentTypeSelect4.HasMoreRows Then
            RcdFound22 = 1
            rowxAttachmentType("AttachmentTypeID") = dsDefault.Db.GetInt64(xAttachmentTypeSelect4, 0)
            rowxAttachmentType("AttachmentTypeDescription") = dsDefault.Db.GetString(xAttachmentTypeSelect4, 1)
        End If
    End Sub
    Private Sub ScanEndXattachmenttype()
        xAttachmentTypeSelect4.Close()
    End Sub


    Private Sub AfterConfirmXattachmenttype()
        Me.OnxAttachmentTypeUpdating(New xAttachmentTypeEventArgs(rowxAttachmentType, Gx_mode))
    End Sub
    Private Sub CreateNewRowXattachmenttype()
        rowxAttachmentType = xAttachmentTypeSet.xAttachmentType.NewxAttachmentTypeRow
    End Sub

    ''' <summary>
    ''' Loads all or a page of rows; the first cursor row must exist before the scan because
    ''' ScanLoadXattachmenttype writes into it.
    ''' </summary>
    Private Sub LoadChildXattachmenttype(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowXattachmenttype()
        Dim lEnforce As Boolean = xAttachmentTypeSet.EnforceConstraints
        ' BeginLoadData suspends notifications, index upkeep and constraints during the load;
        ' EndLoadData restores them and can throw if loaded rows break a constraint.
        xAttachmentTypeSet.xAttachmentType.BeginLoadData()
        Me.ScanStartXattachmenttype(startRow, maxRows)
        xAttachmentTypeSet.xAttachmentType.EndLoadData()
        xAttachmentTypeSet.EnforceConstraints = lEnforce
    End Sub
    ''' <summary>
    ''' Reads again the row the scan already positioned on, then loops: add it, make a new cursor
    ''' row, advance. With maxRows 2 and five matching rows, two rows are added and the loop stops
    ''' with nFound at 2.
    ''' </summary>
    Private Sub LoadDataXattachmenttype(ByVal maxRows As Integer)
        Dim nFound As Integer = 0
        If RcdFound22 <> 0 Then ' Only if there are records
            Me.ScanLoadXattachmenttype()
            ' A negative maxRows never equals nFound, so the loop runs until the reader is
            ' exhausted.
            Do While (RcdFound22 <> 0 AndAlso nFound <> maxRows)
                nFound += 1
                Me.LoadRowXattachmenttype()
                CreateNewRowXattachmenttype()
                Me.ScanNextXattachmenttype()
            Loop
        End If
        ' The loop ends with RcdFound22 at 0 once the reader runs out, so it is reset to 1 when
        ' any row was loaded.
        If nFound > 0 Then RcdFound22 = 1
        Me.ScanEndXattachmenttype()
        ' Points the cursor back at the last row loaded instead of the empty row made in the final
        ' loop pass.
        If xAttachmentTypeSet.xAttachmentType.Count > 0 Then rowxAttachmentType = xAttachmentTypeSet.xAttachmentType.Item(xAttachmentTypeSet.xAttachmentType.Count - 1)
    End Sub

    Private Sub LoadByAttachmentTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim lEnforce As Boolean = xAttachmentTypeSet.EnforceConstraints
        xAttachmentTypeSet.xAttachmentType.BeginLoadData()
        Me.ScanByAttachmentTypeID(startRow, maxRows)
        xAttachmentTypeSet.xAttachmentType.EndLoadData()
        xAttachmentTypeSet.EnforceConstraints = lEnforce
        If xAttachmentTypeSet.xAttachmentType.Count > 0 Then rowxAttachmentType = xAttachmentTypeSet.xAttachmentType.Item(xAttachmentTypeSet.xAttachmentType.Count - 1)
    End Sub
    Private Sub AddRowXattachmenttype()
        xAttachmentTypeSet.xAttachmentType.AddxAttachmentTypeRow(rowxAttachmentType)
    End Sub

    ''' <summary>
    ''' The event is raised only when a handler is attached.
    ''' </summary>
    Private Sub OnxAttachmentTypeUpdated(ByVal e As xAttachmentTypeEventArgs)
        If Not (xAttachmentTypeUpdatedEvent Is Nothing) Then
            RaiseEvent xAttachmentTypeUpdated(Me, e)
        End If
    End Sub
    Private Sub OnxAttachmentTypeUpdating(ByVal e As xAttachmentTypeEventArgs)
        If Not (xAttachmentTypeUpdatingEvent Is Nothing) Then
            RaiseEvent xAttachmentTypeUpdating(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the DataStore from InitializeMembers; every public operation calls it when done, so
    ''' the next call needs a new store.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets per-operation state and resource managers; the resource managers supply the message
    ''' formats used by the exceptions.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound22 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Placeholder until ReadRowXattachmenttype saves the real original description.
        m__AttachmentTypeDescriptionOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' When no transaction was set on the adapter, or the one set has ended, the one stored in
        ' the thread's named data slot is joined, if there is one.
        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            Me.Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If
    End Sub
    ''' <summary>
    ''' Thrown by the ID-based Fill when no row has the requested ID.
    ''' </summary>
    <Serializable()> _
    Public Class xAttachmentTypeNotFoundException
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
        Protected Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub

    End Class
    ''' <summary>
    ''' Thrown when the concurrency check finds the target row locked.
    ''' </summary>
    <Serializable()> _
    Public Class xAttachmentTypeDataLockedException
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
        Protected Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub
    End Class
    ''' <summary>
    ''' Thrown when the row to update or delete is gone or its description changed since it was
    ''' read.
    ''' </summary>
    <Serializable()> _
    Public Class xAttachmentTypeDataChangedException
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
        Protected Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub
    End Class
    ''' <summary>
    ''' Thrown when a delete is blocked because xAttachment rows still reference the type.
    ''' </summary>
    <Serializable()> _
    Public Class xAttachmentInvalidDeleteException
        Inherits InvalidDeleteException

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)

        End Sub
    End Class
End Class
