' Loads rows of the qItem SQL Server table into a typed qItemDataSet and writes that set's added,
' changed and deleted rows back, implementing IDataAdapter and IqItemDataAdapter. Every public
' call starts by building a fresh DataStore through InitializeMembers and ends by disposing it in
' Cleanup. Reads flow from Fill or FillBy* through LoadBy* and ScanBy* to ScanLoadQitem and
' LoadDataQitem. These share the current row in rowqItem and the open reader in qItemSelect8.
' Writes flow from Update through ReadRowQitem to InsertQitem, UpdateQitem or Delete inside one
' database transaction, and each write checks optimistic concurrency under an update lock and
' raises qItemUpdating before and qItemUpdated after its statement. All this state lives in
' instance fields that each call resets.
Imports System
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Globalization

Public Class qItemDataAdapter
    Implements System.Data.IDataAdapter, IqItemDataAdapter

#Region " Class Member Declarations "
    ''' <summary>
    ''' Typed set being filled or saved. InitializeMembers first assigns a placeholder instance, and
    ''' each public method then replaces it with the caller's set.
    ''' </summary>
    Private qItemSet As qItemDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection. Initialize replaces it with the thread's slot
    ''' transaction when it is Nothing or has no connection.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Row that every load and write helper works on. Before a scan it is a detached row carrying
    ''' the filter value; during a scan it is each freshly read row; after a scan it is the table's
    ''' last row; during Update it is the row being written.
    ''' </summary>
    Private rowqItem As qItemDataSet.qItemRow
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list shared by every scan query. Its order fixes the ordinals 0 to 10 that
    ''' ScanLoadQitem reads, and it matches the column order in GetByPrimaryKey and the concurrency
    ''' check, so a column added here must be read at the matching ordinal everywhere.
    ''' </summary>
    Private ReadOnly m_SelectString28 As String = "TM1.[ItemID], TM1.[ItemCode], TM1.[ItemDescription], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], TM1.[ItemIsTaxable], TM1.[CompanyID], TM1.[WarrantyID], TM1.[LeadTimeID], TM1.[ItemTypeID]"
    ''' <summary>
    ''' Set to 1 when the last read found a row and to 0 when not. FillByItemID turns it into its
    ''' Boolean result.
    ''' </summary>
    Private RcdFound28 As Int16
    Private IsModified As Int16
    Private recordCount As Int32
    ''' <summary>
    ''' SQL text that a scan method builds just before passing it to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Set by ReadRowQitem when the row being written is Deleted; Update uses it to choose Delete
    ''' over UpdateQitem.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Set during the concurrency check when any stored original differs from the locked database
    ''' row.
    ''' </summary>
    Private _Condition As Boolean
    ''' <summary>
    ''' Data store for the current call, created by InitializeMembers and disposed by Cleanup. Every
    ''' command and parameter comes from it.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmqItemSelect1 As ReadWriteCommand
    Private qItemSelect1 As IDataReader
    Private cmqItemSelect2 As ReadWriteCommand
    Private qItemSelect2 As IDataReader
    Private cmqItemSelect3 As ReadWriteCommand
    Private qItemSelect3 As IDataReader
    Private cmqItemSelect4 As ReadWriteCommand
    Private qItemSelect4 As IDataReader
    Private cmqItemSelect5 As ReadWriteCommand
    Private qItemSelect5 As IDataReader
    ''' <summary>
    ''' Command and reader shared by all scan methods. The reader stays open across ScanNextQitem
    ''' calls and is closed only in ScanEndQitem.
    ''' </summary>
    Private cmqItemSelect8 As ReadWriteCommand
    Private qItemSelect8 As IDataReader
    ''' <summary>
    ''' Statement kind for the row in hand, passed to qItemUpdating. Insert turns the concurrency
    ''' check into a no-op.
    ''' </summary>
    Private Gx_mode As StatementType
    ''' <summary>
    ''' Holds Gx_mode while it is briefly overwritten, so it can then be restored.
    ''' </summary>
    Private sMode28 As StatementType
#End Region

    ''' <summary>
    ''' Must run first in each public method. It resets the scratch fields and the transaction
    ''' through Initialize, then builds the DataStore that Cleanup later disposes. The DataStore is
    ''' given the same transaction slot name that Initialize reads from the thread.
    ''' </summary>
    Private Sub InitializeMembers()
        Me.qItemSet = New qItemDataSet
        Me.Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Set this before calling a Fill or Update so the call runs inside that transaction. An unset
    ''' or finished transaction is replaced on the next call by the thread's slot value.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' Always returns Passthrough; the empty setter discards any assignment.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always returns Ignore; the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each read, so mappings added to it are not kept and play
    ''' no part in filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection As New DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property

#Region " Mandatory Functions "

    ''' <summary>
    ''' Builds no schema from the database: it returns the tables already in the given set, in
    ''' order, whatever schemaType is. For a set with no tables the array bound is -1, which gives a
    ''' zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    ''' <summary>
    ''' Reads ItemID from the record and loads that single item. CType to Long throws
    ''' InvalidCastException when the field is DBNull, and an ID with no row raises
    ''' qItemNotFoundException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As qItemDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        Return Me.Fill(dataSet, CType(dataRecord("ItemID"), Long))
    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload, but reads ItemID from the DataRow's default version.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As qItemDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        Return Me.Fill(dataSet, CType(dataRecord("ItemID"), Long))
    End Function

    ''' <summary>
    ''' Loads one item and turns a miss into qItemNotFoundException. The message format is the
    ''' 'inex' resource filled with the localized qItem table name. Both resource managers are still
    ''' usable here because Cleanup disposes only the DataStore.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As qItemDataSet, ByVal itemID As Long) As Integer Implements IqItemDataAdapter.Fill
        If Not Me.FillByItemID(dataSet, itemID) Then
            Throw New qItemNotFoundException(String.Format(CultureInfo.InvariantCulture, _
                Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("qItem")))
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As qItemDataSet) As Integer Implements IqItemDataAdapter.Fill

        ' Once the parameter from GetFillParameters has a Value, this overload loads only the item whose
        ' ItemID is in the parameter's Value, not the whole table. The text of that value must
        ' parse as Int64, and an unknown ID raises qItemNotFoundException.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Me.Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            ' With no filter value, every row of qItem is appended to the given set; maxRows -1
            ' means no limit. AcceptChanges marks the appended rows Unchanged, so a later Update
            ' does not write them back as new.
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.qItemSet = dataSet
                LoadChildQitem(0, -1)
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
    End Function

    ''' <summary>
    ''' The row created here is never added directly. It only carries ItemID for ScanByItemID to
    ''' bind, and the scan then overwrites it and adds it as the first loaded row. The method
    ''' returns True when the scan added at least one row, because LoadDataQitem leaves RcdFound28
    ''' at 1 in that case and 0 otherwise.
    ''' </summary>
    Public Overridable Function FillByItemID(ByVal dataSet As qItemDataSet, ByVal itemID As Long) As Boolean Implements IqItemDataAdapter.FillByItemID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.ItemID = itemID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByItemID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        If RcdFound28 = 0 Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Appends every item of the given company to the set, ordered by ItemID. The prepared row
    ''' supplies CompanyID as the query parameter and then becomes the first loaded row. Rows
    ''' already in the set are left in place.
    ''' </summary>
    Public Overridable Function FillByCompanyID(ByVal dataSet As qItemDataSet, ByVal companyID As Long) As Integer Implements IqItemDataAdapter.FillByCompanyID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.CompanyID = companyID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByCompanyID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Page variant: it skips startRow matching rows and loads at most maxRows, in ItemID order.
    ''' For example, startRow 20 with maxRows 10 loads the 21st to 30th items of the company. A
    ''' negative maxRows loads them all and ignores startRow.
    ''' </summary>
    Public Overridable Function FillPageByCompanyID(ByVal dataSet As qItemDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqItemDataAdapter.FillPageByCompanyID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.CompanyID = companyID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByCompanyID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Counts the company's items without loading any, so callers can size pages for
    ''' FillPageByCompanyID.
    ''' </summary>
    Public Overridable Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer Implements IqItemDataAdapter.GetRecordCountByCompanyID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCompanyID(companyID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByCompanyID(ByVal companyID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmqItemSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [qItem] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
        If cmqItemSelect1.IDbCommand.Parameters.Count = 0 Then cmqItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        cmqItemSelect1.SetParameter(0, companyID)

        qItemSelect1 = cmqItemSelect1.FetchData()

        ' A NULL in the single result column is taken as 0; otherwise the int COUNT value is read
        ' with GetInt32. The reader is closed before returning.
        If qItemSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qItemSelect1.GetInt32(0)
        End If

        qItemSelect1.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Warranty counterpart of FillByCompanyID: appends all items of the warranty in ItemID order,
    ''' and the prepared row carries WarrantyID into the query.
    ''' </summary>
    Public Overridable Function FillByWarrantyID(ByVal dataSet As qItemDataSet, ByVal warrantyID As Long) As Integer Implements IqItemDataAdapter.FillByWarrantyID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.WarrantyID = warrantyID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByWarrantyID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Page of the warranty's items. The startRow and maxRows rules are the same as in
    ''' FillPageByCompanyID.
    ''' </summary>
    Public Overridable Function FillPageByWarrantyID(ByVal dataSet As qItemDataSet, ByVal warrantyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqItemDataAdapter.FillPageByWarrantyID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.WarrantyID = warrantyID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByWarrantyID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Number of items referring to the warranty, with no rows loaded.
    ''' </summary>
    Public Overridable Function GetRecordCountByWarrantyID(ByVal warrantyID As Long) As Integer Implements IqItemDataAdapter.GetRecordCountByWarrantyID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByWarrantyID(warrantyID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same COUNT pattern as the company count, filtered on WarrantyID through its own command
    ''' field, cmqItemSelect2.
    ''' </summary>
    Private Function GetInternalRecordCountByWarrantyID(ByVal warrantyID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmqItemSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [qItem] WITH (NOLOCK) WHERE [WarrantyID] = @WarrantyID ", False)
        If cmqItemSelect2.IDbCommand.Parameters.Count = 0 Then cmqItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
        cmqItemSelect2.SetParameter(0, warrantyID)

        qItemSelect2 = cmqItemSelect2.FetchData()

        If qItemSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qItemSelect2.GetInt32(0)
        End If

        qItemSelect2.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Appends every item with this lead time, in ItemID order, using the prepared row's LeadTimeID
    ''' as the parameter.
    ''' </summary>
    Public Overridable Function FillByLeadTimeID(ByVal dataSet As qItemDataSet, ByVal leadTimeID As Long) As Integer Implements IqItemDataAdapter.FillByLeadTimeID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.LeadTimeID = leadTimeID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByLeadTimeID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Page of lead-time items. startRow is ignored when maxRows is negative.
    ''' </summary>
    Public Overridable Function FillPageByLeadTimeID(ByVal dataSet As qItemDataSet, ByVal leadTimeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqItemDataAdapter.FillPageByLeadTimeID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.LeadTimeID = leadTimeID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByLeadTimeID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Number of items with this lead time; like the other counts it reads under NOLOCK.
    ''' </summary>
    Public Overridable Function GetRecordCountByLeadTimeID(ByVal leadTimeID As Long) As Integer Implements IqItemDataAdapter.GetRecordCountByLeadTimeID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByLeadTimeID(leadTimeID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' COUNT filtered on LeadTimeID, using the cmqItemSelect3 command and reader pair.
    ''' </summary>
    Private Function GetInternalRecordCountByLeadTimeID(ByVal leadTimeID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmqItemSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [qItem] WITH (NOLOCK) WHERE [LeadTimeID] = @LeadTimeID ", False)
        If cmqItemSelect3.IDbCommand.Parameters.Count = 0 Then cmqItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        cmqItemSelect3.SetParameter(0, leadTimeID)

        qItemSelect3 = cmqItemSelect3.FetchData()

        If qItemSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qItemSelect3.GetInt32(0)
        End If

        qItemSelect3.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Appends items of this item type. ItemTypeID is a nullable column, and a NULL never matches
    ''' the = comparison, so items without a type are never loaded by this method.
    ''' </summary>
    Public Overridable Function FillByItemTypeID(ByVal dataSet As qItemDataSet, ByVal itemTypeID As Long) As Integer Implements IqItemDataAdapter.FillByItemTypeID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.ItemTypeID = itemTypeID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByItemTypeID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Page of items of one type, in ItemID order.
    ''' </summary>
    Public Overridable Function FillPageByItemTypeID(ByVal dataSet As qItemDataSet, ByVal itemTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqItemDataAdapter.FillPageByItemTypeID

        InitializeMembers()
        Me.qItemSet = dataSet
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow
        Me.rowqItem.ItemTypeID = itemTypeID
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadByItemTypeID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Count of items of one type; NULL types are not counted, because the filter uses =.
    ''' </summary>
    Public Overridable Function GetRecordCountByItemTypeID(ByVal itemTypeID As Long) As Integer Implements IqItemDataAdapter.GetRecordCountByItemTypeID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByItemTypeID(itemTypeID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' COUNT filtered on ItemTypeID, using the cmqItemSelect4 command and reader pair.
    ''' </summary>
    Private Function GetInternalRecordCountByItemTypeID(ByVal itemTypeID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmqItemSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [qItem] WITH (NOLOCK) WHERE [ItemTypeID] = @ItemTypeID ", False)
        If cmqItemSelect4.IDbCommand.Parameters.Count = 0 Then cmqItemSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
        cmqItemSelect4.SetParameter(0, itemTypeID)

        qItemSelect4 = cmqItemSelect4.FetchData()

        If qItemSelect4.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qItemSelect4.GetInt32(0)
        End If

        qItemSelect4.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' A typed qItemDataSet goes straight to the typed overload, including its GetFillParameters
    ''' filter. Any other DataSet gets a new typed set, filled and then merged in, so the caller's
    ''' set gains a qItem table holding the loaded rows.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IqItemDataAdapter.Fill

        qItemSet = TryCast(dataSet, qItemDataSet)

        If qItemSet IsNot Nothing Then
            Return Me.Fill(qItemSet)
        Else

            qItemSet = New qItemDataSet

            Me.Fill(qItemSet)

            dataSet.Merge(qItemSet)

        End If

    End Function

    ''' <summary>
    ''' Loads one page of all items in ItemID order. For startRow 0 the query uses TOP maxRows;
    ''' otherwise a ROW_NUMBER window from startRow+1 to startRow+maxRows.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As qItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IqItemDataAdapter.FillPage

        InitializeMembers()
        Me.qItemSet = dataSet
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            LoadChildQitem(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Total number of qItem rows, with no filter.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IqItemDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered count, so the command needs no parameter before FetchData.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmqItemSelect5 = connDefault.GetCommand("SELECT COUNT(*) FROM [qItem] WITH (NOLOCK) ", False)

        qItemSelect5 = cmqItemSelect5.FetchData()

        If qItemSelect5.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = qItemSelect5.GetInt32(0)
        End If

        qItemSelect5.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' The parameter is created once, and the same array is returned on every call, so a Value the
    ''' caller sets on element 0 is seen by the next Fill(qItemDataSet). It comes from the SqlClient
    ''' provider factory, named ItemID and typed Int64. Fill parses the text of its Value, so any
    ''' value whose ToString is an integer works.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then

            Dim pvbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim tempID As DbParameter = pvbProviderFactory.CreateParameter()
            tempID.ParameterName = "ItemID"
            tempID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {tempID}

        End If

        Return fillDataParameters

    End Function

    ''' <summary>
    ''' Saves every changed row of the qItem table in one database transaction, then accepts the
    ''' changes. ReadRowQitem prepares each changed row, and the row state then picks the statement:
    ''' Added rows are inserted, deleted rows are removed and other changed rows are updated. Any
    ''' exception rolls back and is rethrown, and Cleanup still runs in Finally. A DataSet that is
    ''' not a qItemDataSet raises ArgumentException with the 'nulldset' message.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IqItemDataAdapter.Update
        InitializeMembers()

        Me.qItemSet = TryCast(dataSet, qItemDataSet)
        'Obtain write database access. 
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        'Prepare write database access. 
        If qItemSet IsNot Nothing Then
            Try

                ' Begun before the loop so all rows commit or roll back together. The concurrency
                ' check's UPDLOCK reads keep each touched row locked until the commit or rollback.
                connDefault.BeginTransaction()
                ' Enumerating the table includes deleted rows, which is how deletes reach the
                ' database. Rows that fail the IsRowChanged test are skipped.
                For Each current As qItemDataSet.qItemRow In qItemSet.qItem
                    Me.rowqItem = current
                    If (Helpers.IsRowChanged(rowqItem)) Then
                        ReadRowQitem()
                        If rowqItem.RowState = DataRowState.Added Then
                            InsertQitem()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateQitem()
                        End If
                    End If
                Next
                ' Row states are reset only after every row has been written and committed. If
                ' anything throws first, the rows keep their Added, Modified or Deleted state.
                connDefault.Commit()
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

    End Function

#End Region

#Region " Program Functions "

#Region " Qitem Properties "
    ''' <summary>
    ''' Values each column had when the row was loaded. ReadRowQitem fills them, and
    ''' CheckOptimisticConcurrencyQitem compares them with the locked database row. ItemID has no
    ''' such field, because it is the key of the lookup.
    ''' </summary>
    Private m__ItemCodeOriginal As System.Object
    Private m__ItemDescriptionOriginal As System.Object
    Private m__ItemPriceOriginal As System.Object
    Private m__ItemNoteOriginal As System.Object
    Private m__ItemIsActiveOriginal As System.Object
    Private m__ItemIsTaxableOriginal As System.Object
    Private m__CompanyIDOriginal As System.Object
    Private m__WarrantyIDOriginal As System.Object
    Private m__LeadTimeIDOriginal As System.Object
    Private m__ItemTypeIDOriginal As System.Object
#End Region

    ''' <summary>
    ''' Adds the current row to the table. Called once per scanned row, before a new row is created
    ''' for the next read.
    ''' </summary>
    Private Sub LoadRowQitem()

        AddRowQitem()
    End Sub

    ''' <summary>
    ''' Prepares rowqItem for writing. A non-Added row yields its Original version, the values as
    ''' loaded, for the concurrency check. An Added row has no Original version, and DataRow would
    ''' throw on a request for it, so its current values are taken instead. The current values of a
    ''' deleted row cannot be read, so the row is replaced by the one
    ''' DataSetUtil.CloneOriginalDataRow returns, which Delete then uses.
    ''' </summary>
    Private Sub ReadRowQitem()

        Gx_mode = Mode.FromRowState(Me.rowqItem.RowState)
        If (Me.rowqItem.RowState <> DataRowState.Added) Then

            Me.m__ItemCodeOriginal = Me.rowqItem.Item("ItemCode", DataRowVersion.Original)
            Me.m__ItemDescriptionOriginal = Me.rowqItem.Item("ItemDescription", DataRowVersion.Original)
            Me.m__ItemPriceOriginal = Me.rowqItem.Item("ItemPrice", DataRowVersion.Original)
            Me.m__ItemNoteOriginal = Me.rowqItem.Item("ItemNote", DataRowVersion.Original)
            Me.m__ItemIsActiveOriginal = Me.rowqItem.Item("ItemIsActive", DataRowVersion.Original)
            Me.m__ItemIsTaxableOriginal = Me.rowqItem.Item("ItemIsTaxable", DataRowVersion.Original)
            Me.m__CompanyIDOriginal = Me.rowqItem.Item("CompanyID", DataRowVersion.Original)
            Me.m__WarrantyIDOriginal = Me.rowqItem.Item("WarrantyID", DataRowVersion.Original)
            Me.m__LeadTimeIDOriginal = Me.rowqItem.Item("LeadTimeID", DataRowVersion.Original)
            Me.m__ItemTypeIDOriginal = Me.rowqItem.Item("ItemTypeID", DataRowVersion.Original)
        Else

            Me.m__ItemCodeOriginal = Me.rowqItem.Item("ItemCode")
            Me.m__ItemDescriptionOriginal = Me.rowqItem.Item("ItemDescription")
            Me.m__ItemPriceOriginal = Me.rowqItem.Item("ItemPrice")
            Me.m__ItemNoteOriginal = Me.rowqItem.Item("ItemNote")
            Me.m__ItemIsActiveOriginal = Me.rowqItem.Item("ItemIsActive")
            Me.m__ItemIsTaxableOriginal = Me.rowqItem.Item("ItemIsTaxable")
            Me.m__CompanyIDOriginal = Me.rowqItem.Item("CompanyID")
            Me.m__WarrantyIDOriginal = Me.rowqItem.Item("WarrantyID")
            Me.m__LeadTimeIDOriginal = Me.rowqItem.Item("LeadTimeID")
            Me.m__ItemTypeIDOriginal = Me.rowqItem.Item("ItemTypeID")
        End If
        Me._Gxremove = (Me.rowqItem.RowState = DataRowState.Deleted)
        If Me._Gxremove Then
            Me.rowqItem = CType(DataSetUtil.CloneOriginalDataRow(Me.rowqItem), qItemDataSet.qItemRow)
        End If
    End Sub

    ''' <summary>
    ''' Runs only after the database reported a foreign key failure, and it always ends by throwing.
    ''' It looks up each parent in the order item type, lead time, warranty, company, and throws the
    ''' specific exception for the first parent that is missing. If all four exist, the generic
    ''' exception with the 'refinterror' message is thrown.
    ''' </summary>
    Private Sub CheckIntegrityErrorsQitem()

        ' A NULL ItemTypeID skips this lookup, and a missing type whose ID is 0 is also let
        ' through; only a nonzero missing ID raises qItemTypeForeignKeyNotFoundException.
        If (Not Me.rowqItem.IsItemTypeIDNull) Then

            Dim cmdForeignKey As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemTypeID] FROM [qItemType] WITH (NOLOCK) WHERE [ItemTypeID] = @ItemTypeID ", False)
            If cmdForeignKey.IDbCommand.Parameters.Count = 0 Then cmdForeignKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
            cmdForeignKey.SetParameter(0, Me.rowqItem.Item("ItemTypeID"))
            Dim dataReader As IDataReader = cmdForeignKey.FetchData()
            If Not cmdForeignKey.HasMoreRows AndAlso 0 <> Me.rowqItem.ItemTypeID Then
                dataReader.Close()
                Throw New qItemTypeForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("qItemType")))
            End If
            dataReader.Close()

        End If

        ' The lead time, warranty and company lookups run without a null test, and a missing row
        ' ends the check with that parent's exception.
        Dim cmdForeignKey1 As ReadWriteCommand = connDefault.GetCommand("SELECT [LeadTimeID] FROM [qLeadTime] WITH (NOLOCK) WHERE [LeadTimeID] = @LeadTimeID ", False)
        If cmdForeignKey1.IDbCommand.Parameters.Count = 0 Then cmdForeignKey1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        cmdForeignKey1.SetParameter(0, Me.rowqItem.Item("LeadTimeID"))
        Dim dataReader1 As IDataReader = cmdForeignKey1.FetchData()
        If Not cmdForeignKey1.HasMoreRows Then
            dataReader1.Close()
            Throw New qLeadTimeForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("qLeadTime")))
        End If
        dataReader1.Close()

        Dim cmdForeignKey2 As ReadWriteCommand = connDefault.GetCommand("SELECT [WarrantyID] FROM [qWarranty] WITH (NOLOCK) WHERE [WarrantyID] = @WarrantyID ", False)
        If cmdForeignKey2.IDbCommand.Parameters.Count = 0 Then cmdForeignKey2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
        cmdForeignKey2.SetParameter(0, Me.rowqItem.Item("WarrantyID"))
        Dim dataReader2 As IDataReader = cmdForeignKey2.FetchData()
        If Not cmdForeignKey2.HasMoreRows Then
            dataReader2.Close()
            Throw New qWarrantyForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("qWarranty")))
        End If
        dataReader2.Close()

        Dim cmdForeignKey3 As ReadWriteCommand = connDefault.GetCommand("SELECT [CompanyID] FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
        If cmdForeignKey3.IDbCommand.Parameters.Count = 0 Then cmdForeignKey3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        cmdForeignKey3.SetParameter(0, Me.rowqItem.Item("CompanyID"))
        Dim dataReader3 As IDataReader = cmdForeignKey3.FetchData()
        If Not cmdForeignKey3.HasMoreRows Then
            dataReader3.Close()
            Throw New xCompaniesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("xCompanies")))
        End If
        dataReader3.Close()

        ' Reached only when every parent row exists. Inside this class the short name resolves to
        ' the nested ForeignKeyNotFoundException declared below, not Deklarit's.
        Throw New ForeignKeyNotFoundException(Me.resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reloads rowqItem from the database by its ItemID. On a hit it copies all eleven columns and
    ''' sets RcdFound28 to 1; on a miss it sets RcdFound28 to 0 and leaves the row untouched.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmdGetByPrimaryKey As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemID], [ItemCode], [ItemDescription], [ItemPrice], [ItemNote], [ItemIsActive], [ItemIsTaxable], [CompanyID], [WarrantyID], [LeadTimeID], [ItemTypeID] FROM [qItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        If cmdGetByPrimaryKey.IDbCommand.Parameters.Count = 0 Then cmdGetByPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmdGetByPrimaryKey.SetParameter(0, Me.rowqItem.Item("ItemID"))
        Dim dataReader As IDataReader = cmdGetByPrimaryKey.FetchData()
        If cmdGetByPrimaryKey.HasMoreRows Then
            Me.RcdFound28 = 1
            Me.rowqItem.Item("ItemID") = dsDefault.Db.GetInt64(dataReader, 0)
            Me.rowqItem.Item("ItemCode") = dsDefault.Db.GetString(dataReader, 1)
            Me.rowqItem.Item("ItemDescription") = dsDefault.Db.GetString(dataReader, 2)
            Me.rowqItem.Item("ItemPrice") = GetNullableDecimal(dataReader, 3)
            Me.rowqItem.Item("ItemNote") = dsDefault.Db.GetString(dataReader, 4)
            Me.rowqItem.Item("ItemIsActive") = dsDefault.Db.GetBoolean(dataReader, 5)
            Me.rowqItem.Item("ItemIsTaxable") = dsDefault.Db.GetBoolean(dataReader, 6)
            Me.rowqItem.Item("CompanyID") = dsDefault.Db.GetInt64(dataReader, 7)
            Me.rowqItem.Item("WarrantyID") = dsDefault.Db.GetInt64(dataReader, 8)
            Me.rowqItem.Item("LeadTimeID") = dsDefault.Db.GetInt64(dataReader, 9)
            Me.rowqItem.Item("ItemTypeID") = GetNullableInt64(dataReader, 10)
            ' Saving, setting and restoring Gx_mode with nothing in between leaves it as it was.
            Me.sMode28 = Me.Gx_mode
            Me.Gx_mode = StatementType.Select
            Me.Gx_mode = Me.sMode28
        Else
            Me.RcdFound28 = 0
        End If
        dataReader.Close()
    End Sub

    ''' <summary>A nullable column as the row holds it: DBNull where the database holds NULL.</summary>
    Private Function GetNullableDecimal(ByVal dataReader As IDataReader, ByVal i As Integer) As Object
        Dim isNull As Boolean
        ' isNull is read after the call, so Db.GetDecimal reports a NULL column through this
        ' argument.
        Dim value As Decimal = dsDefault.Db.GetDecimal(dataReader, i, isNull)
        ' DBNull rather than Nothing, because a DataRow stores NULL as DBNull.Value. The
        ' concurrency check also compares, with Equals, against originals that hold DBNull.Value.
        If isNull Then Return DBNull.Value
        Return value
    End Function

    ''' <summary>A nullable column as the row holds it: DBNull where the database holds NULL.</summary>
    Private Function GetNullableInt64(ByVal dataReader As IDataReader, ByVal i As Integer) As Object
        Dim isNull As Boolean
        Dim value As Long = dsDefault.Db.GetInt64(dataReader, i, isNull)
        If isNull Then Return DBNull.Value
        Return value
    End Function

    ''' <summary>
    ''' Rereads the row under UPDLOCK inside the open transaction and compares it with the originals
    ''' that ReadRowQitem stored. It throws qItemDataLockedException if the row is locked, and
    ''' qItemDataChangedException if the row is gone or any column differs. For a row whose mode is
    ''' Insert it does nothing.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyQitem()
        If Me.Gx_mode <> StatementType.Insert Then

            Dim cmdLock As ReadWriteCommand = connDefault.GetCommand("SELECT [ItemID], [ItemCode], [ItemDescription], [ItemPrice], [ItemNote], [ItemIsActive], [ItemIsTaxable], [CompanyID], [WarrantyID], [LeadTimeID], [ItemTypeID] FROM [qItem] WITH (UPDLOCK) WHERE [ItemID] = @ItemID ", False)
            If cmdLock.IDbCommand.Parameters.Count = 0 Then cmdLock.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
            cmdLock.SetParameter(0, Me.rowqItem.Item("ItemID"))
            Dim dataReader As IDataReader = cmdLock.FetchData()
            ' Locked is checked before any value is compared. The message is the 'lock' resource
            ' filled with the qItem table name.
            If cmdLock.Locked Then

                dataReader.Close()
                Throw New qItemDataLockedException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("lock"), Me.resourceManagerTables.GetString("qItem")))

            End If
            Me._Condition = False
            ' When no row came back, OrElse stops before any column is read from the empty reader.
            ' Strings are compared through StringUtil.ObjectStringEquals; other columns use Equals
            ' on the boxed original, so type and value must both match. For example, an original
            ' Decimal 10.00 equals a read 10.0, but an original DBNull never equals a read value.
            If Not cmdLock.HasMoreRows OrElse _
              (Not (StringUtil.ObjectStringEquals(Me.m__ItemCodeOriginal, dsDefault.Db.GetString(dataReader, 1))) OrElse _
              Not (StringUtil.ObjectStringEquals(Me.m__ItemDescriptionOriginal, dsDefault.Db.GetString(dataReader, 2))) OrElse _
              Not (Me.m__ItemPriceOriginal.Equals(GetNullableDecimal(dataReader, 3))) OrElse _
              Not (StringUtil.ObjectStringEquals(Me.m__ItemNoteOriginal, dsDefault.Db.GetString(dataReader, 4))) OrElse _
              Not (Me.m__ItemIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(dataReader, 5)))) Then
                Me._Condition = True
            End If

            ' This second half of the comparison runs only when the first half found no
            ' difference.
            If Not Me._Condition AndAlso _
              (Not (Me.m__ItemIsTaxableOriginal.Equals(dsDefault.Db.GetBoolean(dataReader, 6))) OrElse _
              Not (Me.m__CompanyIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 7))) OrElse _
              Not (Me.m__WarrantyIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 8))) OrElse _
              Not (Me.m__LeadTimeIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 9))) OrElse _
              Not (Me.m__ItemTypeIDOriginal.Equals(GetNullableInt64(dataReader, 10)))) Then
                Me._Condition = True
            End If

            If Me._Condition Then

                dataReader.Close()
                Throw New qItemDataChangedException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("waschg"), Me.resourceManagerTables.GetString("qItem")))

            End If

            dataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Inserts the row and copies the identity value back into ItemID. qItemUpdating is raised
    ''' before the parameters are bound, so any change a handler makes to the row is what gets
    ''' written.
    ''' </summary>
    Private Sub InsertQitem()

        CheckOptimisticConcurrencyQitem()
        AfterConfirmQitem()

        ' ItemID is left out so the database assigns it. SCOPE_IDENTITY returns it in the same
        ' batch as a numeric value, hence GetDecimal followed by CLng.
        Dim cmdInsert As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [qItem] ([ItemCode], [ItemDescription], [ItemPrice], [ItemNote], [ItemIsActive], [ItemIsTaxable], [CompanyID], [WarrantyID], [LeadTimeID], [ItemTypeID]) VALUES (@ItemCode, @ItemDescription, @ItemPrice, @ItemNote, @ItemIsActive, @ItemIsTaxable, @CompanyID, @WarrantyID, @LeadTimeID, @ItemTypeID); SELECT SCOPE_IDENTITY()", False)
        If cmdInsert.IDbCommand.Parameters.Count = 0 Then

            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCode", DbType.AnsiString, 500))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemDescription", DbType.AnsiString, 500))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPrice", DbType.Currency))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemNote", DbType.AnsiString, 500))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemIsActive", DbType.Boolean))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemIsTaxable", DbType.Boolean))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))

        End If
        ' The code below depends on these two flags, testing ForeignKeyError and DupKey after
        ' FetchData.
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or ErrorMask.ForeignKeyNotFound
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or ErrorMask.DuplicateKey

        cmdInsert.SetParameter(0, Me.rowqItem.Item("ItemCode"))
        cmdInsert.SetParameter(1, Me.rowqItem.Item("ItemDescription"))
        cmdInsert.SetParameter(2, Me.rowqItem.Item("ItemPrice"))
        cmdInsert.SetParameter(3, Me.rowqItem.Item("ItemNote"))
        cmdInsert.SetParameter(4, Me.rowqItem.Item("ItemIsActive"))
        cmdInsert.SetParameter(5, Me.rowqItem.Item("ItemIsTaxable"))
        cmdInsert.SetParameter(6, Me.rowqItem.Item("CompanyID"))
        cmdInsert.SetParameter(7, Me.rowqItem.Item("WarrantyID"))
        cmdInsert.SetParameter(8, Me.rowqItem.Item("LeadTimeID"))
        cmdInsert.SetParameter(9, Me.rowqItem.Item("ItemTypeID"))

        Dim autoIncReader As IDataReader = cmdInsert.FetchData()
        ' ItemID is read only when the insert succeeded, so after a failure the row keeps the ID
        ' it had. The reader is closed before any exception is thrown.
        If Not cmdInsert.ForeignKeyError AndAlso Not cmdInsert.DupKey Then
            Me.rowqItem.ItemID = CLng(autoIncReader.GetDecimal(0))
        End If
        If autoIncReader IsNot Nothing Then
            autoIncReader.Close()
        End If

        ' A duplicate key becomes a plain ConstraintException, which Update's Catch turns into a
        ' rollback.
        If cmdInsert.DupKey Then
            Throw New ConstraintException()
        End If

        ' This branch never returns normally, because CheckIntegrityErrorsQitem always throws.
        If cmdInsert.ForeignKeyError Then
            CheckIntegrityErrorsQitem()
        End If

        'Generate the event.
        Me.OnqItemUpdated(New qItemEventArgs(rowqItem, StatementType.Insert))
        EndLevelQitem()
    End Sub


    ''' <summary>
    ''' Writes all ten non-key columns, changed or not, to the row with this ItemID. A row that
    ''' another session deleted has already failed the concurrency check, since its lock read found
    ''' no row.
    ''' </summary>
    Private Sub UpdateQitem()
        CheckOptimisticConcurrencyQitem()
        AfterConfirmQitem()
        Dim cmdUpdate As ReadWriteCommand = connDefault.GetCommand("UPDATE [qItem] SET [ItemCode]=@ItemCode, [ItemDescription]=@ItemDescription, [ItemPrice]=@ItemPrice, [ItemNote]=@ItemNote, [ItemIsActive]=@ItemIsActive, [ItemIsTaxable]=@ItemIsTaxable, [CompanyID]=@CompanyID, [WarrantyID]=@WarrantyID, [LeadTimeID]=@LeadTimeID, [ItemTypeID]=@ItemTypeID  WHERE [ItemID] = @ItemID", False)
        If cmdUpdate.IDbCommand.Parameters.Count = 0 Then
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemCode", DbType.AnsiString, 500))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemDescription", DbType.AnsiString, 500))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemPrice", DbType.Currency))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemNote", DbType.AnsiString, 500))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemIsActive", DbType.Boolean))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemIsTaxable", DbType.Boolean))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
            ' @ItemID is added last, so index 10 in SetParameter below binds the WHERE clause.
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        ' Only foreign key failures are flagged, because ItemID is never written by this
        ' statement.
        cmdUpdate.ErrorMask = cmdUpdate.ErrorMask Or ErrorMask.ForeignKeyNotFound
        cmdUpdate.SetParameter(0, Me.rowqItem.Item("ItemCode"))
        cmdUpdate.SetParameter(1, Me.rowqItem.Item("ItemDescription"))
        cmdUpdate.SetParameter(2, Me.rowqItem.Item("ItemPrice"))
        cmdUpdate.SetParameter(3, Me.rowqItem.Item("ItemNote"))
        cmdUpdate.SetParameter(4, Me.rowqItem.Item("ItemIsActive"))
        cmdUpdate.SetParameter(5, Me.rowqItem.Item("ItemIsTaxable"))
        cmdUpdate.SetParameter(6, Me.rowqItem.Item("CompanyID"))
        cmdUpdate.SetParameter(7, Me.rowqItem.Item("WarrantyID"))
        cmdUpdate.SetParameter(8, Me.rowqItem.Item("LeadTimeID"))
        cmdUpdate.SetParameter(9, Me.rowqItem.Item("ItemTypeID"))
        cmdUpdate.SetParameter(10, Me.rowqItem.Item("ItemID"))
        cmdUpdate.ExecuteStmt()

        If cmdUpdate.ForeignKeyError Then
            CheckIntegrityErrorsQitem()
        End If

        'Generate the event.
        Me.OnqItemUpdated(New qItemEventArgs(rowqItem, StatementType.Update))
        EndLevelQitem()
    End Sub
    ''' <summary>
    ''' Sets Gx_mode to Delete first, so the concurrency check runs and qItemUpdating reports a
    ''' delete. The row used is the one ReadRowQitem substituted for the deleted row.
    ''' </summary>
    Private Sub Delete()
        Me.Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyQitem()
        AfterConfirmQitem()

        Dim cmdDelete As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [qItem]  WHERE [ItemID] = @ItemID", False)
        If cmdDelete.IDbCommand.Parameters.Count = 0 Then cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmdDelete.ErrorMask = cmdDelete.ErrorMask Or ErrorMask.ForeignKeyNotFound

        cmdDelete.SetParameter(0, Me.rowqItem.Item("ItemID"))
        cmdDelete.ExecuteStmt()

        ' On delete, a foreign key failure means another table still refers to the item.
        ' CheckDeleteErrorsQitem throws only when a qQuoteItem row refers to it; otherwise
        ' execution goes on to the events.
        If cmdDelete.ForeignKeyError Then
            CheckDeleteErrorsQitem()
        End If

        'Generate the event.
        Me.OnqItemUpdated(New qItemEventArgs(rowqItem, StatementType.Delete))
        ' The row in hand is marked deleted only after qItemUpdated has seen it.
        Me.rowqItem.Delete()
        ' Gx_mode is already Delete here, so saving and restoring it around EndLevelQitem leaves
        ' it unchanged.
        Me.sMode28 = Me.Gx_mode
        Me.Gx_mode = StatementType.Delete
        EndLevelQitem()
        Me.Gx_mode = Me.sMode28
    End Sub

    ''' <summary>
    ''' TOP 1 is enough because only existence matters. The message comes from the 'del' resource
    ''' with the literal table name, formatted with the current culture.
    ''' </summary>
    Private Sub CheckDeleteErrorsQitem()

        Dim cmdForeignKey As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [QuoteItemID] FROM [qQuoteItem] WITH (NOLOCK) WHERE [ItemID] = @ItemID ", False)
        If cmdForeignKey.IDbCommand.Parameters.Count = 0 Then cmdForeignKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmdForeignKey.SetParameter(0, Me.rowqItem.Item("ItemID"))
        Dim dataReader As IDataReader = cmdForeignKey.FetchData()
        If cmdForeignKey.HasMoreRows Then
            dataReader.Close()
            Throw New qQuoteItemInvalidDeleteException(String.Format(Me.resourceManager.GetString("del"), "qQuoteItem"))
        End If
        dataReader.Close()

    End Sub

    ''' <summary>
    ''' Closes each write by clearing IsModified; every write method calls it last.
    ''' </summary>
    Private Sub EndLevelQitem()
        Me.IsModified = 0

    End Sub

    ''' <summary>
    ''' Builds one of three queries. When maxRows is zero or more and startRow is 0, it uses TOP
    ''' maxRows. When maxRows is zero or more and startRow is above 0, it uses a ROW_NUMBER window
    ''' over ItemID. When maxRows is negative, there is no limit. Only integers are concatenated
    ''' into the SQL; the filter value always goes in as a parameter. The first row, if any, is
    ''' copied by ScanLoadQitem, and LoadDataQitem then adds the rows.
    ''' </summary>
    Private Sub ScanByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[ItemID] = @ItemID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString28 & "  FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
            Else
                ' For startRow 20 and maxRows 10 the window is DK_PAGENUM 21 to 30. The outer
                ' SELECT * adds DK_PAGENUM as column 11, which ScanLoadQitem never reads.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString28 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[ItemID] )" & " AS DK_PAGENUM  " & " FROM [qItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString28 & " FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
        End If

        cmqItemSelect8 = connDefault.GetCommand(Me.scmdbuf, False)
        If cmqItemSelect8.IDbCommand.Parameters.Count = 0 Then cmqItemSelect8.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        cmqItemSelect8.SetParameter(0, Me.rowqItem.Item("ItemID"))

        qItemSelect8 = cmqItemSelect8.FetchData()
        ' RcdFound28 is cleared so that ScanLoadQitem alone decides, from HasMoreRows after
        ' FetchData, whether a first row exists.
        Me.RcdFound28 = 0
        ScanLoadQitem()
        Me.LoadDataQitem(maxRows)

    End Sub

    ''' <summary>
    ''' Same three-way query choice as ScanByItemID, filtered on ItemTypeID and bound from the
    ''' prepared row.
    ''' </summary>
    Private Sub ScanByItemTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[ItemTypeID] = @ItemTypeID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString28 & "  FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString28 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[ItemID] )" & " AS DK_PAGENUM  " & " FROM [qItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString28 & " FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
        End If

        cmqItemSelect8 = connDefault.GetCommand(Me.scmdbuf, False)
        If cmqItemSelect8.IDbCommand.Parameters.Count = 0 Then cmqItemSelect8.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
        cmqItemSelect8.SetParameter(0, Me.rowqItem.Item("ItemTypeID"))

        qItemSelect8 = cmqItemSelect8.FetchData()
        Me.RcdFound28 = 0
        ScanLoadQitem()
        Me.LoadDataQitem(maxRows)

    End Sub

    ''' <summary>
    ''' Same query shapes, filtered on LeadTimeID.
    ''' </summary>
    Private Sub ScanByLeadTimeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[LeadTimeID] = @LeadTimeID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString28 & "  FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString28 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[ItemID] )" & " AS DK_PAGENUM  " & " FROM [qItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString28 & " FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
        End If

        cmqItemSelect8 = connDefault.GetCommand(Me.scmdbuf, False)
        If cmqItemSelect8.IDbCommand.Parameters.Count = 0 Then cmqItemSelect8.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        cmqItemSelect8.SetParameter(0, Me.rowqItem.Item("LeadTimeID"))

        qItemSelect8 = cmqItemSelect8.FetchData()
        Me.RcdFound28 = 0
        ScanLoadQitem()
        Me.LoadDataQitem(maxRows)

    End Sub

    ''' <summary>
    ''' Same query shapes, filtered on WarrantyID.
    ''' </summary>
    Private Sub ScanByWarrantyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[WarrantyID] = @WarrantyID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString28 & "  FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString28 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[ItemID] )" & " AS DK_PAGENUM  " & " FROM [qItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString28 & " FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
        End If

        cmqItemSelect8 = connDefault.GetCommand(Me.scmdbuf, False)
        If cmqItemSelect8.IDbCommand.Parameters.Count = 0 Then cmqItemSelect8.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WarrantyID", DbType.Int64))
        cmqItemSelect8.SetParameter(0, Me.rowqItem.Item("WarrantyID"))

        qItemSelect8 = cmqItemSelect8.FetchData()
        Me.RcdFound28 = 0
        ScanLoadQitem()
        Me.LoadDataQitem(maxRows)

    End Sub

    ''' <summary>
    ''' Same query shapes, filtered on CompanyID; it serves both FillByCompanyID and its paged
    ''' variant.
    ''' </summary>
    Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString28 & "  FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString28 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[ItemID] )" & " AS DK_PAGENUM  " & " FROM [qItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString28 & " FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
        End If

        cmqItemSelect8 = connDefault.GetCommand(Me.scmdbuf, False)
        If cmqItemSelect8.IDbCommand.Parameters.Count = 0 Then cmqItemSelect8.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        cmqItemSelect8.SetParameter(0, Me.rowqItem.Item("CompanyID"))

        qItemSelect8 = cmqItemSelect8.FetchData()
        Me.RcdFound28 = 0
        ScanLoadQitem()
        Me.LoadDataQitem(maxRows)

    End Sub

    ''' <summary>
    ''' The empty m_WhereString makes all three query shapes read the whole table, so no parameter
    ''' is added.
    ''' </summary>
    Private Sub ScanStartQitem(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString28 & "  FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString28 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[ItemID] )" & " AS DK_PAGENUM  " & " FROM [qItem] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString28 & " FROM [qItem] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ItemID] "
        End If

        cmqItemSelect8 = connDefault.GetCommand(Me.scmdbuf, False)
        qItemSelect8 = cmqItemSelect8.FetchData()
        Me.RcdFound28 = 0
        ScanLoadQitem()
        Me.LoadDataQitem(maxRows)

    End Sub

    ''' <summary>
    ''' Advances the open reader and stores whether a row came back in HasMoreRows, which
    ''' ScanLoadQitem tests. RcdFound28 is reset so that it reads 0 once the reader is exhausted.
    ''' </summary>
    Private Sub ScanNextQitem()
        cmqItemSelect8.HasMoreRows = qItemSelect8.Read()
        Me.RcdFound28 = 0
        ScanLoadQitem()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowqItem by ordinal when HasMoreRows is true; otherwise
    ''' RcdFound28 stays 0. ItemPrice and ItemTypeID go through the nullable helpers, and the other
    ''' columns use the DataStore's typed getters.
    ''' </summary>
    Private Sub ScanLoadQitem()

        Me.Gx_mode = StatementType.Select
        If cmqItemSelect8.HasMoreRows Then

            Me.RcdFound28 = 1
            Me.rowqItem.Item("ItemID") = dsDefault.Db.GetInt64(qItemSelect8, 0)
            Me.rowqItem.Item("ItemCode") = dsDefault.Db.GetString(qItemSelect8, 1)
            Me.rowqItem.Item("ItemDescription") = dsDefault.Db.GetString(qItemSelect8, 2)
            Me.rowqItem.Item("ItemPrice") = GetNullableDecimal(qItemSelect8, 3)
            Me.rowqItem.Item("ItemNote") = dsDefault.Db.GetString(qItemSelect8, 4)
            Me.rowqItem.Item("ItemIsActive") = dsDefault.Db.GetBoolean(qItemSelect8, 5)
            Me.rowqItem.Item("ItemIsTaxable") = dsDefault.Db.GetBoolean(qItemSelect8, 6)
            Me.rowqItem.Item("CompanyID") = dsDefault.Db.GetInt64(qItemSelect8, 7)
            Me.rowqItem.Item("WarrantyID") = dsDefault.Db.GetInt64(qItemSelect8, 8)
            Me.rowqItem.Item("LeadTimeID") = dsDefault.Db.GetInt64(qItemSelect8, 9)
            Me.rowqItem.Item("ItemTypeID") = GetNullableInt64(qItemSelect8, 10)
        End If

    End Sub

    ''' <summary>
    ''' Closes the scan reader. LoadDataQitem calls it after the loop, whether or not any rows were
    ''' read.
    ''' </summary>
    Private Sub ScanEndQitem()

        qItemSelect8.Close()
    End Sub

    ''' <summary>
    ''' Raises qItemUpdating with the current row and mode. Each write method calls it after the
    ''' concurrency check and before its statement.
    ''' </summary>
    Private Sub AfterConfirmQitem()

        Me.OnqItemUpdating(New qItemEventArgs(rowqItem, Me.Gx_mode))
    End Sub

    ''' <summary>
    ''' New detached row for the next read. The row created after the last read is never added to
    ''' the table.
    ''' </summary>
    Private Sub CreateNewRowQitem()
        Me.rowqItem = Me.qItemSet.qItem.NewqItemRow()
    End Sub

    ''' <summary>
    ''' BeginLoadData suspends notifications, index upkeep and constraint checks while rows are
    ''' appended. EndLoadData turns them back on and can throw ConstraintException if the loaded
    ''' rows break a constraint. EnforceConstraints is saved and restored around the load.
    ''' </summary>
    Private Sub LoadChildQitem(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowQitem()
        Dim constraintsEnabled As Boolean = Me.qItemSet.EnforceConstraints
        Me.qItemSet.qItem.BeginLoadData()
        ScanStartQitem(startRow, maxRows)
        Me.qItemSet.qItem.EndLoadData()
        Me.qItemSet.EnforceConstraints = constraintsEnabled
    End Sub

    ''' <summary>
    ''' Adds rows while the reader has them and rowCount has not reached maxRows; with maxRows -1
    ''' the count never matches, so only the end of the reader stops the loop. Example with maxRows
    ''' 3 and three rows: rows 1 to 3 are added, the third ScanNextQitem finds nothing and leaves
    ''' RcdFound28 at 0, and rowCount 3 sets it back to 1.
    ''' </summary>
    Private Sub LoadDataQitem(ByVal maxRows As Integer)
        Dim rowCount As Integer = 0
        If Me.RcdFound28 <> 0 Then
            ScanLoadQitem()
            While (Me.RcdFound28 <> 0 AndAlso rowCount <> maxRows)
                rowCount = rowCount + 1
                LoadRowQitem()
                CreateNewRowQitem()
                ScanNextQitem()
            End While
        End If
        If rowCount > 0 Then
            Me.RcdFound28 = 1
        End If
        ScanEndQitem()
        ' rowqItem ends on the table's last row, so after a fill it points into the set rather
        ' than at the unused detached row.
        If Me.qItemSet.qItem.Count > 0 Then
            Me.rowqItem = Me.qItemSet.qItem.Item(Me.qItemSet.qItem.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Unlike LoadChildQitem, this creates no row: the caller's prepared row carrying ItemID
    ''' becomes the first loaded row. Constraints are saved and restored around the load in the same
    ''' way.
    ''' </summary>
    Private Sub LoadByItemID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim constraintsEnabled As Boolean = Me.qItemSet.EnforceConstraints
        Me.qItemSet.qItem.BeginLoadData()
        ScanByItemID(startRow, maxRows)
        Me.qItemSet.qItem.EndLoadData()
        Me.qItemSet.EnforceConstraints = constraintsEnabled

        If Me.qItemSet.qItem.Count > 0 Then
            Me.rowqItem = Me.qItemSet.qItem.Item(Me.qItemSet.qItem.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Company load around ScanByCompanyID, relying on the caller's prepared row for CompanyID.
    ''' </summary>
    Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim constraintsEnabled As Boolean = Me.qItemSet.EnforceConstraints
        Me.qItemSet.qItem.BeginLoadData()
        ScanByCompanyID(startRow, maxRows)
        Me.qItemSet.qItem.EndLoadData()
        Me.qItemSet.EnforceConstraints = constraintsEnabled

        If Me.qItemSet.qItem.Count > 0 Then
            Me.rowqItem = Me.qItemSet.qItem.Item(Me.qItemSet.qItem.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Warranty load. The row prepared by FillByWarrantyID or FillPageByWarrantyID must already
    ''' hold WarrantyID.
    ''' </summary>
    Private Sub LoadByWarrantyID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim constraintsEnabled As Boolean = Me.qItemSet.EnforceConstraints
        Me.qItemSet.qItem.BeginLoadData()
        ScanByWarrantyID(startRow, maxRows)
        Me.qItemSet.qItem.EndLoadData()
        Me.qItemSet.EnforceConstraints = constraintsEnabled

        If Me.qItemSet.qItem.Count > 0 Then
            Me.rowqItem = Me.qItemSet.qItem.Item(Me.qItemSet.qItem.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Lead time load, with the same reliance on the prepared row.
    ''' </summary>
    Private Sub LoadByLeadTimeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim constraintsEnabled As Boolean = Me.qItemSet.EnforceConstraints
        Me.qItemSet.qItem.BeginLoadData()
        ScanByLeadTimeID(startRow, maxRows)
        Me.qItemSet.qItem.EndLoadData()
        Me.qItemSet.EnforceConstraints = constraintsEnabled

        If Me.qItemSet.qItem.Count > 0 Then
            Me.rowqItem = Me.qItemSet.qItem.Item(Me.qItemSet.qItem.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Item type load, with the same reliance on the prepared row.
    ''' </summary>
    Private Sub LoadByItemTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim constraintsEnabled As Boolean = Me.qItemSet.EnforceConstraints
        Me.qItemSet.qItem.BeginLoadData()
        ScanByItemTypeID(startRow, maxRows)
        Me.qItemSet.qItem.EndLoadData()
        Me.qItemSet.EnforceConstraints = constraintsEnabled

        If Me.qItemSet.qItem.Count > 0 Then
            Me.rowqItem = Me.qItemSet.qItem.Item(Me.qItemSet.qItem.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Appends rowqItem to the qItem table, where it enters the Added state until the fill's
    ''' AcceptChanges.
    ''' </summary>
    Private Sub AddRowQitem()

        Me.qItemSet.qItem.AddqItemRow(Me.rowqItem)
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Raised after each insert, update or delete statement succeeds, but before the transaction
    ''' commits. The args carry the row and the statement kind.
    ''' </summary>
    Public Event qItemUpdated As qItemUpdateEventHandler

    Private Sub OnqItemUpdated(ByVal e As qItemEventArgs)
        RaiseEvent qItemUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each write statement, with the statement kind taken from Gx_mode.
    ''' </summary>
    Public Event qItemUpdating As qItemUpdateEventHandler

    Private Sub OnqItemUpdating(ByVal e As qItemEventArgs)
        RaiseEvent qItemUpdating(Me, e)
    End Sub

#End Region

    ''' <summary>
    ''' Disposes the call's DataStore. Each public method calls it, mostly from Finally, and the
    ''' next call builds a new DataStore in InitializeMembers.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table names for messages come from this assembly's 'Tables' resources; message formats
        ' come from Deklarit's shared resource manager.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound28 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Placeholders only: ReadRowQitem overwrites every original before a row is written.
        m__ItemCodeOriginal = New System.Object
        m__ItemDescriptionOriginal = New System.Object
        m__ItemPriceOriginal = New System.Object
        m__ItemNoteOriginal = New System.Object
        m__ItemIsActiveOriginal = New System.Object
        m__ItemIsTaxableOriginal = New System.Object
        m__CompanyIDOriginal = New System.Object
        m__WarrantyIDOriginal = New System.Object
        m__LeadTimeIDOriginal = New System.Object
        m__ItemTypeIDOriginal = New System.Object
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' An explicitly set transaction is kept while it is open. Otherwise, or once it has
        ' ended, the one stored in the thread's named data slot, if any, is used, so this adapter
        ' joins a transaction already open on the thread.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub

    ''' <summary>
    ''' Event data holding the row and the statement kind. Row has a setter, but the adapter never
    ''' reads the args back, so replacing the row has no effect on the write.
    ''' </summary>
    Public Class qItemEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As qItemDataSet.qItemRow

        Public Sub New(ByVal row As qItemDataSet.qItemRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As qItemDataSet.qItemRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As qItemDataSet.qItemRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Raised by Fill(dataSet, itemID) when no row has the ID. The protected SerializationInfo
    ''' constructor lets this serializable exception be rebuilt on deserialization, and every
    ''' exception class below has the same four constructors.
    ''' </summary>
    <Serializable()> _
    Public Class qItemNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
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
    ''' Raised by CheckIntegrityErrorsQitem when a nonzero ItemTypeID has no qItemType row.
    ''' </summary>
    <Serializable()> _
    Public Class qItemTypeForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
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
    ''' Raised when LeadTimeID has no qLeadTime row after the database reported a foreign key
    ''' failure.
    ''' </summary>
    <Serializable()> _
    Public Class qLeadTimeForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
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
    ''' Raised when WarrantyID has no qWarranty row after the database reported a foreign key
    ''' failure.
    ''' </summary>
    <Serializable()> _
    Public Class qWarrantyForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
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
    ''' Raised when CompanyID has no xCompanies row, the last parent checked.
    ''' </summary>
    <Serializable()> _
    Public Class xCompaniesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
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
    ''' Raised when the database reports a foreign key failure but all four parent rows exist.
    ''' Inside this class the short name refers to this type.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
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
    ''' Raised when the UPDLOCK read reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class qItemDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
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
    ''' Raised when the locked database row differs from the loaded original or no longer exists.
    ''' </summary>
    <Serializable()> _
    Public Class qItemDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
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
    ''' Raised when deleting an item that a qQuoteItem row still refers to.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteItemInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Public Sub New()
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
    ''' Handler signature shared by qItemUpdating and qItemUpdated; the sender is the adapter.
    ''' </summary>
    Public Delegate Sub qItemUpdateEventHandler(ByVal sender As Object, ByVal e As qItemEventArgs)

End Class
