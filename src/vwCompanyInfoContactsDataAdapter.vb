Imports System
Imports Deklarit.Data
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration


''' <summary>
''' Loads rows from the xContacts table, joined to xSalutation for the salutation name, into the
''' xContacts table of a vwCompanyInfoContactsDataSet, filtered by a company id and an active flag.
''' Each public Fill, FillPage and GetRecordCount call resets working state with Initialize, stores
''' the two filter values, rebuilds the ORDER BY text from Order and opens a connection from
''' dsDefault. It then builds and runs the SQL, copies each reader row into a typed row and disposes
''' the data store through Cleanup. The untyped Fill and FillPage overloads reuse values already
''' placed in fillDataParameters, so SetFillParameters or GetFillParameters must run before them.
''' The adapter only reads: Update throws.
''' </summary>
Public Class vwCompanyInfoContactsDataAdapter
   Implements IDataAdapter, IvwCompanyInfoContactsDataAdapter

   ''' <summary>
   ''' Target dataset for the current fill; executePrivate and AddRowXcontacts add rows to its
   ''' xContacts table, so it must be set before executePrivate runs.
   ''' </summary>
   Private vwCompanyInfoContactsSet As vwCompanyInfoContactsDataSet

   ''' <summary>
   ''' One sort key: the enum value, its direction, and the SQL column text looked up once from
   ''' attributeNames when the key is built.
   ''' </summary>
   Public Class OrderAttribute
      Public OrderAttributeName As vwCompanyInfoContactsDataAdapter.Attribute
      Public OrderAttributeAscending As Boolean
      Public OrderAttributeString As String

      Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
         Me.OrderAttributeName = orderAttributeName
         Me.OrderAttributeAscending = orderAttributeAscending
         ' The enum value is used as an index into attributeNames, so this lookup depends on the
         ' enum and the array being in the same order.
         Me.OrderAttributeString = vwCompanyInfoContactsDataAdapter.attributeNames(orderAttributeName)
      End Sub

      ''' <summary>
      ''' With no direction given, the key sorts ascending.
      ''' </summary>
      Public Sub New(ByVal orderAttributeName As Attribute)
         Me.OrderAttributeName = orderAttributeName
         Me.OrderAttributeAscending = True
         Me.OrderAttributeString = vwCompanyInfoContactsDataAdapter.attributeNames(orderAttributeName)
      End Sub
   End Class

   ''' <summary>
   ''' The integer values 0 to 13 index attributeNames, so adding or reordering members means
   ''' changing that array in the same order.
   ''' </summary>
   Public Enum Attribute
         CompanyID
         ContactID
         ContactCode
         ContactPosition
         SalutationName
         ContactFirstName
         ContactLastName
         ContactPhone1
         ContactPhone2
         ContactMobile
         ContactFax
         ContactEmail
         ContactNote
         ContactIsActive
   End Enum

   ''' <summary>
   ''' Default sort is CompanyID ascending; both strings are computed again in each Fill and
   ''' FillPage, so later changes to Order still take effect.
   ''' </summary>
   Public Sub New()
      Init_order_Xcontacts()
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)
   End Sub

   Private daCurrentTransaction As IDbTransaction
   ''' <summary>
   ''' When this is Nothing, or its Connection is Nothing, Initialize replaces it with the
   ''' transaction stored in the thread's named data slot.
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
   ''' Raw filter text as given to the Filter property; only filterString is used when SQL is built.
   ''' </summary>
   Private filterCondition As String

   ''' <summary>
   ''' Inserted directly after " WHERE " and before the fixed company and active conditions in both
   ''' the count and the select SQL.
   ''' </summary>
   Private filterString As String
   Private filterStringCond As String
   ''' <summary>
   ''' Text that begins with " ORDER BY ", or is empty when Order has no entries; executePrivate
   ''' appends it to the unpaged queries and uses it inside OVER for the paged one.
   ''' </summary>
   Private orderString As String
   Private reverseOrderString As String

   ''' <summary>
   ''' Holds OrderAttribute objects; GetOrderString casts each element to OrderAttribute, so other
   ''' element types fail at fill time.
   ''' </summary>
   Private orderArray As ArrayList
   Public Property Order() As ArrayList
       Get
           Return Me.orderArray
       End Get
       Set(ByVal Value As ArrayList)
           orderArray = Value
       End Set
   End Property

   ''' <summary>
   ''' Builds the ORDER BY clause from the list. A key gets no suffix when its own direction matches
   ''' AscendingOrder and gets " DESC" when it does not, so passing False reverses every key.
   ''' Example: CompanyID ascending plus ContactLastName descending, with AscendingOrder True, gives
   ''' " ORDER BY  TM1.[CompanyID],  TM1.[ContactLastName] DESC".
   ''' </summary>
   Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
       Dim orderAttributeObject As OrderAttribute
       Dim orderString As String = ""
       Dim ordianal As String = ""
       ' An empty list leaves the prefix empty and the result "", so no ORDER BY is emitted.
       If ListOrder.Count > 0 Then ordianal = " ORDER BY "
       For Each orderAttributeObject In ListOrder
           If (orderAttributeObject.OrderAttributeAscending = AscendingOrder) Then
               orderString += ordianal & " " & orderAttributeObject.OrderAttributeString
           Else
               orderString += ordianal & " " & orderAttributeObject.OrderAttributeString & " DESC"
           End If
           ' After the first key, each later key is joined with a comma instead of the ORDER BY
           ' prefix.
           ordianal = ", "
       Next
       Return orderString
   End Function

   ''' <summary>
   ''' Replaces any current Order with a new list, so it is only run from the constructor.
   ''' </summary>
   Private Sub Init_order_Xcontacts()
       Order = New ArrayList
       Order.Add(New OrderAttribute(Attribute.CompanyID, True))
   End Sub

   ''' <summary>
   ''' SQL column text for each Attribute, in enum order; TM1 is the xContacts alias and T2 the
   ''' xSalutation alias used in the FROM clauses below.
   ''' </summary>
   Private Shared attributeNames() As String = {"TM1.[CompanyID]", "TM1.[ContactID]", "TM1.[ContactCode]", "TM1.[ContactPosition]", "T2.[SalutationName]", "TM1.[ContactFirstName]", "TM1.[ContactLastName]", "TM1.[ContactPhone1]", "TM1.[ContactPhone2]", "TM1.[ContactMobile]", "TM1.[ContactFax]", "TM1.[ContactEmail]", "TM1.[ContactNote]", "TM1.[ContactIsActive]"}

   Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
       Return attributeNames(attribute)
   End Function

   Private resourceManager, resourceManagerTables As System.Resources.ResourceManager

   ''' <summary>
   ''' The getter always returns Passthrough and the setter discards its value, so callers cannot
   ''' change mapping behaviour.
   ''' </summary>
   Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
      Get
         Return System.Data.MissingMappingAction.Passthrough
      End Get
      Set(ByVal Value As MissingMappingAction)
         'Do nothing
      End Set
   End Property

   ''' <summary>
   ''' The getter always returns Ignore and assignments have no effect.
   ''' </summary>
   Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
      Get
         Return System.Data.MissingSchemaAction.Ignore
      End Get
      Set(ByVal Value As MissingSchemaAction)
         'Do nothing
      End Set
   End Property

   ''' <summary>
   ''' Each call returns a new empty collection, so mappings added to the result are not kept.
   ''' </summary>
   Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
      Get
         Return New DataTableMappingCollection
      End Get
   End Property

   ''' <summary>
   ''' Does not query the database or look at schemaType; it returns the tables already in the
   ''' dataset, in their current order.
   ''' </summary>
   Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
      Dim dataTables(dataSet.Tables.Count - 1) As DataTable
      dataSet.Tables.CopyTo(dataTables, 0)
      Return dataTables
   End Function

   ''' <summary>
   ''' Rows cannot be written back through this adapter; every call throws.
   ''' </summary>
   Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
      Throw New InvalidOperationException()
   End Function

   ''' <summary>
   ''' Creates the two parameters once and returns the same array on later calls, so values a caller
   ''' sets on them are what the parameterless Fill and FillPage later read.
   ''' </summary>
   Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
      If fillDataParameters Is Nothing Then
         Dim databaseFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

         Dim parameterintCompanyID As DbParameter = databaseFactory.CreateParameter()
         parameterintCompanyID.ParameterName = "intCompanyID"
         parameterintCompanyID.DbType = DbType.Int32

         Dim parameterblnActive As DbParameter = databaseFactory.CreateParameter()
         parameterblnActive.ParameterName = "blnActive"
         parameterblnActive.DbType = DbType.Boolean
         ' Position 0 is the company id and position 1 is the active flag; SetFillParameters and
         ' the parameterless overloads rely on this order.
         fillDataParameters = New DbParameter() {parameterintCompanyID, parameterblnActive}
      End If
      Return fillDataParameters
   End Function

   ''' <summary>
   ''' Makes sure the cached array exists, then stores the values so later parameterless calls reuse
   ''' them.
   ''' </summary>
   Private Sub SetFillParameters(intCompanyID As Integer, blnActive As Boolean)
      If fillDataParameters Is Nothing Then
         GetFillParameters()
      End If
      fillDataParameters(0).Value = intCompanyID
      fillDataParameters(1).Value = blnActive
      Return
   End Sub

   ''' <summary>
   ''' Main fill: resets state, stores the arguments both in fillDataParameters and in the AV fields
   ''' that executePrivate binds, then loads every matching row.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer Implements IvwCompanyInfoContactsDataAdapter.Fill
      Initialize()
      vwCompanyInfoContactsSet = dataSet
      SetFillParameters(intCompanyID, blnActive)
      AV8intComp = intCompanyID
      AV9blnActi = blnActive
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)
      ' The return value is the number of rows this call added, counted as the row total after
      ' minus the row total before, so rows already in the table are not counted.
      Dim rowsBefore As Integer = dataSet.xContacts.Rows.Count
      Try
         connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
         ' A maxRows of -1 selects the unpaged query, and the loop's rowCounter = maxRows test can
         ' never be true, so every row is read.
         executePrivate(0, -1)
      Finally
         Cleanup()
      End Try
      Return dataSet.xContacts.Rows.Count - rowsBefore
   End Function

   ''' <summary>
   ''' Same steps as Fill but loads at most maxRows rows starting after startRow, in orderString
   ''' order.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyInfoContactsDataAdapter.FillPage
      Initialize()
      vwCompanyInfoContactsSet = dataSet
      SetFillParameters(intCompanyID, blnActive)
      AV8intComp = intCompanyID
      AV9blnActi = blnActive
      orderString = GetOrderString(Order, True)
      reverseOrderString = GetOrderString(Order, False)
      Try
         connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
         executePrivate(startRow, maxRows)
      Finally
         Cleanup()
      End Try
      ' The number of rows loaded is not reported; this overload always returns 0.
      Return 0
   End Function

   ''' <summary>
   ''' Counts the rows that Fill would load for these arguments, with no paging applied.
   ''' </summary>
   Public Overridable Function GetRecordCount(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer Implements IvwCompanyInfoContactsDataAdapter.GetRecordCount
      Try
         Initialize()
         SetFillParameters(intCompanyID, blnActive)
         Return GetInternalRecordCount(intCompanyID, blnActive)
      Finally
         Cleanup()
      End Try
   End Function

   ''' <summary>
   ''' Runs SELECT COUNT(*) over the same join and WHERE text as executePrivate, so the count
   ''' follows Filter as well.
   ''' </summary>
   Private Function GetInternalRecordCount(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer
       connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
       Dim GetRecordCountstrSel As String = " WHERE " & filterString & "  (TM1.[CompanyID] = @intCompanyID) AND (TM1.[ContactIsActive] = @blnActive)"
       scmdbuf = "SELECT COUNT(*) FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID])" & GetRecordCountstrSel & "  "
       cmxContactsSelect1 = connDefault.GetCommand(scmdbuf, False)

      ' The parameters are added only when the command has none, so a command that already has its
      ' parameter list only gets new values.
      If cmxContactsSelect1.IDbCommand.Parameters.Count = 0 Then
         cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int32))
         cmxContactsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnActive", DbType.Boolean))
      End If
      cmxContactsSelect1.SetParameter(0, intCompanyID)
      cmxContactsSelect1.SetParameter(1, blnActive)
      cmxContactsSelect1.ErrorMask = cmxContactsSelect1.ErrorMask Or ErrorMask.AS400FILE1
      xContactsSelect1 = cmxContactsSelect1.FetchData

      ' A NULL result is treated as a count of zero.
      If xContactsSelect1.IsDBNull(0) Then
         m_RecordCount = 0
      Else

         m_RecordCount = xContactsSelect1.GetInt32(0)
      End If
      xContactsSelect1.Close()

      Return m_RecordCount

   End Function

   ''' <summary>
   ''' A typed dataset is filled directly; any other DataSet gets a new typed set that is filled and
   ''' then merged into it, and the return value counts rows loaded before the merge.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwCompanyInfoContactsDataAdapter.Fill
      vwCompanyInfoContactsSet = TryCast(dataSet, vwCompanyInfoContactsDataSet)
      If Not vwCompanyInfoContactsSet Is Nothing Then
         Return Fill(vwCompanyInfoContactsSet)
      Else
         vwCompanyInfoContactsSet = New vwCompanyInfoContactsDataSet
         Dim rowsLoaded As Integer = Fill(vwCompanyInfoContactsSet)
         dataSet.Merge(vwCompanyInfoContactsSet)
         Return rowsLoaded
      End If
   End Function

   ''' <summary>
   ''' Works like the untyped Fill but through the paged path, and returns 0 on both branches.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyInfoContactsDataAdapter.FillPage
      vwCompanyInfoContactsSet = TryCast(dataSet, vwCompanyInfoContactsDataSet)
      If Not vwCompanyInfoContactsSet Is Nothing Then
         Return FillPage(vwCompanyInfoContactsSet, startRow, maxRows)
      Else
         vwCompanyInfoContactsSet = New vwCompanyInfoContactsDataSet
         FillPage(vwCompanyInfoContactsSet, startRow, maxRows)
         dataSet.Merge(vwCompanyInfoContactsSet)
         Return 0
      End If
   End Function

   ''' <summary>
   ''' Reads the company id and active flag back from fillDataParameters by formatting and parsing
   ''' their values; if the array was never created this throws ArgumentException.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet) As Integer Implements IvwCompanyInfoContactsDataAdapter.Fill
      If Not fillDataParameters Is Nothing Then
          Return Fill(dataSet, Int32.Parse(fillDataParameters(0).Value.ToString()), Boolean.Parse(fillDataParameters(1).Value.ToString()))
      Else
          Throw New ArgumentException()
      End If
      Return 0
   End Function

   ''' <summary>
   ''' Paged form of the overload above; it needs fillDataParameters to exist in the same way and
   ''' always returns 0.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwCompanyInfoContactsDataAdapter.FillPage
      If Not fillDataParameters Is Nothing Then
          FillPage(dataSet, Int32.Parse(fillDataParameters(0).Value.ToString()), Boolean.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
      Else
          Throw New ArgumentException()
      End If
      Return 0
   End Function


   ''' <summary>
   ''' One data store per adapter instance, for SQL Server through System.Data.SqlClient with the
   ''' configured connection string; Cleanup disposes it after each operation.
   ''' </summary>
   Private dsDefault As DataStore = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
   Private connDefault As ReadWriteConnection

   ''' <summary>
   ''' Created lazily by GetFillParameters; Nothing until then, which the parameterless overloads
   ''' treat as an error.
   ''' </summary>
   Private fillDataParameters As DbParameter()

   Private xContactsSelect1 As IDataReader
   Private cmxContactsSelect1 As ReadWriteCommand

   Private xContactsSelect2 As IDataReader
   Private cmxContactsSelect2 As ReadWriteCommand

   Private AV8intComp As Integer
   Private AV9blnActi As Boolean

   ''' <summary>
   ''' Each column has a value field and an IsNull flag, both filled by the Db.Get* calls; the flag
   ''' decides whether the row receives DBNull.
   ''' </summary>
   Private m__ContactIDIsNull As Boolean
   Private m_ContactID As Long

   Private m__ContactCodeIsNull As Boolean
   Private m_ContactCode As String

   Private m__ContactPositionIsNull As Boolean
   Private m_ContactPosition As String

   Private m__SalutationNameIsNull As Boolean
   Private m_SalutationName As String

   Private m__ContactFirstNameIsNull As Boolean
   Private m_ContactFirstName As String

   Private m__ContactLastNameIsNull As Boolean
   Private m_ContactLastName As String

   Private m__ContactPhone1IsNull As Boolean
   Private m_ContactPhone1 As String

   Private m__ContactPhone2IsNull As Boolean
   Private m_ContactPhone2 As String

   Private m__ContactMobileIsNull As Boolean
   Private m_ContactMobile As String

   Private m__ContactFaxIsNull As Boolean
   Private m_ContactFax As String

   Private m__ContactEmailIsNull As Boolean
   Private m_ContactEmail As String

   Private m__ContactNoteIsNull As Boolean
   Private m_ContactNote As String

   Private m__ContactIsActiveIsNull As Boolean
   Private m_ContactIsActive As Boolean

   Private m__SalutationIDIsNull As Boolean
   Private m_SalutationID As Long

   Private m__CompanyIDIsNull As Boolean
   Private m_CompanyID As Long

   ''' <summary>
   ''' SQL text most recently built by GetInternalRecordCount or executePrivate.
   ''' </summary>
   Private scmdbuf As String
   Private m_WhereString As String
   Private m_RecordCount As Integer
   Private sWhereSep As String

   Private rowxContacts As vwCompanyInfoContactsDataSet.xContactsRow

   ''' <summary>
   ''' Chooses one of three SELECT forms from startRow and maxRows, runs it with the stored company
   ''' id and active flag, and appends one typed row per reader row to xContacts.
   ''' </summary>
   Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
      m_WhereString = " WHERE " & filterString & "  (TM1.[CompanyID] = @intCompanyID) AND (TM1.[ContactIsActive] = @blnActive)"

      ' A negative maxRows means no limit and uses the plain SELECT below.
      If maxRows >= 0 Then
         ' The first page uses TOP; for example maxRows 10 gives "SELECT TOP 10". A maxRows of 0
         ' gives TOP 0, and the loop below also stops before reading.
         If startRow = 0 Then
            scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], T2.[SalutationName], TM1.[ContactFirstName]," & _
            " TM1.[ContactLastName], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote]," & _
            " TM1.[ContactIsActive], TM1.[SalutationID], TM1.[CompanyID] " & _
            " FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID])" & m_WhereString & "" & orderString & ""
         Else
            If m_WhereString.TrimEnd(" ".ToCharArray()) = "".TrimEnd(" ".ToCharArray()) Then
               sWhereSep = " WHERE "
            Else
               sWhereSep = " AND "
            End If
            ' Later pages number rows with ROW_NUMBER over orderString, which must be non-empty to
            ' supply the ORDER BY inside OVER. Example: startRow 20 and maxRows 10 keep DK_PAGENUM
            ' between 21 and 30.
            scmdbuf = " SELECT * FROM ( SELECT  TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], T2.[SalutationName], TM1.[ContactFirstName]," & _
            " TM1.[ContactLastName], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote]," & _
            " TM1.[ContactIsActive], TM1.[SalutationID], TM1.[CompanyID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM " & _
            "  FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID]) " & m_WhereString & _
            " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString
         End If
      Else
         ' Unlimited form: the same column list and join, with no row cap.
         scmdbuf = "SELECT TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], T2.[SalutationName], TM1.[ContactFirstName]," & _
         " TM1.[ContactLastName], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote]," & _
         " TM1.[ContactIsActive], TM1.[SalutationID], TM1.[CompanyID]" & _
         " FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID])" & m_WhereString & "" & orderString & " "
      End If

      ' The command built from scmdbuf runs on the connection that the caller opened just before.
      cmxContactsSelect2 = connDefault.GetCommand(scmdbuf, False)

      If cmxContactsSelect2.IDbCommand.Parameters.Count = 0 Then
         cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int32))
         cmxContactsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnActive", DbType.Boolean))
      End If

      ' The values come from the AV fields, not from fillDataParameters.
      cmxContactsSelect2.SetParameter(0, AV8intComp)
      cmxContactsSelect2.SetParameter(1, AV9blnActi)

      cmxContactsSelect2.ErrorMask = cmxContactsSelect2.ErrorMask Or ErrorMask.AS400FILE1
      xContactsSelect2 = cmxContactsSelect2.FetchData
      Dim rowCounter As Integer = 0
      ' The current row is copied before Read is called, so the loop starts on the row FetchData
      ' left current and stops when HasMoreRows turns false or rowCounter reaches maxRows.
      While cmxContactsSelect2.HasMoreRows AndAlso Not (rowCounter = maxRows)

         ' Column ordinals 0 to 14 follow the SELECT list order in all three query forms, so the
         ' list and these indexes must change together.
         m_ContactID = dsDefault.Db.GetInt64(xContactsSelect2, 0, m__ContactIDIsNull)
         m_ContactCode = dsDefault.Db.GetString(xContactsSelect2, 1, m__ContactCodeIsNull)
         m_ContactPosition = dsDefault.Db.GetString(xContactsSelect2, 2, m__ContactPositionIsNull)
         m_SalutationName = dsDefault.Db.GetString(xContactsSelect2, 3, m__SalutationNameIsNull)
         m_ContactFirstName = dsDefault.Db.GetString(xContactsSelect2, 4, m__ContactFirstNameIsNull)
         m_ContactLastName = dsDefault.Db.GetString(xContactsSelect2, 5, m__ContactLastNameIsNull)
         m_ContactPhone1 = dsDefault.Db.GetString(xContactsSelect2, 6, m__ContactPhone1IsNull)
         m_ContactPhone2 = dsDefault.Db.GetString(xContactsSelect2, 7, m__ContactPhone2IsNull)
         m_ContactMobile = dsDefault.Db.GetString(xContactsSelect2, 8, m__ContactMobileIsNull)
         m_ContactFax = dsDefault.Db.GetString(xContactsSelect2, 9, m__ContactFaxIsNull)
         m_ContactEmail = dsDefault.Db.GetString(xContactsSelect2, 10, m__ContactEmailIsNull)
         m_ContactNote = dsDefault.Db.GetString(xContactsSelect2, 11, m__ContactNoteIsNull)
         m_ContactIsActive = dsDefault.Db.GetBoolean(xContactsSelect2, 12, m__ContactIsActiveIsNull)
         m_SalutationID = dsDefault.Db.GetInt64(xContactsSelect2, 13, m__SalutationIDIsNull)
         ' SalutationID and CompanyID are read into fields but are not copied into the typed row
         ' below.
         m_CompanyID = dsDefault.Db.GetInt64(xContactsSelect2, 14, m__CompanyIDIsNull)

         m_SalutationName = dsDefault.Db.GetString(xContactsSelect2, 3, m__SalutationNameIsNull)

         ' IIf returns an Object, so each column gets either DBNull or the boxed value; both
         ' branches are evaluated, and that is harmless here because they are plain values.
         rowxContacts = vwCompanyInfoContactsSet.xContacts.NewxContactsRow
         rowxContacts("ContactID") = IIf(m__ContactIDIsNull, Convert.DBNull, m_ContactID)
         rowxContacts("ContactCode") = IIf(m__ContactCodeIsNull, Convert.DBNull, m_ContactCode)
         rowxContacts("ContactPosition") = IIf(m__ContactPositionIsNull, Convert.DBNull, m_ContactPosition)
         rowxContacts("SalutationName") = IIf(m__SalutationNameIsNull, Convert.DBNull, m_SalutationName)
         rowxContacts("ContactFirstName") = IIf(m__ContactFirstNameIsNull, Convert.DBNull, m_ContactFirstName)
         rowxContacts("ContactLastName") = IIf(m__ContactLastNameIsNull, Convert.DBNull, m_ContactLastName)
         rowxContacts("ContactPhone1") = IIf(m__ContactPhone1IsNull, Convert.DBNull, m_ContactPhone1)
         rowxContacts("ContactPhone2") = IIf(m__ContactPhone2IsNull, Convert.DBNull, m_ContactPhone2)
         rowxContacts("ContactMobile") = IIf(m__ContactMobileIsNull, Convert.DBNull, m_ContactMobile)
         rowxContacts("ContactFax") = IIf(m__ContactFaxIsNull, Convert.DBNull, m_ContactFax)
         rowxContacts("ContactEmail") = IIf(m__ContactEmailIsNull, Convert.DBNull, m_ContactEmail)
         rowxContacts("ContactNote") = IIf(m__ContactNoteIsNull, Convert.DBNull, m_ContactNote)
         rowxContacts("ContactIsActive") = IIf(m__ContactIsActiveIsNull, Convert.DBNull, m_ContactIsActive)
         ' Adds the row and marks it unchanged.
         Me.AddRowXcontacts()
         rowCounter = rowCounter + 1
         ' Advancing here and storing the result in HasMoreRows is what ends the loop once the
         ' reader is exhausted.
         cmxContactsSelect2.HasMoreRows = xContactsSelect2.Read
      End While
      xContactsSelect2.Close()

      ' Disposes the data store here; Fill and FillPage also call Cleanup from their Finally
      ' blocks.
      Me.Cleanup()
   End Sub

   ''' <summary>
   ''' Releases the data store used for the connection; it runs at the end of every Fill, FillPage
   ''' and GetRecordCount call.
   ''' </summary>
   Protected Sub Cleanup()
      Me.dsDefault.Dispose()
   End Sub

   Private Sub AddRowXcontacts()
      vwCompanyInfoContactsSet.xContacts.AddxContactsRow(rowxContacts)
      ' AcceptChanges leaves loaded rows in the Unchanged state instead of Added.
      rowxContacts.AcceptChanges()
   End Sub

   ''' <summary>
   ''' Setting the filter also rebuilds filterString through QueryHelper.AddFilterString; reading it
   ''' returns the raw text as given.
   ''' </summary>
   Public Property Filter() As String Implements IvwCompanyInfoContactsDataAdapter.Filter
      Get
         Return filterCondition
      End Get
      Set(ByVal Value As String)
         filterCondition = Value
         filterString = QueryHelper.AddFilterString(filterCondition)
      End Set
   End Property


   ''' <summary>
   ''' Resets every per-row field and both filter values before a fill or count, so nothing from an
   ''' earlier call leaks into the new one.
   ''' </summary>
   Private Sub Initialize()
       resourceManager = Deklarit.Utils.ResourceManager.Instance
       ' Loads the "Tables" resources from the executing assembly.
       resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
       AV8intComp = 0
       AV9blnActi = False
       scmdbuf = ""
       m_WhereString = ""
       m_RecordCount = 0
       sWhereSep = ""
       m__ContactIDIsNull = False
       m_ContactID = 0
       m__ContactCodeIsNull = False
       m_ContactCode = ""
       m__ContactPositionIsNull = False
       m_ContactPosition = ""
       m__SalutationNameIsNull = False
       m_SalutationName = ""
       m__ContactFirstNameIsNull = False
       m_ContactFirstName = ""
       m__ContactLastNameIsNull = False
       m_ContactLastName = ""
       m__ContactPhone1IsNull = False
       m_ContactPhone1 = ""
       m__ContactPhone2IsNull = False
       m_ContactPhone2 = ""
       m__ContactMobileIsNull = False
       m_ContactMobile = ""
       m__ContactFaxIsNull = False
       m_ContactFax = ""
       m__ContactEmailIsNull = False
       m_ContactEmail = ""
       m__ContactNoteIsNull = False
       m_ContactNote = ""
       m__ContactIsActiveIsNull = False
       m_ContactIsActive = False
       m__SalutationIDIsNull = False
       m_SalutationID = 0
       m__CompanyIDIsNull = False
       m_CompanyID = 0

       ' An explicit transaction that still has a connection is kept; otherwise the one stored in
       ' the thread's named data slot is used, and that may be Nothing.
       If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
           Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
       End If

   End Sub

End Class
