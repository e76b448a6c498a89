Option Strict Off
Option Explicit On

Imports Deklarit.Utils
Imports Deklarit.Utils.ExceptionUtil
Imports System.Data.SqlClient
Imports System.Data
Imports System.Threading

''' <summary>
''' Loads xContacts rows into a typed xContactsDataSet and writes changes back. Working state lives
''' in fields and each public call makes and disposes its own DataStore, so one instance must not
''' serve two calls at once.
''' </summary>
Public Class xContactsDataAdapter
    Implements System.Data.IDataAdapter, IxContactsDataAdapter

    Private xContactsSet As xContactsDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction          ' the current transaction

    ''' <summary>
    ''' The row being loaded or written; scans read their filter value from it, so it must hold that
    ''' value before a scan starts.
    ''' </summary>
    Private rowxContacts As xContactsDataSet.xContactsRow
    Private fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' The column order here fixes the reader ordinals used by ScanLoadXcontacts.
    ''' </summary>
    Private ReadOnly m_SelectString15 As String = "TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[ContactInitials], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote], TM1.[ContactIsActive], TM1.[SalutationID], TM1.[CompanyID], TM1.[DepartmentID], TM1.[ContactPicture]"
    Public Event xContactsUpdated As xContactsUpdateEventHandler
    Public Event xContactsUpdating As xContactsUpdateEventHandler
    ''' <summary>
    ''' 1 when the last scan step or load found a row, 0 otherwise.
    ''' </summary>
    Private RcdFound15 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private _Condition As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmxContactsSelect1 As Deklarit.Data.ReadWriteCommand
    Private xContactsSelect1 As System.Data.IDataReader
    Private cmxContactsSelect2 As Deklarit.Data.ReadWriteCommand
    Private xContactsSelect2 As System.Data.IDataReader
    Private cmxContactsSelect3 As Deklarit.Data.ReadWriteCommand
    Private xContactsSelect3 As System.Data.IDataReader
    Private cmxContactsSelect4 As Deklarit.Data.ReadWriteCommand
    Private xContactsSelect4 As System.Data.IDataReader
    Private cmxContactsSelect7 As Deklarit.Data.ReadWriteCommand
    Private xContactsSelect7 As System.Data.IDataReader
    Private Gx_mode As System.Data.StatementType
    Private sMode15 As System.Data.StatementType

    Private m__ContactCodeOriginal As Object
    Private m__ContactPositionOriginal As Object
    Private m__ContactFirstNameOriginal As Object
    Private m__ContactLastNameOriginal As Object
    Private m__ContactInitialsOriginal As Object
    Private m__ContactPhone1Original As Object
    Private m__ContactPhone2Original As Object
    Private m__ContactMobileOriginal As Object
    Private m__ContactFaxOriginal As Object
    Private m__ContactEmailOriginal As Object
    Private m__ContactNoteOriginal As Object
    Private m__ContactIsActiveOriginal As Object
    Private m__ContactPictureOriginal As Object
    Private m__SalutationIDOriginal As Object
    Private m__CompanyIDOriginal As Object
    Private m__DepartmentIDOriginal As Object

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Every public entry point calls this first, so each call gets a new DataStore and reset
    ''' working fields, and Cleanup disposes that store at the end. The fill methods replace the
    ''' data set made here with the caller's.
    ''' </summary>
    Private Sub InitializeMembers()
        xContactsSet = New xContactsDataSet()

        ' Resets the row flag and the original-value fields and may take the thread's transaction.
        Initialize()

        ' Acquire a DataStore instance
        ' This is one of the root objects you need.  
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter is ignored; the getter always answers Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Will just map everything as is.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' No effect. Just returns Passthrough.
        End Set
    End Property

    ''' <summary>
    ''' The setter is ignored; the getter always answers Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' We're Responsible for mapping our fields.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' No effect. Just returns Ignore.
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection on every call, so mappings added to it are lost; this class maps its
    ''' own fields.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tableMappingColl As System.Data.Common.DataTableMappingCollection

            tableMappingColl = New System.Data.Common.DataTableMappingCollection()
            TableMappings = tableMappingColl
        End Get
    End Property

    ''' <summary>
    ''' schemaType is ignored and no schema is added; the result is the tables already in dataSet,
    ''' empty when it has none.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(tables, 0)
        FillSchema = tables

    End Function

    ''' <summary>
    ''' CLng throws InvalidCastException when ContactID is DBNull; the overload called throws when
    ''' no contact has that id.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xContactsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("ContactID")))
    End Function

    ''' <summary>
    ''' Same rules as the IDataRecord overload: ContactID must be non-null and must exist.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xContactsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("ContactID")))
    End Function

    ''' <summary>
    ''' Throws xContactsNotFoundException when no row has this id; otherwise always returns 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xContactsDataSet, ByVal contactID As Int64) As Integer Implements IxContactsDataAdapter.Fill
        If Not FillByContactID(dataSet, contactID) Then
            Throw New xContactsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Once GetFillParameters has been called and its Value set, this overload loads only the contact whose id is in
    ''' that parameter's Value, which must parse as Int64; otherwise all contacts are
    ''' loaded. The result is always 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As xContactsDataSet) As Integer Implements IxContactsDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()

                ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                ' Set the data set.
                xContactsSet = dataSet

                ' Perform the load of the data.
                LoadChildXcontacts(0, -1)

                ' Accept the changes.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns True when at least one row with this id was added to dataSet.
    ''' </summary>
    Public Overridable Function FillByContactID(ByVal dataSet As xContactsDataSet, ByVal contactID As Int64) As Boolean Implements IxContactsDataAdapter.FillByContactID
        ' Initialize.
        InitializeMembers()
        Try

        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Set the data set.
        xContactsSet = dataSet

        ' Setup the environment. Create a row to add.
        rowxContacts = xContactsSet.xContacts.NewxContactsRow()

        ' This row carries the search key; when a match exists it becomes the first loaded row,
        ' and with no match it is never added to the table.
        rowxContacts.ContactID = contactID

        ' Perform the load of the data.
            ' AcceptChanges below marks every row of the data set Unchanged, including edits made
            ' before this call that were not yet saved.
            LoadByContactID(0, -1)

            ' Accept the changes.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' Was the row found?  
        If RcdFound15 = 0 Then
            ' False means the data set gained no row for this id.
            Return False
        End If

        Return True
    End Function

    Public Overridable Function FillByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Int64) As Integer Implements IxContactsDataAdapter.FillByCompanyID
        ' Initialize.
        InitializeMembers()
        Try

        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Set the data set.
        xContactsSet = dataSet

        ' Setup the environment. Create a row to add.
        rowxContacts = xContactsSet.xContacts.NewxContactsRow()

        ' As in FillByContactID, the key-holder row becomes the first loaded row when any contact
        ' matches.
        rowxContacts.CompanyID = companyID

        ' Perform the load of the data.
            LoadByCompanyID(0, -1)

            ' Accept the changes.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow counts rows to skip and maxRows is the page size; a negative maxRows loads every
    ''' match. The result is always 0.
    ''' </summary>
    Public Overridable Function FillPageByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageByCompanyID
        ' Initialize.
        InitializeMembers()
        Try

        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Set the data set.
        xContactsSet = dataSet

        ' Setup the environment. Create a row to add.
        rowxContacts = xContactsSet.xContacts.NewxContactsRow()

        rowxContacts.CompanyID = companyID

        ' Perform the load of the data.
            LoadByCompanyID(startRow, maxRows)

            ' Accept the changes.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The count reads WITH (NOLOCK), so it can include rows of uncommitted transactions and
    ''' disagree with a fill that follows.
    ''' </summary>
    Public Overridable Function GetRecordCountByCompanyID(ByVal companyID As Int64) As Integer Implements IxContactsDataAdapter.GetRecordCountByCompanyID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByCompanyID(companyID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByCompanyID(ByVal companyID As Int64) As Integer
        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Get the command from the connection.
        cmxContactsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContacts] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxContactsSelect1.IDbCommand.Parameters.Count = 0) Then
            cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxContactsSelect1.SetParameter(0, companyID)

        ' Perform the search.
        xContactsSelect1 = cmxContactsSelect1.FetchData()

        ' Check for null returned (means no values found.) If a null value is returned we will just zero the record count.
        If xContactsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            ' COUNT(*) yields int in SQL Server, matching GetInt32.
            recordCount = xContactsSelect1.GetInt32(0)
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xContactsSelect1.Close()

        ' Return the record count.
        Return recordCount
    End Function

    Public Overridable Function FillBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Int64) As Integer Implements IxContactsDataAdapter.FillBySalutationID
        ' Initialize.
        InitializeMembers()
        Try

        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Set the data set.
        xContactsSet = dataSet

        ' Setup the environment. Create a row to add.
        rowxContacts = xContactsSet.xContacts.NewxContactsRow()

        rowxContacts.SalutationID = salutationID

        ' Perform the load of the data.
            LoadBySalutationID(0, -1)

            ' Accept the changes.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paging follows ScanBySalutationID; the result is always 0.
    ''' </summary>
    Public Overridable Function FillPageBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageBySalutationID
        ' Initialize.
        InitializeMembers()
        Try

        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Set the data set.
        xContactsSet = dataSet

        ' Setup the environment. Create a row to add.
        rowxContacts = xContactsSet.xContacts.NewxContactsRow()

        rowxContacts.SalutationID = salutationID

        ' Perform the load of the data.
            LoadBySalutationID(startRow, maxRows)

            ' Accept the changes.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCountBySalutationID(ByVal salutationID As Int64) As Integer Implements IxContactsDataAdapter.GetRecordCountBySalutationID
        Try
            InitializeMembers()
            Return GetInternalRecordCountBySalutationID(salutationID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountBySalutationID(ByVal salutationID As Int64) As Integer
        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Get the command from the connection.
        cmxContactsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContacts] WITH (NOLOCK) WHERE [SalutationID] = @SalutationID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxContactsSelect2.IDbCommand.Parameters.Count = 0) Then
            cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxContactsSelect2.SetParameter(0, salutationID)

        ' Perform the search.
        xContactsSelect2 = cmxContactsSelect2.FetchData()

        ' Check for null returned (means no values found.) If a null value is returned we will just zero the record count.
        If xContactsSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xContactsSelect2.GetInt32(0)
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xContactsSelect2.Close()

        ' Return the record count.
        Return recordCount
    End Function

    Public Overridable Function FillByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Int64) As Integer Implements IxContactsDataAdapter.FillByDepartmentID
        ' Initialize.
        InitializeMembers()
        Try

        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Set the data set.
        xContactsSet = dataSet

        ' Setup the environment. Create a row to add.
        rowxContacts = xContactsSet.xContacts.NewxContactsRow()

        rowxContacts.DepartmentID = departmentID

        ' Perform the load of the data.
            LoadByDepartmentID(0, -1)

            ' Accept the changes.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paging follows ScanByDepartmentID; the result is always 0.
    ''' </summary>
    Public Overridable Function FillPageByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPageByDepartmentID
        ' Initialize.
        InitializeMembers()
        Try

        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Set the data set.
        xContactsSet = dataSet

        ' Setup the environment. Create a row to add.
        rowxContacts = xContactsSet.xContacts.NewxContactsRow()

        rowxContacts.DepartmentID = departmentID

        ' Perform the load of the data.
            LoadByDepartmentID(startRow, maxRows)

            ' Accept the changes.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCountByDepartmentID(ByVal departmentID As Int64) As Integer Implements IxContactsDataAdapter.GetRecordCountByDepartmentID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByDepartmentID(departmentID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByDepartmentID(ByVal departmentID As Int64) As Integer
        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Get the command from the connection.
        cmxContactsSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContacts] WITH (NOLOCK) WHERE [DepartmentID] = @DepartmentID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxContactsSelect3.IDbCommand.Parameters.Count = 0) Then
            cmxContactsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxContactsSelect3.SetParameter(0, departmentID)

        ' Perform the search.
        xContactsSelect3 = cmxContactsSelect3.FetchData()

        ' Check for null returned (means no values found.) If a null value is returned we will just zero the record count.
        If xContactsSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xContactsSelect3.GetInt32(0)
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xContactsSelect3.Close()

        ' Return the record count.
        Return recordCount
    End Function

    ''' <summary>
    ''' For a DataSet of another type, a new typed set is filled with all contacts and merged in, so
    ''' matching tables receive the rows under Merge rules. The result is always 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IxContactsDataAdapter.Fill

        xContactsSet = TryCast(dataSet, xContactsDataSet)

        If Not xContactsSet Is Nothing Then
            Return Fill(xContactsSet)
        End If

        xContactsSet = New xContactsDataSet()
        Fill(xContactsSet)

        ' If we get a data set that is not an xContactsDataSet,
        ' do the best we can.
        dataSet.Merge(xContactsSet)
        Return 0

    End Function

    ''' <summary>
    ''' Pages over all contacts in ContactID order; a negative maxRows loads them all.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As xContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IxContactsDataAdapter.FillPage
        ' Initialize.
        InitializeMembers()
        Try

        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Set the data set.
        xContactsSet = dataSet

        ' Perform the load of the data.
            LoadChildXcontacts(startRow, maxRows)
            ' Accept the changes.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCount() As Integer Implements IxContactsDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        ' The datastore provides a connection that is not bound to the transaction scope. It is ReadWrite
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Get the command from the connection.
        cmxContactsSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [xContacts] WITH (NOLOCK) ", False)

        xContactsSelect4 = cmxContactsSelect4.FetchData()

        ' Check for null returned (means no values found.) If a null value is returned we will just zero the record count.
        If xContactsSelect4.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = xContactsSelect4.GetInt32(0)
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xContactsSelect4.Close()

        ' Return the record count.
        Return recordCount
    End Function

    ''' <summary>
    ''' The parameter is made once and kept; from then on the parameterless Fill(xContactsDataSet)
    ''' loads by its Value, so Value must be set before that Fill.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim providerFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As System.Data.Common.DbParameter = providerFactory.CreateParameter()
            parameter.ParameterName = "ContactID"
            parameter.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {parameter}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Writes every changed row of the typed set in one transaction: Added rows are inserted,
    ''' Deleted rows deleted, the others updated. Any exception rolls back all rows and is rethrown;
    ''' the result is always 0, not a row count.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IxContactsDataAdapter.Update
        ' CType throws InvalidCastException for a DataSet of any other type; only Nothing reaches
        ' the ArgumentException below.
        Dim updateSet As xContactsDataSet = CType(dataSet, xContactsDataSet)

        ' Do the global environmental initialization.
        InitializeMembers()
        xContactsSet = updateSet

        ' Create a connection.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not xContactsSet Is Nothing Then
            ' Use a transacted connection
            Try
                ' Begin a transaction on dsDefault.
                connDefault.BeginTransaction()

                For Each xContactsRow As xContactsDataSet.xContactsRow In xContactsSet.xContacts
                    rowxContacts = xContactsRow
                    ' Unchanged rows are skipped and get no concurrency check.
                    If Deklarit.Data.Helpers.IsRowChanged(rowxContacts) Then
                        ReadRowXcontacts()
                        If rowxContacts.RowState = DataRowState.Added Then
                            InsertXcontacts()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateXcontacts()
                            End If
                        End If
                    End If
                Next
                ' Commit the transaction on dsDefault.
                connDefault.Commit()
                ' Runs only after every row was written and committed; it drops deleted rows from
                ' the table and turns added and modified rows Unchanged, so a second Update call
                ' writes nothing.
                dataSet.AcceptChanges()
            Catch e As Exception
                ' A problem occurred. Rollback the transaction.
                connDefault.Rollback()
                Throw e
            Finally
                ' Runs on success and failure alike and disposes the DataStore made by
                ' InitializeMembers for this call.
                Cleanup()
            End Try
        Else
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    Private Sub LoadRowXcontacts()

        ' Add the row to the table.
        AddRowXcontacts()
    End Sub

    Private Sub ReadRowXcontacts()
        ' Gx_mode decides whether the concurrency check runs (not for Insert) and is the statement
        ' type passed to the Updating event.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowxContacts.RowState)

        ' Get all of the "original" values into special fields. The
        ' values are held in rowxContacts.Original in DataRowVersion.Original.
        ' If the mode is add or the row is just being added then the
        ' current values as represented in rowxContacts will be used.
        ' This logic makes it possible for us to check optimistic
        ' concurrency independent of whether or not the row is being added,
        ' Deleted or modified.
        If rowxContacts.RowState <> System.Data.DataRowState.Added Then
            ' For Modified and Deleted rows the Original version holds the values as loaded, and
            ' CheckOptimisticConcurrencyXcontacts compares them with the stored row, so a row
            ' changed in the database since it was loaded is rejected.
            m__ContactCodeOriginal = rowxContacts("ContactCode", System.Data.DataRowVersion.Original)
            m__ContactPositionOriginal = rowxContacts("ContactPosition", System.Data.DataRowVersion.Original)
            m__ContactFirstNameOriginal = rowxContacts("ContactFirstName", System.Data.DataRowVersion.Original)
            m__ContactLastNameOriginal = rowxContacts("ContactLastName", System.Data.DataRowVersion.Original)
            m__ContactInitialsOriginal = rowxContacts("ContactInitials", System.Data.DataRowVersion.Original)
            m__ContactPhone1Original = rowxContacts("ContactPhone1", System.Data.DataRowVersion.Original)
            m__ContactPhone2Original = rowxContacts("ContactPhone2", System.Data.DataRowVersion.Original)
            m__ContactMobileOriginal = rowxContacts("ContactMobile", System.Data.DataRowVersion.Original)
            m__ContactFaxOriginal = rowxContacts("ContactFax", System.Data.DataRowVersion.Original)
            m__ContactEmailOriginal = rowxContacts("ContactEmail", System.Data.DataRowVersion.Original)
            m__ContactNoteOriginal = rowxContacts("ContactNote", System.Data.DataRowVersion.Original)
            m__ContactIsActiveOriginal = rowxContacts("ContactIsActive", System.Data.DataRowVersion.Original)
            m__ContactPictureOriginal = rowxContacts("ContactPicture", System.Data.DataRowVersion.Original)
            m__SalutationIDOriginal = rowxContacts("SalutationID", System.Data.DataRowVersion.Original)
            m__CompanyIDOriginal = rowxContacts("CompanyID", System.Data.DataRowVersion.Original)
            m__DepartmentIDOriginal = rowxContacts("DepartmentID", System.Data.DataRowVersion.Original)
        Else
            ' Added rows have no Original version (reading it throws in ADO.NET), so the current
            ' values are taken; the concurrency check does nothing in Insert mode anyway.
            m__ContactCodeOriginal = rowxContacts("ContactCode")
            m__ContactPositionOriginal = rowxContacts("ContactPosition")
            m__ContactFirstNameOriginal = rowxContacts("ContactFirstName")
            m__ContactLastNameOriginal = rowxContacts("ContactLastName")
            m__ContactInitialsOriginal = rowxContacts("ContactInitials")
            m__ContactPhone1Original = rowxContacts("ContactPhone1")
            m__ContactPhone2Original = rowxContacts("ContactPhone2")
            m__ContactMobileOriginal = rowxContacts("ContactMobile")
            m__ContactFaxOriginal = rowxContacts("ContactFax")
            m__ContactEmailOriginal = rowxContacts("ContactEmail")
            m__ContactNoteOriginal = rowxContacts("ContactNote")
            m__ContactIsActiveOriginal = rowxContacts("ContactIsActive")
            m__ContactPictureOriginal = rowxContacts("ContactPicture")
            m__SalutationIDOriginal = rowxContacts("SalutationID")
            m__CompanyIDOriginal = rowxContacts("CompanyID")
            m__DepartmentIDOriginal = rowxContacts("DepartmentID")
        End If
        ' Only a DataRow in the Deleted state sets this flag; Update uses it to pick Delete over
        ' UpdateXcontacts for any row that is not Added.
        _Gxremove = (rowxContacts.RowState = System.Data.DataRowState.Deleted)
        If _Gxremove Then
            ' A Deleted row's current values cannot be read in ADO.NET, so rowxContacts is
            ' replaced by the row CloneOriginalDataRow returns from the original values;
            ' everything after this, including the key used by the concurrency check and the
            ' DELETE, reads from that row.
            rowxContacts = CType(DataSetUtil.CloneOriginalDataRow(rowxContacts), xContactsDataSet.xContactsRow)
        End If
    End Sub

    ''' <summary>
    ''' Runs only after the database reported a foreign-key error; probes salutation, then company,
    ''' then department, and throws for the first missing parent.
    ''' </summary>
    Private Sub CheckIntegrityErrorsXcontacts()
        ' -------------------------------------------
        ' Check for foreign key not found in xSalutation.
        Dim cmxSalutationSelect2 As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmxSalutationSelect2 = connDefault.GetCommand("SELECT [SalutationID] FROM [xSalutation] WITH (NOLOCK) WHERE [SalutationID] = @SalutationID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxSalutationSelect2.IDbCommand.Parameters.Count = 0) Then
            cmxSalutationSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxSalutationSelect2.SetParameter(0, rowxContacts("SalutationID"))

        Dim xSalutationSelect2 As System.Data.IDataReader

        ' Perform the search.
        xSalutationSelect2 = cmxSalutationSelect2.FetchData()

        ' Check for Foreign_Key_Not_Found.
        If Not cmxSalutationSelect2.HasMoreRows Then
            xSalutationSelect2.Close()
            Throw New xSalutationForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xSalutation")))
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xSalutationSelect2.Close()

        ' -------------------------------------------
        ' Check for foreign key not found in xCompanies.
        Dim cmxCompaniesSelect1 As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmxCompaniesSelect1 = connDefault.GetCommand("SELECT [CompanyID] FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxCompaniesSelect1.IDbCommand.Parameters.Count = 0) Then
            cmxCompaniesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxCompaniesSelect1.SetParameter(0, rowxContacts("CompanyID"))

        Dim xCompaniesSelect1 As System.Data.IDataReader

        ' Perform the search.
        xCompaniesSelect1 = cmxCompaniesSelect1.FetchData()

        ' Check for Foreign_Key_Not_Found.
        If Not cmxCompaniesSelect1.HasMoreRows Then
            xCompaniesSelect1.Close()
            Throw New xCompaniesForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xCompaniesSelect1.Close()

        ' -------------------------------------------
        ' Check for foreign key not found in xDepartment.
        Dim cmxDepartmentSelect2 As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmxDepartmentSelect2 = connDefault.GetCommand("SELECT [DepartmentID] FROM [xDepartment] WITH (NOLOCK) WHERE [DepartmentID] = @DepartmentID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxDepartmentSelect2.IDbCommand.Parameters.Count = 0) Then
            cmxDepartmentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxDepartmentSelect2.SetParameter(0, rowxContacts("DepartmentID"))

        Dim xDepartmentSelect2 As System.Data.IDataReader

        ' Perform the search.
        xDepartmentSelect2 = cmxDepartmentSelect2.FetchData()

        ' Check for Foreign_Key_Not_Found.
        If Not cmxDepartmentSelect2.HasMoreRows Then
            xDepartmentSelect2.Close()
            Throw New xDepartmentForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xDepartment")))
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xDepartmentSelect2.Close()
        ' Reached only when all three parent rows were found, yet it still throws, so once
        ' ForeignKeyError is set the insert or update always ends in an exception and Update rolls
        ' back the whole transaction.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub

    Private Sub GetByPrimaryKey()

        Dim cmPrimaryKey As Deklarit.Data.ReadWriteCommand
        Dim xPrimaryKey As System.Data.IDataReader

        cmPrimaryKey = connDefault.GetCommand("SELECT [ContactID], [ContactCode], [ContactPosition], [ContactFirstName], [ContactLastName], [ContactInitials], [ContactPhone1], [ContactPhone2], [ContactMobile], [ContactFax], [ContactEmail], [ContactNote], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID], [ContactPicture] FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmPrimaryKey.IDbCommand.Parameters.Count = 0) Then
            cmPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmPrimaryKey.SetParameter(0, rowxContacts("ContactID"))

        ' Perform the search.
        xPrimaryKey = cmPrimaryKey.FetchData()

        If cmPrimaryKey.HasMoreRows Then
            RcdFound15 = 1
            rowxContacts("ContactID") = dsDefault.Db.GetInt64(xPrimaryKey, 0)
            rowxContacts("ContactCode") = dsDefault.Db.GetString(xPrimaryKey, 1)
            rowxContacts("ContactPosition") = dsDefault.Db.GetString(xPrimaryKey, 2)
            rowxContacts("ContactFirstName") = dsDefault.Db.GetString(xPrimaryKey, 3)
            rowxContacts("ContactLastName") = dsDefault.Db.GetString(xPrimaryKey, 4)
            rowxContacts("ContactInitials") = dsDefault.Db.GetString(xPrimaryKey, 5)
            rowxContacts("ContactPhone1") = dsDefault.Db.GetString(xPrimaryKey, 6)
            rowxContacts("ContactPhone2") = dsDefault.Db.GetString(xPrimaryKey, 7)
            rowxContacts("ContactMobile") = dsDefault.Db.GetString(xPrimaryKey, 8)
            rowxContacts("ContactFax") = dsDefault.Db.GetString(xPrimaryKey, 9)
            rowxContacts("ContactEmail") = dsDefault.Db.GetString(xPrimaryKey, 10)
            rowxContacts("ContactNote") = dsDefault.Db.GetString(xPrimaryKey, 11)
            rowxContacts("ContactIsActive") = dsDefault.Db.GetBoolean(xPrimaryKey, 12)
            rowxContacts("SalutationID") = dsDefault.Db.GetInt64(xPrimaryKey, 13)
            rowxContacts("CompanyID") = dsDefault.Db.GetInt64(xPrimaryKey, 14)
            rowxContacts("DepartmentID") = dsDefault.Db.GetInt64(xPrimaryKey, 15)
            rowxContacts("ContactPicture") = dsDefault.Db.GetBinary(xPrimaryKey, 16)
            sMode15 = Gx_mode
            Gx_mode = System.Data.StatementType.Select

            Gx_mode = sMode15
        Else
            RcdFound15 = 0
        End If
        xPrimaryKey.Close()

    End Sub

    Private Sub CheckOptimisticConcurrencyXcontacts()
        ' An insert has no stored row to compare with; Delete reaches this check because it sets
        ' Gx_mode to Delete first.
        If Gx_mode <> System.Data.StatementType.Insert Then
            Dim cmUpdateLock As Deklarit.Data.ReadWriteCommand
            Dim xUpdateLock As System.Data.IDataReader

            ' Get the command from the connection and execute it.
            cmUpdateLock = connDefault.GetCommand("SELECT [ContactID], [ContactCode], [ContactPosition], [ContactFirstName], [ContactLastName], [ContactInitials], [ContactPhone1], [ContactPhone2], [ContactMobile], [ContactFax], [ContactEmail], [ContactNote], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID], [ContactPicture] FROM [xContacts] WITH (UPDLOCK) WHERE [ContactID] = @ContactID ", False)

            ' Only need to set the parameters once for a command, 
            ' Since the parameter values are actually tied to the Parameters collection item.
            ' Ensure the parameters are not already there in case this instance is being called multiple times.        
            If (cmUpdateLock.IDbCommand.Parameters.Count = 0) Then
                cmUpdateLock.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
            End If

            ' Set the parameter for this command.
            cmUpdateLock.SetParameter(0, rowxContacts("ContactID"))

            ' UPDLOCK keeps an update lock on the row until the transaction begun in Update ends,
            ' so no other writer can change it between this check and the UPDATE or DELETE that
            ' follows.
            xUpdateLock = cmUpdateLock.FetchData()

            ' A lock held by another session is reported through Locked; it is tested before any
            ' column is compared and ends in xContactsDataLockedException.
            If cmUpdateLock.Locked Then
                xUpdateLock.Close()
                Throw New xContactsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("xContacts")))
            End If

            ' _Condition collects a mismatch across the three groups below; each later group runs
            ' only while no mismatch has been found.
            _Condition = False
            ' HasMoreRows is tested first and OrElse short-circuits, so when the row is gone no
            ' column of the empty reader is read and the row counts as changed.
            If Not cmUpdateLock.HasMoreRows _
           OrElse Not StringUtil.ObjectStringEquals(m__ContactCodeOriginal, dsDefault.Db.GetString(xUpdateLock, 1)) _
           OrElse Not StringUtil.ObjectStringEquals(m__ContactPositionOriginal, dsDefault.Db.GetString(xUpdateLock, 2)) _
           OrElse Not StringUtil.ObjectStringEquals(m__ContactFirstNameOriginal, dsDefault.Db.GetString(xUpdateLock, 3)) _
           OrElse Not StringUtil.ObjectStringEquals(m__ContactLastNameOriginal, dsDefault.Db.GetString(xUpdateLock, 4)) _
           OrElse StringUtil.ObjectStringEquals(m__ContactInitialsOriginal, dsDefault.Db.GetString(xUpdateLock, 5)) = False Then
                _Condition = True
            End If
            If (_Condition = False) Then
                If Not StringUtil.ObjectStringEquals(m__ContactPhone1Original, dsDefault.Db.GetString(xUpdateLock, 6)) _
           OrElse Not StringUtil.ObjectStringEquals(m__ContactPhone2Original, dsDefault.Db.GetString(xUpdateLock, 7)) _
           OrElse Not StringUtil.ObjectStringEquals(m__ContactMobileOriginal, dsDefault.Db.GetString(xUpdateLock, 8)) _
           OrElse Not StringUtil.ObjectStringEquals(m__ContactFaxOriginal, dsDefault.Db.GetString(xUpdateLock, 9)) _
           OrElse StringUtil.ObjectStringEquals(m__ContactEmailOriginal, dsDefault.Db.GetString(xUpdateLock, 10)) = False Then
                    _Condition = True
                End If
            End If
            If (_Condition = False) Then
                ' Object.Equals on a boxed Boolean or Int64 is False when the other value is of
                ' another type; the picture bytes are compared with BlobUtil.IsEqual.
                If Not StringUtil.ObjectStringEquals(m__ContactNoteOriginal, dsDefault.Db.GetString(xUpdateLock, 11)) _
      OrElse Not m__ContactIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(xUpdateLock, 12)) _
      OrElse Not BlobUtil.IsEqual(m__ContactPictureOriginal, dsDefault.Db.GetBinary(xUpdateLock, 16)) _
      OrElse Not m__SalutationIDOriginal.Equals(dsDefault.Db.GetInt64(xUpdateLock, 13)) _
      OrElse m__CompanyIDOriginal.Equals(dsDefault.Db.GetInt64(xUpdateLock, 14)) = False Then
                    _Condition = True
                End If
            End If

            ' DepartmentID is compared last, outside the groups; when _Condition is already True,
            ' OrElse skips reading it. Any single differing column, or a missing row, throws
            ' xContactsDataChangedException, which rolls back the whole Update.
            If _Condition OrElse Not (m__DepartmentIDOriginal.Equals(dsDefault.Db.GetInt64(xUpdateLock, 15))) Then
                xUpdateLock.Close()
                Throw New xContactsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("xContacts")))
            End If

            xUpdateLock.Close()

        End If
    End Sub

#Region "Insert, Update, Delete Subroutines"

    ''' <summary>
    ''' Order of steps: Updating event, INSERT with identity read, parent probe on a foreign-key
    ''' failure, Updated event.
    ''' </summary>
    Private Sub InsertXcontacts()
        ' In Insert mode this returns without touching the database.
        CheckOptimisticConcurrencyXcontacts()
        AfterConfirmXcontacts()

        ' Prepare Insert statement.
        Dim cmInsert As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmInsert = connDefault.GetCommand("INSERT INTO [xContacts] ([ContactCode], [ContactPosition], [ContactFirstName], [ContactLastName], [ContactInitials], [ContactPhone1], [ContactPhone2], [ContactMobile], [ContactFax], [ContactEmail], [ContactNote], [ContactIsActive], [ContactPicture], [SalutationID], [CompanyID], [DepartmentID]) VALUES (@ContactCode, @ContactPosition, @ContactFirstName, @ContactLastName, @ContactInitials, @ContactPhone1, @ContactPhone2, @ContactMobile, @ContactFax, @ContactEmail, @ContactNote, @ContactIsActive, @ContactPicture, @SalutationID, @CompanyID, @DepartmentID); SELECT SCOPE_IDENTITY()", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmInsert.IDbCommand.Parameters.Count = 0) Then
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactCode", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactPosition", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactFirstName", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactLastName", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactInitials", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactPhone1", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactPhone2", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactMobile", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactFax", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactEmail", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactNote", DbType.AnsiString, 50))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactIsActive", DbType.Boolean))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactPicture", DbType.Binary))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
            cmInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If

        ' Return proper primary key
        cmInsert.ErrorMask = cmInsert.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmInsert.ErrorMask = cmInsert.ErrorMask Or Deklarit.Data.ErrorMask.DupKeyError


        ' SetParameter addresses by index, so this order must match the Add calls above; the
        ' INSERT list puts ContactPicture before the three ids, unlike the order in
        ' m_SelectString15.
        cmInsert.SetParameter(0, rowxContacts("ContactCode"))
        cmInsert.SetParameter(1, rowxContacts("ContactPosition"))
        cmInsert.SetParameter(2, rowxContacts("ContactFirstName"))
        cmInsert.SetParameter(3, rowxContacts("ContactLastName"))
        cmInsert.SetParameter(4, rowxContacts("ContactInitials"))
        cmInsert.SetParameter(5, rowxContacts("ContactPhone1"))
        cmInsert.SetParameter(6, rowxContacts("ContactPhone2"))
        cmInsert.SetParameter(7, rowxContacts("ContactMobile"))
        cmInsert.SetParameter(8, rowxContacts("ContactFax"))
        cmInsert.SetParameter(9, rowxContacts("ContactEmail"))
        cmInsert.SetParameter(10, rowxContacts("ContactNote"))
        cmInsert.SetParameter(11, rowxContacts("ContactIsActive"))
        cmInsert.SetParameter(12, rowxContacts("ContactPicture"))
        cmInsert.SetParameter(13, rowxContacts("SalutationID"))
        cmInsert.SetParameter(14, rowxContacts("CompanyID"))
        cmInsert.SetParameter(15, rowxContacts("DepartmentID"))

        ' Do the Insert.
        ' ****** Can raise 1 foreign key errors ******
        Dim xInsert As IDataReader
        xInsert = cmInsert.FetchData()
        ' The identity is read only when neither of the two flagged errors occurred.
        If Not cmInsert.ForeignKeyError AndAlso Not cmInsert.DupKey Then
            ' SCOPE_IDENTITY() returns decimal(38,0) in SQL Server, hence GetDecimal and the
            ' conversion; it is the identity made by this INSERT in this scope, not one made by a
            ' trigger.
            rowxContacts.ContactID = System.Convert.ToInt64(xInsert.GetDecimal(0))
            xInsert.Close()
        Else
            xInsert.Close()
        End If
        ' A row that breaks a unique key is not inserted.
        If cmInsert.DupKey Then
            Throw New ConstraintException()
        End If
        ' On a foreign-key failure the parent tables are probed to throw the exception naming the
        ' missing parent.
        If cmInsert.ForeignKeyError Then
            CheckIntegrityErrorsXcontacts()
        End If
        ' Raised after the INSERT; when the identity was read, the row already carries its new
        ' ContactID. A handler exception still rolls back the transaction.
        OnxContactsUpdated(New xContactsEventArgs(rowxContacts, System.Data.StatementType.Insert))

        EndLevelXcontacts()
        ' Perform additional scan for other rows (in case of insert)

    End Sub

    ''' <summary>
    ''' The WHERE key is ContactID from the row; the concurrency check before it guarantees the row
    ''' exists and stays locked.
    ''' </summary>
    Private Sub UpdateXcontacts()
        CheckOptimisticConcurrencyXcontacts()
        AfterConfirmXcontacts()

        ' Update xContacts.
        Dim cmUpdate As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmUpdate = connDefault.GetCommand("UPDATE [xContacts] SET [ContactCode]=@ContactCode, [ContactPosition]=@ContactPosition, [ContactFirstName]=@ContactFirstName, [ContactLastName]=@ContactLastName, [ContactInitials]=@ContactInitials, [ContactPhone1]=@ContactPhone1, [ContactPhone2]=@ContactPhone2, [ContactMobile]=@ContactMobile, [ContactFax]=@ContactFax, [ContactEmail]=@ContactEmail, [ContactNote]=@ContactNote, [ContactIsActive]=@ContactIsActive, [ContactPicture]=@ContactPicture, [SalutationID]=@SalutationID, [CompanyID]=@CompanyID, [DepartmentID]=@DepartmentID  WHERE [ContactID] = @ContactID", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmUpdate.IDbCommand.Parameters.Count = 0) Then
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactCode", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactPosition", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactFirstName", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactLastName", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactInitials", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactPhone1", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactPhone2", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactMobile", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactFax", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactEmail", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactNote", DbType.AnsiString, 50))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactIsActive", DbType.Boolean))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactPicture", DbType.Binary))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
            cmUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If


        ' Return proper primary key
        cmUpdate.ErrorMask = cmUpdate.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError

        ' Indexes 0 to 15 follow the SET list, where ContactPicture comes before the three ids;
        ' index 16 is the WHERE key and must stay last, matching the Add calls.
        cmUpdate.SetParameter(0, rowxContacts("ContactCode"))
        cmUpdate.SetParameter(1, rowxContacts("ContactPosition"))
        cmUpdate.SetParameter(2, rowxContacts("ContactFirstName"))
        cmUpdate.SetParameter(3, rowxContacts("ContactLastName"))
        cmUpdate.SetParameter(4, rowxContacts("ContactInitials"))
        cmUpdate.SetParameter(5, rowxContacts("ContactPhone1"))
        cmUpdate.SetParameter(6, rowxContacts("ContactPhone2"))
        cmUpdate.SetParameter(7, rowxContacts("ContactMobile"))
        cmUpdate.SetParameter(8, rowxContacts("ContactFax"))
        cmUpdate.SetParameter(9, rowxContacts("ContactEmail"))
        cmUpdate.SetParameter(10, rowxContacts("ContactNote"))
        cmUpdate.SetParameter(11, rowxContacts("ContactIsActive"))
        cmUpdate.SetParameter(12, rowxContacts("ContactPicture"))
        cmUpdate.SetParameter(13, rowxContacts("SalutationID"))
        cmUpdate.SetParameter(14, rowxContacts("CompanyID"))
        cmUpdate.SetParameter(15, rowxContacts("DepartmentID"))
        cmUpdate.SetParameter(16, rowxContacts("ContactID")) ' ContactID

        ' Execute the statement.
        ' ****** Can raise 1 foreign key errors ******
        cmUpdate.ExecuteStmt()
        ' Only the foreign-key bit is set for updates; the row itself must exist, since the
        ' UPDLOCK check above has already thrown when it was missing.
        If cmUpdate.ForeignKeyError Then
            CheckIntegrityErrorsXcontacts()
        End If
        ' Raised only after the UPDATE and any integrity check passed; handlers run inside the
        ' open transaction.
        OnxContactsUpdated(New xContactsEventArgs(rowxContacts, System.Data.StatementType.Update))
        EndLevelXcontacts()
        ' Perform additional scan for other rows (in case of update)

    End Sub

#End Region

    ''' <summary>
    ''' Order of steps: concurrency check under UPDLOCK, Updating event, DELETE, reference probe on
    ''' failure, Updated event, then the row is marked deleted.
    ''' </summary>
    Private Sub Delete()
        ' Set before the concurrency check so that it runs; the check is skipped only in Insert
        ' mode.
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyXcontacts()
        AfterConfirmXcontacts()

        ' Prepare Delete statement.
        Dim cmDelete As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmDelete = connDefault.GetCommand("DELETE FROM [xContacts]  WHERE [ContactID] = @ContactID", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmDelete.IDbCommand.Parameters.Count = 0) Then
            cmDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If

        ' Return proper primary key
        cmDelete.ErrorMask = cmDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmDelete.SetParameter(0, rowxContacts("ContactID"))

        ' Delete the row.
        ' ****** Can raise 1 foreign key errors ******
        cmDelete.ExecuteStmt()
        ' A DELETE refused because another table still refers to this contact is turned into an
        ' exception naming that table.
        If cmDelete.ForeignKeyError Then
            CheckDeleteErrorsXcontacts()
        End If
        OnxContactsUpdated(New xContactsEventArgs(rowxContacts, System.Data.StatementType.Delete))
        ' Marks rowxContacts, which for deleted rows is the row returned in ReadRowXcontacts, not
        ' the row the loop in Update is iterating.
        rowxContacts.Delete()
        sMode15 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete

        ' Perform additional scan for other rows (in case of delete)
        EndLevelXcontacts()

        Gx_mode = sMode15
    End Sub

    ''' <summary>
    ''' Probes qQuote as employee contact, then qQuote as customer contact, then qUserContact, and
    ''' throws for the first match; when none matches it returns without throwing and Delete carries
    ''' on.
    ''' </summary>
    Private Sub CheckDeleteErrorsXcontacts()
        ' -------------------------------------------
        ' Check for foreign key in qQuote
        Dim cmqQuoteSelect1 As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmqQuoteSelect1 = connDefault.GetCommand("SELECT TOP 1 [QuoteID] FROM [qQuote] WITH (NOLOCK) WHERE [qEmployeeContactContactID] = @ContactID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmqQuoteSelect1.IDbCommand.Parameters.Count = 0) Then
            cmqQuoteSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmqQuoteSelect1.SetParameter(0, rowxContacts("ContactID"))

        Dim xqQuoteSelect1 As System.Data.IDataReader

        ' Perform the search.
        xqQuoteSelect1 = cmqQuoteSelect1.FetchData()

        ' Check for foreign key
        If cmqQuoteSelect1.HasMoreRows Then
            xqQuoteSelect1.Close()
            ' Both quote links throw the same qQuoteInvalidDeleteException, so the type alone does
            ' not tell which quote column blocked the delete.
            Throw New qQuoteInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qQuote"))
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xqQuoteSelect1.Close()

        ' -------------------------------------------
        ' Check for foreign key in qQuote
        Dim cmqQuoteSelect2 As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmqQuoteSelect2 = connDefault.GetCommand("SELECT TOP 1 [QuoteID] FROM [qQuote] WITH (NOLOCK) WHERE [qCustomerContactContactID] = @ContactID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmqQuoteSelect2.IDbCommand.Parameters.Count = 0) Then
            cmqQuoteSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmqQuoteSelect2.SetParameter(0, rowxContacts("ContactID"))

        Dim xqQuoteSelect2 As System.Data.IDataReader

        ' Perform the search.
        xqQuoteSelect2 = cmqQuoteSelect2.FetchData()

        ' Check for foreign key
        If cmqQuoteSelect2.HasMoreRows Then
            xqQuoteSelect2.Close()
            Throw New qQuoteInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qQuote"))
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xqQuoteSelect2.Close()

        ' -------------------------------------------
        ' Check for foreign key in qUserContact
        Dim cmqUserContactSelect3 As Deklarit.Data.ReadWriteCommand
        ' Get the command from the connection.
        cmqUserContactSelect3 = connDefault.GetCommand("SELECT TOP 1 [UserContactID] FROM [qUserContact] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmqUserContactSelect3.IDbCommand.Parameters.Count = 0) Then
            cmqUserContactSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmqUserContactSelect3.SetParameter(0, rowxContacts("ContactID"))

        Dim xqUserContactSelect3 As System.Data.IDataReader

        ' Perform the search.
        xqUserContactSelect3 = cmqUserContactSelect3.FetchData()

        ' Check for foreign key
        If cmqUserContactSelect3.HasMoreRows Then
            xqUserContactSelect3.Close()
            Throw New qUserContactInvalidDeleteException(String.Format(resourceManager.GetString("del"), "qUserContact"))
        End If

        ' Note: this does not close.  Use reader.Close() when finished with the reader.
        xqUserContactSelect3.Close()

    End Sub

    Private Sub EndLevelXcontacts()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' ContactID is the key, so at most one row is loaded; the paging arguments follow the same
    ''' shape as the other scans.
    ''' </summary>
    Private Sub ScanByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Run a cursor to bring back the values.
        m_WhereString = " WHERE TM1.[ContactID] = @ContactID"
        ' The SELECT TOP logic is used to only return a max number of records. No top is ok - returns all.
        If maxRows >= 0 Then
            ' Plan on using an order by, so do not prepare the stored proc.
            If startRow = 0 Then
                ' startRow 0 with maxRows 10 gives SELECT TOP 10 ordered by ContactID; maxRows 0
                ' gives TOP 0 and loads nothing. Only these integers are built into the text; the
                ' filter value still goes through a parameter.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString15 + "  FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID]"
            Else
                ' ROW_NUMBER is one-based and startRow counts rows to skip: startRow 20 with
                ' maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30. The extra DK_PAGENUM column is
                ' ignored because ScanLoadXcontacts reads only ordinals 0 to 16. With integer
                ' overflow checks on, as by default in VB, startRow + maxRows above
                ' Integer.MaxValue throws OverflowException.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString15 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else

            ' Uses order by, so do not prepare the stored proc.

            scmdbuf = "SELECT " + m_SelectString15 + " FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID] "

        End If
        cmxContactsSelect7 = connDefault.GetCommand(scmdbuf, False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxContactsSelect7.IDbCommand.Parameters.Count = 0) Then

            cmxContactsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxContactsSelect7.SetParameter(0, rowxContacts("ContactID"))

        ' Perform the search.
        xContactsSelect7 = cmxContactsSelect7.FetchData()

        ' Initialize RecordFound Inding.
        RcdFound15 = 0
        ' Fetch the first item if any.
        ScanLoadXcontacts()

        LoadDataXcontacts(maxRows)
    End Sub

    ''' <summary>
    ''' Same paging rules as ScanByContactID, filtered on DepartmentID and ordered by ContactID so
    ''' pages stay stable between calls.
    ''' </summary>
    Private Sub ScanByDepartmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Run a cursor to bring back the values.
        m_WhereString = " WHERE TM1.[DepartmentID] = @DepartmentID"
        ' The SELECT TOP logic is used to only return a max number of records. No top is ok - returns all.
        If maxRows >= 0 Then
            ' Plan on using an order by, so do not prepare the stored proc.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString15 + "  FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString15 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else

            ' Uses order by, so do not prepare the stored proc.

            scmdbuf = "SELECT " + m_SelectString15 + " FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID] "

        End If
        cmxContactsSelect7 = connDefault.GetCommand(scmdbuf, False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxContactsSelect7.IDbCommand.Parameters.Count = 0) Then

            cmxContactsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxContactsSelect7.SetParameter(0, rowxContacts("DepartmentID"))

        ' Perform the search.
        xContactsSelect7 = cmxContactsSelect7.FetchData()

        ' Initialize RecordFound Inding.
        RcdFound15 = 0
        ' Fetch the first item if any.
        ScanLoadXcontacts()

        LoadDataXcontacts(maxRows)
    End Sub

    ''' <summary>
    ''' Same paging rules as ScanByContactID, filtered on SalutationID.
    ''' </summary>
    Private Sub ScanBySalutationID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Run a cursor to bring back the values.
        m_WhereString = " WHERE TM1.[SalutationID] = @SalutationID"
        ' The SELECT TOP logic is used to only return a max number of records. No top is ok - returns all.
        If maxRows >= 0 Then
            ' Plan on using an order by, so do not prepare the stored proc.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString15 + "  FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString15 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else

            ' Uses order by, so do not prepare the stored proc.

            scmdbuf = "SELECT " + m_SelectString15 + " FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID] "

        End If
        cmxContactsSelect7 = connDefault.GetCommand(scmdbuf, False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxContactsSelect7.IDbCommand.Parameters.Count = 0) Then

            cmxContactsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SalutationID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxContactsSelect7.SetParameter(0, rowxContacts("SalutationID"))

        ' Perform the search.
        xContactsSelect7 = cmxContactsSelect7.FetchData()

        ' Initialize RecordFound Inding.
        RcdFound15 = 0
        ' Fetch the first item if any.
        ScanLoadXcontacts()

        LoadDataXcontacts(maxRows)
    End Sub

    ''' <summary>
    ''' Same paging rules as ScanByContactID, filtered on CompanyID.
    ''' </summary>
    Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Run a cursor to bring back the values.
        m_WhereString = " WHERE TM1.[CompanyID] = @CompanyID"
        ' The SELECT TOP logic is used to only return a max number of records. No top is ok - returns all.
        If maxRows >= 0 Then
            ' Plan on using an order by, so do not prepare the stored proc.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString15 + "  FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString15 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else

            ' Uses order by, so do not prepare the stored proc.

            scmdbuf = "SELECT " + m_SelectString15 + " FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID] "

        End If
        cmxContactsSelect7 = connDefault.GetCommand(scmdbuf, False)

        ' Only need to set the parameters once for a command, 
        ' Since the parameter values are actually tied to the Parameters collection item.
        ' Ensure the parameters are not already there in case this instance is being called multiple times.        
        If (cmxContactsSelect7.IDbCommand.Parameters.Count = 0) Then

            cmxContactsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If

        ' Set the new value of the parameter.
        cmxContactsSelect7.SetParameter(0, rowxContacts("CompanyID"))

        ' Perform the search.
        xContactsSelect7 = cmxContactsSelect7.FetchData()

        ' Initialize RecordFound Inding.
        RcdFound15 = 0
        ' Fetch the first item if any.
        ScanLoadXcontacts()

        LoadDataXcontacts(maxRows)
    End Sub

    ''' <summary>
    ''' No WHERE clause and no parameter, so every contact is loaded in ContactID order, limited
    ''' only by the paging arguments.
    ''' </summary>
    Private Sub ScanStartXcontacts(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Run a cursor to bring back the values.
        m_WhereString = ""
        ' The SELECT TOP logic is used to only return a max number of records. No top is ok - returns all.
        If maxRows >= 0 Then
            ' Plan on using an order by, so do not prepare the stored proc.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString15 + "  FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString15 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactID] ) AS DK_PAGENUM   FROM [xContacts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()
            End If
        Else

            ' Uses order by, so do not prepare the stored proc.

            scmdbuf = "SELECT " + m_SelectString15 + " FROM [xContacts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ContactID] "

        End If
        cmxContactsSelect7 = connDefault.GetCommand(scmdbuf, False)

        ' Perform the search.
        xContactsSelect7 = cmxContactsSelect7.FetchData()

        ' Initialize RecordFound Inding.
        RcdFound15 = 0
        ' Fetch the first item if any.
        ScanLoadXcontacts()

        LoadDataXcontacts(maxRows)
    End Sub

    ''' <summary>
    ''' Read advances the reader; HasMoreRows turns False after the last row, so ScanLoadXcontacts
    ''' leaves RcdFound15 at 0 and the loop in LoadDataXcontacts ends.
    ''' </summary>
    Private Sub ScanNextXcontacts()
        ' Fetches another row.
        cmxContactsSelect7.HasMoreRows = xContactsSelect7.Read()
        RcdFound15 = 0
        ScanLoadXcontacts()
    End Sub

    ''' <summary>
    ''' Fills the current rowxContacts from the reader position and never advances the reader. The
    ''' ordinals follow m_SelectString15, with ContactPicture last at 16; changing that list means
    ''' changing these ordinals.
    ''' </summary>
    Private Sub ScanLoadXcontacts()
        ' Loads run in Select mode; ReadRowXcontacts sets Gx_mode again before any write.
        Gx_mode = System.Data.StatementType.Select
        If cmxContactsSelect7.HasMoreRows Then
            RcdFound15 = 1
            rowxContacts("ContactID") = dsDefault.Db.GetInt64(xContactsSelect7, 0)
            rowxContacts("ContactCode") = dsDefault.Db.GetString(xContactsSelect7, 1)
            rowxContacts("ContactPosition") = dsDefault.Db.GetString(xContactsSelect7, 2)
            rowxContacts("ContactFirstName") = dsDefault.Db.GetString(xContactsSelect7, 3)
            rowxContacts("ContactLastName") = dsDefault.Db.GetString(xContactsSelect7, 4)
            rowxContacts("ContactInitials") = dsDefault.Db.GetString(xContactsSelect7, 5)
            rowxContacts("ContactPhone1") = dsDefault.Db.GetString(xContactsSelect7, 6)
            rowxContacts("ContactPhone2") = dsDefault.Db.GetString(xContactsSelect7, 7)
            rowxContacts("ContactMobile") = dsDefault.Db.GetString(xContactsSelect7, 8)
            rowxContacts("ContactFax") = dsDefault.Db.GetString(xContactsSelect7, 9)
            rowxContacts("ContactEmail") = dsDefault.Db.GetString(xContactsSelect7, 10)
            rowxContacts("ContactNote") = dsDefault.Db.GetString(xContactsSelect7, 11)
            rowxContacts("ContactIsActive") = dsDefault.Db.GetBoolean(xContactsSelect7, 12)
            rowxContacts("SalutationID") = dsDefault.Db.GetInt64(xContactsSelect7, 13)
            rowxContacts("CompanyID") = dsDefault.Db.GetInt64(xContactsSelect7, 14)
            rowxContacts("DepartmentID") = dsDefault.Db.GetInt64(xContactsSelect7, 15)
            rowxContacts("ContactPicture") = dsDefault.Db.GetBinary(xContactsSelect7, 16)
        End If
    End Sub

    Private Sub ScanEndXcontacts()
        xContactsSelect7.Close()
    End Sub

    Private Sub AfterConfirmXcontacts()
        ' Raised after the concurrency check and before the write, with Gx_mode as the statement
        ' type; an exception from a handler aborts Update and rolls back every row written so far.
        OnxContactsUpdating(New xContactsEventArgs(rowxContacts, Gx_mode))
    End Sub

    Private Sub CreateNewRowXcontacts()
        rowxContacts = xContactsSet.xContacts.NewxContactsRow()
    End Sub

    ''' <summary>
    ''' Loads all contacts, or one page of them, into xContactsSet, starting from a new unattached
    ''' row that receives the first reader values.
    ''' </summary>
    Private Sub LoadChildXcontacts(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowXcontacts()
        Dim checkConstraints As Boolean
        checkConstraints = xContactsSet.EnforceConstraints
        ' Load the data. BeginLoadData will turn off
        ' notifications, index maintenance, and constraints.
        xContactsSet.xContacts.BeginLoadData()
        ScanStartXcontacts(startRow, maxRows)
        ' EndLoadData turns constraints back on and throws ConstraintException when the loaded
        ' rows break one.
        xContactsSet.xContacts.EndLoadData()
        ' Restores the caller's EnforceConstraints setting after the load.
        xContactsSet.EnforceConstraints = checkConstraints
    End Sub

    ''' <summary>
    ''' A negative maxRows never equals rowCount, so every row is loaded; maxRows 0 loads none.
    ''' Example: maxRows 2 with five rows returned adds two rows and closes the reader with three
    ''' unread.
    ''' </summary>
    Private Sub LoadDataXcontacts(ByVal maxRows As Integer)
        Dim rowCount As Integer
        rowCount = 0
        If RcdFound15 <> 0 Then
            ' Reloads the current reader row into rowxContacts; the reader is not advanced here.
            ScanLoadXcontacts()
            While RcdFound15 <> 0 AndAlso rowCount <> maxRows
                rowCount = rowCount + 1
                LoadRowXcontacts()
                ' Each added row must be a new DataRow, because adding a row that already belongs
                ' to the table throws ArgumentException in ADO.NET; the fresh row receives the
                ' next reader values.
                CreateNewRowXcontacts()
                ScanNextXcontacts()
            End While
        End If
        ' When the reader ran out the loop leaves RcdFound15 at 0; this sets it back to 1 so
        ' FillByContactID sees that rows were loaded.
        If rowCount > 0 Then
            RcdFound15 = 1
        End If
        ' Closes the reader even when nothing matched; a SqlConnection without MARS cannot run
        ' another command while a reader is open.
        ScanEndXcontacts()
        ' This positions the current row. The scan starts on a new row and does not
        ' position the row to a valid row until the row is added. If a page of data is
        ' retrieved, the last row will need to be made the current row.
        If xContactsSet.xContacts.Count > 0 Then
            ' After a load rowxContacts points at the last added row; with no rows it stays on the
            ' unattached new row.
            rowxContacts = xContactsSet.xContacts(xContactsSet.xContacts.Count - 1)
        End If
    End Sub

    Private Sub LoadByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim checkConstraints As Boolean
        checkConstraints = xContactsSet.EnforceConstraints
        ' Load the data. BeginLoadData will turn off
        ' notifications, index maintenance, and constraints.
        xContactsSet.xContacts.BeginLoadData()
        ScanByContactID(startRow, maxRows)
        xContactsSet.xContacts.EndLoadData()
        xContactsSet.EnforceConstraints = checkConstraints
        ' This positions the current row. The scan starts on a new row and does not
        ' position the row to a valid row until the row is added. If a page of data is
        ' retrieved, the last row will need to be made the current row.
        If xContactsSet.xContacts.Count > 0 Then
            rowxContacts = xContactsSet.xContacts(xContactsSet.xContacts.Count - 1)
        End If
    End Sub

    Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim checkConstraints As Boolean
        checkConstraints = xContactsSet.EnforceConstraints
        ' Load the data. BeginLoadData will turn off
        ' notifications, index maintenance, and constraints.
        xContactsSet.xContacts.BeginLoadData()
        ScanByCompanyID(startRow, maxRows)
        xContactsSet.xContacts.EndLoadData()
        xContactsSet.EnforceConstraints = checkConstraints
        ' This positions the current row. The scan starts on a new row and does not
        ' position the row to a valid row until the row is added. If a page of data is
        ' retrieved, the last row will need to be made the current row.
        If xContactsSet.xContacts.Count > 0 Then
            rowxContacts = xContactsSet.xContacts(xContactsSet.xContacts.Count - 1)
        End If
    End Sub

    Private Sub LoadBySalutationID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim checkConstraints As Boolean
        checkConstraints = xContactsSet.EnforceConstraints
        ' Load the data. BeginLoadData will turn off
        ' notifications, index maintenance, and constraints.
        xContactsSet.xContacts.BeginLoadData()
        ScanBySalutationID(startRow, maxRows)
        xContactsSet.xContacts.EndLoadData()
        xContactsSet.EnforceConstraints = checkConstraints
        ' This positions the current row. The scan starts on a new row and does not
        ' position the row to a valid row until the row is added. If a page of data is
        ' retrieved, the last row will need to be made the current row.
        If xContactsSet.xContacts.Count > 0 Then
            rowxContacts = xContactsSet.xContacts(xContactsSet.xContacts.Count - 1)
        End If
    End Sub

    Private Sub LoadByDepartmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim checkConstraints As Boolean
        checkConstraints = xContactsSet.EnforceConstraints
        ' Load the data. BeginLoadData will turn off
        ' notifications, index maintenance, and constraints.
        xContactsSet.xContacts.BeginLoadData()
        ScanByDepartmentID(startRow, maxRows)
        xContactsSet.xContacts.EndLoadData()
        xContactsSet.EnforceConstraints = checkConstraints
        ' This positions the current row. The scan starts on a new row and does not
        ' position the row to a valid row until the row is added. If a page of data is
        ' retrieved, the last row will need to be made the current row.
        If xContactsSet.xContacts.Count > 0 Then
            rowxContacts = xContactsSet.xContacts(xContactsSet.xContacts.Count - 1)
        End If
    End Sub

    Private Sub AddRowXcontacts()
        ' Add the newly created row to the set.
        xContactsSet.xContacts.AddxContactsRow(rowxContacts)
    End Sub

    ''' <summary>
    ''' The test uses the event's backing field; handlers run synchronously on this thread, inside
    ''' the Update transaction.
    ''' </summary>
    Private Sub OnxContactsUpdated(ByVal e As xContactsEventArgs)
        ' Make sure someone is listening to event.
        If (xContactsUpdatedEvent Is Nothing) Then
            Return
        End If
        RaiseEvent xContactsUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Same as OnxContactsUpdated; raised before each write, so a handler can stop the write by
    ''' throwing.
    ''' </summary>
    Private Sub OnxContactsUpdating(ByVal e As xContactsEventArgs)
        ' Make sure someone is listening to event.
        If (xContactsUpdatingEvent Is Nothing) Then
            Return
        End If
        RaiseEvent xContactsUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the DataStore of this call; the next public call makes a new one through
    ''' InitializeMembers.
    ''' </summary>
    Protected Sub Cleanup()
        ' Perform Dispose to release all references to the connection.
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table display names used in exception messages come from the "Tables" resources of this
        ' assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound15 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Placeholders only; ReadRowXcontacts overwrites all sixteen before the concurrency check
        ' reads them.
        m__ContactCodeOriginal = New Object()
        m__ContactPositionOriginal = New Object()
        m__ContactFirstNameOriginal = New Object()
        m__ContactLastNameOriginal = New Object()
        m__ContactInitialsOriginal = New Object()
        m__ContactPhone1Original = New Object()
        m__ContactPhone2Original = New Object()
        m__ContactMobileOriginal = New Object()
        m__ContactFaxOriginal = New Object()
        m__ContactEmailOriginal = New Object()
        m__ContactNoteOriginal = New Object()
        m__ContactIsActiveOriginal = New Object()
        m__ContactPictureOriginal = New Object()
        m__SalutationIDOriginal = New Object()
        m__CompanyIDOriginal = New Object()
        m__DepartmentIDOriginal = New Object()
        _Condition = False
        ' Redefine the environment
        IsModified = 0
        m_WhereString = ""
        ' An unset or ended Transaction is filled from the named thread data slot, and it stays
        ' Nothing when the slot holds nothing; a running one is kept on this instance for later
        ' calls.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' Acquire the transaction slot
            Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub

#Region "Public Classes"

#Region "xContactsEventArgs Class"
    ''' <summary>
    ''' Row is the row being written; for deletes it is the row returned in ReadRowXcontacts.
    ''' Setting Row changes only this args object.
    ''' </summary>
    Public Class xContactsEventArgs
        Inherits System.EventArgs

        ' The object that caused the event.
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As xContactsDataSet.xContactsRow

        Public Sub New(ByVal row As xContactsDataSet.xContactsRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As xContactsDataSet.xContactsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As xContactsDataSet.xContactsRow)
                m_dataRow = Value
            End Set
        End Property

    End Class
#End Region 'xContactsEventArgs Class

    ' Base exception definitions go here

#Region "xContactsNotFoundException"
    ''' <summary>
    ''' Thrown by Fill(dataSet, contactID) when no row has the id.
    ''' </summary>
    <Serializable()> _
    Public Class xContactsNotFoundException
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
        ''' The serialization constructor lets the exception be rebuilt after crossing an
        ''' application-domain or remoting boundary.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'xContactsNotFoundException

#Region "xSalutationForeignKeyNotFoundException"
    ''' <summary>
    ''' Thrown when the SalutationID of a written row has no xSalutation row.
    ''' </summary>
    <Serializable()> _
    Public Class xSalutationForeignKeyNotFoundException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'xSalutationForeignKeyNotFoundException

#Region "xCompaniesForeignKeyNotFoundException"
    ''' <summary>
    ''' Thrown when the CompanyID of a written row has no xCompanies row.
    ''' </summary>
    <Serializable()> _
    Public Class xCompaniesForeignKeyNotFoundException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'xCompaniesForeignKeyNotFoundException

#Region "xDepartmentForeignKeyNotFoundException"
    ''' <summary>
    ''' Thrown when the DepartmentID of a written row has no xDepartment row.
    ''' </summary>
    <Serializable()> _
    Public Class xDepartmentForeignKeyNotFoundException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'xDepartmentForeignKeyNotFoundException

#Region "Foreign key does not exist"
    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsXcontacts when all three parents were found.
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'ForeignKeyNotFoundException

#Region "xContactsDataLockedException"
    ''' <summary>
    ''' Thrown when another session holds a lock on the row being written.
    ''' </summary>
    <Serializable()> _
    Public Class xContactsDataLockedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'xContactsDataLockedException

#Region "xContactsDataChangedException"
    ''' <summary>
    ''' Thrown when the stored row differs from the loaded values or is gone.
    ''' </summary>
    <Serializable()> _
    Public Class xContactsDataChangedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'xContactsDataChangedException

#Region "qQuoteInvalidDeleteException"
    ''' <summary>
    ''' Thrown when a quote still refers to the contact being deleted.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteInvalidDeleteException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'qQuoteInvalidDeleteException

#Region "qUserContactInvalidDeleteException"
    ''' <summary>
    ''' Thrown when a qUserContact row still refers to the contact being deleted.
    ''' </summary>
    <Serializable()> _
    Public Class qUserContactInvalidDeleteException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class
#End Region 'qUserContactInvalidDeleteException

    ''' <summary>
    ''' Signature shared by xContactsUpdating and xContactsUpdated.
    ''' </summary>
    Public Delegate Sub xContactsUpdateEventHandler(ByVal sender As Object, ByVal e As xContactsEventArgs)

#End Region

End Class
