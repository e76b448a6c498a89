' Reads the quote items of one quote section from SQL Server into the qQuoteItem table of a typed
' dataset, joining each item to its catalogue item and warranty, with optional filter text,
' ordering and paging, plus a matching row count. A typed Fill or FillPage runs Initialize to
' reset the per-row buffers and pick a transaction, stores the section id, rebuilds the order
' strings from Order, opens a connection and hands off to executePrivate. executePrivate builds
' the SQL, reads each record into fields, copies them into a new row and adds it. Untyped-DataSet
' overloads fill a fresh typed set and merge it into the caller's set. Parameterless overloads
' reuse the section id stored by an earlier call. Because every call shares these instance fields,
' one adapter serves one fill at a time.
Imports DeklaritTransaction = WeldaTra.DeklaritTransaction
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System
Imports System.Configuration
Imports System.Collections

''' <summary>
''' Read-only adapter: Update throws, and the IDataAdapter members that would change schema or
''' mappings are fixed or ignored.
''' </summary>
Public Class vwGetQuoteItemBySectionIDDataAdapter
  Implements System.Data.IDataAdapter, _
             IvwGetQuoteItemBySectionIDDataAdapter

  Private vwGetQuoteItemBySectionIDSet As vwGetQuoteItemBySectionIDDataSet
  Private daCurrentTransaction As IDbTransaction
  Private filterCondition As String
  Private filterString As String
  Private filterStringCond As String
  Private orderString As String
  Private reverseOrderString As String
  Private orderArray As ArrayList
  Private fillDataParameters As Common.DbParameter()

  ''' <summary>
  ''' Row being built for the current record; executePrivate sets it and AddRowQquoteitem adds it.
  ''' </summary>
  Private rowqQuoteItem As vwGetQuoteItemBySectionIDDataSet.qQuoteItemRow

  Private m_RecordCount As Integer
  Private m_QuoteItemQty As Int32
  Private AV8lngSect As Long
  Private m_QuoteItemID As Int64
  Private m_ItemID As Int64
  Private m_QuoteID As Int64
  Private m_QuoteSectionID As Int64
  Private m_LeadTimeID As Int64
  Private m_WarrantyID As Int64
  Private m_QuoteItemPrice As Decimal
  Private m_QuoteItemTotalPrice As Decimal
  Private scmdbuf As String
  Private m_WhereString As String
  Private sWhereSep As String
  Private m__QuoteItemIDIsNull As Boolean
  Private m__ItemCodeIsNull As Boolean
  Private m__QuoteItemDescriptionIsNull As Boolean
  Private m__QuoteItemPriceIsNull As Boolean
  Private m__QuoteItemQtyIsNull As Boolean
  Private m__ItemIDIsNull As Boolean
  Private m__QuoteIDIsNull As Boolean
  Private m__QuoteSectionIDIsNull As Boolean
  Private m__WarrantyDescriptionIsNull As Boolean
  Private m__LeadTimeIDIsNull As Boolean
  Private m__WarrantyIDIsNull As Boolean
  Private m_ItemCode As String
  Private m_QuoteItemDescription As String
  Private m_WarrantyDescription As String

  ''' <summary>
  ''' Indexed by the Attribute enum's underlying value (QuoteItemID = 0 through LeadTimeID = 9), so
  ''' a new enum member needs its column expression at the same position here.
  ''' </summary>
  Private Shared attributeNames As String() = _
            New String() { _
                        "TM1.[QuoteItemID]", _
                        "T2.[ItemCode]", _
                        "TM1.[QuoteItemDescription]", _
                        "TM1.[QuoteItemPrice]", _
                        "TM1.[QuoteItemQty]", _
                        "TM1.[ItemID]", _
                        "TM1.[QuoteID]", _
                        "TM1.[QuoteSectionID]", _
                        "T3.[WarrantyDescription]", _
                        "T2.[LeadTimeID]"}

  Private dsDefault As Deklarit.Data.DataStore

  Private resourceManager As Resources.ResourceManager
  Private resourceManagerTables As Resources.ResourceManager

  Private connDefault As Deklarit.Data.ReadWriteConnection
  Private cmqQuoteItemSelect1 As Deklarit.Data.ReadWriteCommand
  Private qQuoteItemSelect1 As IDataReader
  Private cmqQuoteItemSelect2 As Deklarit.Data.ReadWriteCommand
  Private qQuoteItemSelect2 As IDataReader


#Region "Constructors"

  Public Sub New()

    ' The transaction slot name given here is the same one Initialize reads from the thread, so
    ' both see the same ambient transaction.
    dsDefault = _
            New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, _
                                        "System.Data.SqlClient", _
                                        Configuration.ConnectionString, _
                                        DeklaritTransaction.TransactionSlotName)
    ' The default order is QuoteItemID ascending; the strings computed here are rebuilt on each
    ' fill, so replacing Order later still takes effect.
    Init_order_Qquoteitem()

    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)


  End Sub

#End Region


#Region "Transactions"

  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
    End Set
  End Property

#End Region

#Region "Properties"

  Public Property Order() As ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As ArrayList)
      orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' Builds an ORDER BY clause from the list; AscendingOrder False flips every attribute. For
  ''' [QuoteItemID asc, ItemCode desc], True gives " ORDER BY  TM1.[QuoteItemID],  T2.[ItemCode]
  ''' DESC" and False gives " ORDER BY  TM1.[QuoteItemID] DESC,  T2.[ItemCode]". An empty list gives
  ''' "".
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

    Dim ord As OrderAttribute
    Dim s As String = ""
    Dim sep As String = ""

    If ListOrder.Count > 0 Then
      sep = " ORDER BY "
    End If

    For Each ord In ListOrder
      If ord.OrderAttributeAscending = AscendingOrder Then
        s = s & sep & " " & ord.OrderAttributeString
      Else
        s = s & sep & " " & ord.OrderAttributeString & " DESC"
      End If
      ' Only the first attribute gets the ORDER BY keyword; later ones are joined with commas.
      sep = ", "
    Next

    Return s

  End Function

#End Region


#Region "IDbDataAdapter implementation"

#Region "Methods"

  'The Update and Fill with SchemaType values are not covered
  Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      ' Both this setter and the MissingSchemaAction setter discard the value, so these getters
      ' always report the fixed behaviour.
      Return MissingMappingAction.Passthrough
    End Get

    Set(ByVal Value As MissingMappingAction)
    End Set
  End Property

  Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      Return MissingSchemaAction.Ignore
    End Get

    Set(ByVal Value As MissingSchemaAction)
    End Set
  End Property

  ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      ' A new empty collection is returned on each call, so mappings added to it never reach a
      ' fill.
      Dim mappings As New System.Data.Common.DataTableMappingCollection

      Return mappings
    End Get
  End Property

  ''' <summary>
  ''' Returns the tables already in the dataset without querying the database; schemaType is not
  ''' used. A dataset with no tables gives a zero-length array.
  ''' </summary>
  Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    ' A VB array bound is the upper index, so Count - 1 gives exactly Count slots.
    Dim datatables(dataSet.Tables.Count - 1) As DataTable

    dataSet.Tables.CopyTo(datatables, 0)

    Return datatables
  End Function

  Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
    ' Rows are added with AcceptChanges, and this adapter has no write path.
    Throw New InvalidOperationException()
  End Function

  Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

    ' The parameter is created lazily and then kept, so its Value carries over between calls on
    ' this instance.
    If fillDataParameters Is Nothing Then
      Dim dbFactory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim dbParameter0 As Common.DbParameter = dbFactory.CreateParameter()
      dbParameter0.ParameterName = "lngSectionID"
      dbParameter0.DbType = DbType.Int64

      fillDataParameters = New Common.DbParameter() {dbParameter0}
    End If

    Return fillDataParameters
  End Function

  Private Sub SetFillParameters(ByVal lngSectionID As Long)

    If fillDataParameters Is Nothing Then
      GetFillParameters()
    End If

    ' Storing the id here lets Fill(dataSet) and FillPage(dataSet, startRow, maxRows) repeat the
    ' last section without being given it again.
    fillDataParameters(0).Value = lngSectionID

  End Sub

  ''' <summary>
  ''' Returns how many rows this call added. With 3 rows already present and 8 after the read, it
  ''' returns 5.
  ''' </summary>
  Overloads Function Fill(ByVal dataSet As vwGetQuoteItemBySectionIDDataSet, ByVal lngSectionID As Long) As Integer Implements IvwGetQuoteItemBySectionIDDataAdapter.Fill

    'Get a connection from pool. It comes with a read-write transaction and
    'can be disposed (enlisted). If the connection can not be returned to the pool
    'on dispose, it is killed, closed immediately and discarded. 

    Initialize()

    ' executePrivate adds its rows to this field, so it must point at the caller's set before the
    ' read.
    vwGetQuoteItemBySectionIDSet = dataSet

    SetFillParameters(lngSectionID)

    'It is assumed that this method is called by calling the DataAdapter() constructor
    'and the setting of appropriate filters and orders. (If any)

    AV8lngSect = lngSectionID

    ' Reading process dependent on filter, order and base fields.
    orderString = GetOrderString(Order, True)
    ' Rebuilt here so a change to Order since construction is used by this fill.
    reverseOrderString = GetOrderString(Order, False)

    Dim rowsBefore As Integer = dataSet.qQuoteItem.Rows.Count
    Try
      connDefault = _
          dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

      ' maxRows -1 selects the unpaged query, and the read loop's count never equals -1, so every
      ' matching row is read.
      Call executePrivate(0, -1)

    Finally

      ' Closes the connection
      Cleanup()

    End Try

    ' Counting the difference leaves rows already in the table out of the result.
    Return dataSet.qQuoteItem.Rows.Count - rowsBefore

  End Function

  ''' <summary>
  ''' Reads rows startRow+1 through startRow+maxRows of the ordered result. The section id is stored
  ''' for later calls just as in Fill.
  ''' </summary>
  Overloads Function FillPage(ByVal dataSet As vwGetQuoteItemBySectionIDDataSet, ByVal lngSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetQuoteItemBySectionIDDataAdapter.FillPage

    'Get a connection from pool. It comes with a read-write transaction and
    'can be disposed (enlisted). If the connection can not be returned to the pool
    'on dispose, it is killed, closed immediately and discarded. 
    Initialize()

    vwGetQuoteItemBySectionIDSet = dataSet

    SetFillParameters(lngSectionID)

    'It is assumed that this method is called by calling the DataAdapter() constructor
    'and the setting of appropriate filters and orders. (If any)

    AV8lngSect = lngSectionID

    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)

    Try
      connDefault = _
          dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

      Call executePrivate(startRow, maxRows)
    Finally

      ' Closes the connection
      Cleanup()

    End Try

    ' The return value is 0 on every path.
    Return 0

  End Function

  ''' <summary>
  ''' Cleanup sits in Finally so the DataStore is disposed even when the count query throws.
  ''' </summary>
  Function GetRecordCount(ByVal lngSectionID As Long) As Integer Implements IvwGetQuoteItemBySectionIDDataAdapter.GetRecordCount


    Try
      Initialize()
      SetFillParameters(lngSectionID)

      Return GetInternalRecordCount(lngSectionID)
    Finally
      ' Closes the connection

      Cleanup()

    End Try


  End Function


  Private Function GetInternalRecordCount(ByVal lngSectionID As Long) As Integer

    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

    ' This local shadows the field of the same name, so the count leaves the field that
    ' executePrivate uses untouched.
    Dim m_WhereString As String

    ' The Filter text is applied the same way as in executePrivate, so the count matches a
    ' filtered Fill.
    m_WhereString = " WHERE " + filterString & "  TM1.[QuoteSectionID] = @lngSectionID"

    scmdbuf = _
      "SELECT COUNT(*) " & _
        "FROM (([qQuoteItem] TM1" & _
        " INNER JOIN [qItem] T2" & _
        " ON T2.[ItemID] = TM1.[ItemID])" & _
        " INNER JOIN [qWarranty] T3" & _
        " ON T3.[WarrantyID] = T2.[WarrantyID])" & _
        m_WhereString & "  "


    cmqQuoteItemSelect1 = connDefault.GetCommand(scmdbuf, False)

    ' The parameter is added only when the command has none, so a command that already carries
    ' @lngSectionID does not get a second one.
    If cmqQuoteItemSelect1.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSectionID", DbType.Int64))
    End If
    cmqQuoteItemSelect1.SetParameter(0, lngSectionID)
    cmqQuoteItemSelect1.ErrorMask = cmqQuoteItemSelect1.ErrorMask Or Deklarit.Data.ErrorMask.Merge
    qQuoteItemSelect1 = cmqQuoteItemSelect1.FetchData()

    ' A NULL in the first column is read as 0.
    If qQuoteItemSelect1.IsDBNull(0) Then
      m_RecordCount = 0
    Else
      m_RecordCount = qQuoteItemSelect1.GetInt32(0)
    End If

    qQuoteItemSelect1.Close()

    Return m_RecordCount

  End Function

  ' "Parent" fill methods (i.e. basing on non-paging method)

  Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwGetQuoteItemBySectionIDDataAdapter.Fill

    ' If the caller's set is not the typed set, a new typed set is filled and then merged into
    ' it.
    vwGetQuoteItemBySectionIDSet = TryCast(dataSet, vwGetQuoteItemBySectionIDDataSet)

    If vwGetQuoteItemBySectionIDSet Is Nothing Then
      vwGetQuoteItemBySectionIDSet = New vwGetQuoteItemBySectionIDDataSet
      ' The argument's static type is the typed set, so this calls the typed overload that reuses
      ' the stored section id rather than this method again.
      Dim rowsAdded As Integer = Fill(vwGetQuoteItemBySectionIDSet)
      dataSet.Merge(vwGetQuoteItemBySectionIDSet)
      Return rowsAdded
    Else
      Return Fill(vwGetQuoteItemBySectionIDSet)
    End If

    Return 0

  End Function

  Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetQuoteItemBySectionIDDataAdapter.FillPage

    vwGetQuoteItemBySectionIDSet = TryCast(dataSet, vwGetQuoteItemBySectionIDDataSet)

    If vwGetQuoteItemBySectionIDSet Is Nothing Then
      vwGetQuoteItemBySectionIDSet = New vwGetQuoteItemBySectionIDDataSet
      ' As in Fill above, this resolves to the typed overload with the stored section id. The
      ' merge path then falls through to Return 0.
      FillPage(vwGetQuoteItemBySectionIDSet, startRow, maxRows)
      dataSet.Merge(vwGetQuoteItemBySectionIDSet)
    Else
      Return FillPage(vwGetQuoteItemBySectionIDSet, startRow, maxRows)
    End If

    Return 0

  End Function


  Overloads Function Fill(ByVal dataSet As vwGetQuoteItemBySectionIDDataSet) As Integer Implements IvwGetQuoteItemBySectionIDDataAdapter.Fill

    If Not (fillDataParameters Is Nothing) Then
      ' The stored value goes through ToString and Long.Parse, so a value set by a caller through
      ' GetFillParameters must be numeric. A call before any section id is stored lands in the
      ' Else branch.
      Return Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
    Else
      Throw New ArgumentException()
    End If

    Return 0

  End Function

  Overloads Function FillPage(ByVal dataSet As vwGetQuoteItemBySectionIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwGetQuoteItemBySectionIDDataAdapter.FillPage

    If Not (fillDataParameters Is Nothing) Then
      FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
    Else
      Throw New ArgumentException()
    End If

    Return 0

  End Function


  ''' <summary>
  ''' Picks one of three queries from the paging arguments, runs it with AV8lngSect, and appends one
  ''' row per record up to maxRows.
  ''' </summary>
  Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' The filter text sits directly between WHERE and the section test. With no Filter set,
    ' filterString is Nothing and concatenates as empty, giving " WHERE   TM1.[QuoteSectionID] =
    ' @lngSectionID".
    m_WhereString = " WHERE " + filterString & "  TM1.[QuoteSectionID] = @lngSectionID"

    If maxRows >= 0 Then

      ' With startRow 0, paging reduces to TOP. maxRows 10 gives "SELECT TOP 10", and maxRows 0
      ' gives "TOP 0" and an immediate loop exit.
      If startRow = 0 Then
        ' Query does not have base fields

        scmdbuf = "SELECT TOP " + maxRows.ToString() & " " & _
             " TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription]," & _
             " TM1.[QuoteItemPrice], TM1.[QuoteItemQty], TM1.[ItemID], TM1.[QuoteID]," & _
             " TM1.[QuoteSectionID], T3.[WarrantyDescription], T2.[LeadTimeID], T2.[WarrantyID] " & _
             " FROM (([qQuoteItem] TM1" & _
             " INNER JOIN [qItem] T2" & _
             " ON T2.[ItemID] = TM1.[ItemID])" & _
             " INNER JOIN [qWarranty] T3" & _
             " ON T3.[WarrantyID] = T2.[WarrantyID])" & _
             m_WhereString & _
             "" & orderString & ""

      Else

        If (m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c)) Then
          sWhereSep = " WHERE "
        Else
          sWhereSep = " AND "
        End If

        ' Paging beyond the first page numbers the ordered rows with ROW_NUMBER and keeps a window
        ' of them. startRow 20 and maxRows 10 give "DK_PAGENUM BETWEEN 21 AND 30". The inner ORDER
        ' BY comes from orderString, so Order decides which rows fall on each page.
        scmdbuf = " SELECT * FROM ( " & _
                  "SELECT " & _
                  " TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription]," & _
                  " TM1.[QuoteItemPrice], TM1.[QuoteItemQty], TM1.[ItemID], TM1.[QuoteID]," & _
                  " TM1.[QuoteSectionID], T3.[WarrantyDescription], T2.[LeadTimeID], T2.[WarrantyID], ROW_NUMBER() OVER " & _
                  " ( " & orderString & " ) AS DK_PAGENUM   FROM (([qQuoteItem] TM1" & _
                  " INNER JOIN [qItem] T2" & _
                  " ON T2.[ItemID] = TM1.[ItemID])" & _
                  " INNER JOIN [qWarranty] T3" & _
                  " ON T3.[WarrantyID] = T2.[WarrantyID]) " & _
                  "" & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString()


      End If

    Else

      ' Unpaged query used when maxRows is negative. Its column list and order match the paged
      ' forms, so the ordinals read below apply to all three.
      scmdbuf = "SELECT TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice]," & _
                " TM1.[QuoteItemQty]," & _
                " TM1.[ItemID], TM1.[QuoteID], TM1.[QuoteSectionID], T3.[WarrantyDescription], T2.[LeadTimeID]," & _
                " T2.[WarrantyID] FROM (([qQuoteItem] TM1" & _
                " INNER JOIN [qItem] T2" & _
                " ON T2.[ItemID] = TM1.[ItemID])" & _
                " INNER JOIN [qWarranty] T3" & _
                " ON T3.[WarrantyID] = T2.[WarrantyID])" & _
                "" & _
               "" & m_WhereString & _
                "" & orderString & " "

    End If

    cmqQuoteItemSelect2 = connDefault.GetCommand(scmdbuf, False)

    If cmqQuoteItemSelect2.IDbCommand.Parameters.Count = 0 Then
      cmqQuoteItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSectionID", DbType.Int64))
    End If
    ' AV8lngSect, set by the calling fill after Initialize has reset it to 0, supplies the section
    ' id here.
    cmqQuoteItemSelect2.SetParameter(0, AV8lngSect)
    cmqQuoteItemSelect2.ErrorMask = cmqQuoteItemSelect2.ErrorMask Or Deklarit.Data.ErrorMask.Merge
    qQuoteItemSelect2 = cmqQuoteItemSelect2.FetchData()

    Dim count As Integer = 0
    ' Column values are read before Read advances the reader, so each pass consumes the record the
    ' reader is on. The count test stops the loop once maxRows rows have been added.
    Do While cmqQuoteItemSelect2.HasMoreRows AndAlso count <> maxRows


      'Default initialization of variables
      ' 2nd line is to select base fields

      m_QuoteItemID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 0, m__QuoteItemIDIsNull)
      m_ItemCode = dsDefault.Db.GetString(qQuoteItemSelect2, 1, m__ItemCodeIsNull)
      m_QuoteItemDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 2, m__QuoteItemDescriptionIsNull)
      m_QuoteItemPrice = dsDefault.Db.GetDecimal(qQuoteItemSelect2, 3, m__QuoteItemPriceIsNull)
      m_QuoteItemQty = dsDefault.Db.GetInt32(qQuoteItemSelect2, 4, m__QuoteItemQtyIsNull)
      m_ItemID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 5, m__ItemIDIsNull)
      m_QuoteID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 6, m__QuoteIDIsNull)
      m_QuoteSectionID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 7, m__QuoteSectionIDIsNull)
      m_WarrantyDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 8, m__WarrantyDescriptionIsNull)
      m_LeadTimeID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 9, m__LeadTimeIDIsNull)
      m_WarrantyID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 10, m__WarrantyIDIsNull)

      m_ItemCode = dsDefault.Db.GetString(qQuoteItemSelect2, 1, m__ItemCodeIsNull)
      m_LeadTimeID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 9, m__LeadTimeIDIsNull)
      m_WarrantyID = dsDefault.Db.GetInt64(qQuoteItemSelect2, 10, m__WarrantyIDIsNull)
      m_WarrantyDescription = dsDefault.Db.GetString(qQuoteItemSelect2, 8, m__WarrantyDescriptionIsNull)

      ' The total is computed here rather than read from the database. Price 12.50 and quantity 4
      ' give 50.00.
      m_QuoteItemTotalPrice = m_QuoteItemPrice * m_QuoteItemQty


      rowqQuoteItem = vwGetQuoteItemBySectionIDSet.qQuoteItem.NewqQuoteItemRow

      ' IIf evaluates both branches, but only the null flag set by the matching Get call above
      ' decides whether DBNull or the value is stored.
      rowqQuoteItem("QuoteItemID") = IIf(m__QuoteItemIDIsNull, DBNull.Value, m_QuoteItemID)
      rowqQuoteItem("ItemCode") = IIf(m__ItemCodeIsNull, DBNull.Value, m_ItemCode)
      rowqQuoteItem("QuoteItemDescription") = IIf(m__QuoteItemDescriptionIsNull, DBNull.Value, m_QuoteItemDescription)
      rowqQuoteItem("QuoteItemPrice") = IIf(m__QuoteItemPriceIsNull, DBNull.Value, m_QuoteItemPrice)
      rowqQuoteItem("QuoteItemQty") = IIf(m__QuoteItemQtyIsNull, DBNull.Value, m_QuoteItemQty)
      rowqQuoteItem("ItemID") = IIf(m__ItemIDIsNull, DBNull.Value, m_ItemID)
      rowqQuoteItem("QuoteID") = IIf(m__QuoteIDIsNull, DBNull.Value, m_QuoteID)
      ' The typed property is used because the total is always a computed value and never DBNull.
      rowqQuoteItem.QuoteItemTotalPrice = m_QuoteItemTotalPrice
      rowqQuoteItem("QuoteSectionID") = IIf(m__QuoteSectionIDIsNull, DBNull.Value, m_QuoteSectionID)
      rowqQuoteItem("WarrantyDescription") = IIf(m__WarrantyDescriptionIsNull, DBNull.Value, m_WarrantyDescription)
      rowqQuoteItem("LeadTimeID") = IIf(m__LeadTimeIDIsNull, DBNull.Value, m_LeadTimeID)

      AddRowQquoteitem()

      count += 1

      ' HasMoreRows takes the result of Read, so the loop ends after the last record.
      cmqQuoteItemSelect2.HasMoreRows = qQuoteItemSelect2.Read()
    Loop


    qQuoteItemSelect2.Close()

    Call Cleanup()

  End Sub

  ''' <summary>
  ''' Disposes the DataStore that supplies the connection. The fills call this from Finally, so it
  ''' runs on both success and failure.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub


  Private Sub AddRowQquoteitem()

    vwGetQuoteItemBySectionIDSet.qQuoteItem.AddqQuoteItemRow(rowqQuoteItem)
    ' Marks the new row Unchanged, so fetched rows do not show up as pending inserts in
    ' GetChanges.
    rowqQuoteItem.AcceptChanges()


  End Sub

#Region "Filter"

  ''' <summary>
  ''' The getter returns the raw condition as set. The queries use the text produced by
  ''' QueryHelper.AddFilterString.
  ''' </summary>
  Public Property Filter() As String Implements IvwGetQuoteItemBySectionIDDataAdapter.Filter

    Get
      Return filterCondition
    End Get

    Set(ByVal Value As String)
      filterCondition = Value
      filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
    End Set

  End Property

#End Region

#End Region

#Region "ORDER BUILDING"

  Private Sub Init_order_Qquoteitem()

    Order = New System.Collections.ArrayList()
    Order.Add(New vwGetQuoteItemBySectionIDDataAdapter.OrderAttribute(vwGetQuoteItemBySectionIDDataAdapter.Attribute.QuoteItemID, True))

  End Sub

#End Region


  ''' <summary>
  ''' The member order must match attributeNames, because OrderAttribute and GetAttributeName use
  ''' the enum value as an index into that array.
  ''' </summary>
  Public Enum Attribute

    QuoteItemID
    ItemCode
    QuoteItemDescription
    QuoteItemPrice
    QuoteItemQty
    ItemID
    QuoteID
    QuoteSectionID
    WarrantyDescription
    LeadTimeID

  End Enum


  ''' <summary>
  ''' One sort key for GetOrderString: the column, its direction, and the column expression taken
  ''' from attributeNames.
  ''' </summary>
  Public Class OrderAttribute

    Public OrderAttributeName As vwGetQuoteItemBySectionIDDataAdapter.Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Public Sub New(ByVal orderAttributeName As vwGetQuoteItemBySectionIDDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      ' The expression is copied once here, so changing OrderAttributeName afterwards leaves
      ' OrderAttributeString pointing at the old column.
      Me.OrderAttributeString = vwGetQuoteItemBySectionIDDataAdapter.attributeNames(Me.OrderAttributeName)
    End Sub

    Public Sub New(ByVal orderAttributeName As vwGetQuoteItemBySectionIDDataAdapter.Attribute)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = True
      Me.OrderAttributeString = vwGetQuoteItemBySectionIDDataAdapter.attributeNames(Me.OrderAttributeName)
    End Sub

  End Class

  ''' <summary>
  ''' Returns the aliased column expression. Attribute.ItemCode gives "T2.[ItemCode]".
  ''' </summary>
  Public Shared Function GetAttributeName(ByVal attribute As vwGetQuoteItemBySectionIDDataAdapter.Attribute) As String
    Return vwGetQuoteItemBySectionIDDataAdapter.attributeNames(attribute)
  End Function


#Region "Initialization"

  ''' <summary>
  ''' Runs first in each typed fill and count. Because it clears AV8lngSect, the section id has to
  ''' be assigned after this call.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)


    ' FROM Variables
    '-------------------------------------------------- 

    AV8lngSect = 0
    scmdbuf = ""
    m_WhereString = ""
    m_RecordCount = 0 ' this will contain total count
    sWhereSep = ""

    ' Null flags and value buffers are reset, so no value from an earlier call reaches the first
    ' row of this one.
    m__QuoteItemIDIsNull = False
    m_QuoteItemID = 0
    m__ItemCodeIsNull = False
    m_ItemCode = ""
    m__QuoteItemDescriptionIsNull = False
    m_QuoteItemDescription = ""
    m__QuoteItemPriceIsNull = False
    m_QuoteItemPrice = 0
    m__QuoteItemQtyIsNull = False
    m_QuoteItemQty = 0
    m__ItemIDIsNull = False
    m_ItemID = 0
    m__QuoteIDIsNull = False
    m_QuoteID = 0
    m__QuoteSectionIDIsNull = False
    m_QuoteSectionID = 0

    m__WarrantyDescriptionIsNull = False
    m_WarrantyDescription = ""

    m__LeadTimeIDIsNull = False
    m_LeadTimeID = 0

    m__WarrantyIDIsNull = False
    m_WarrantyID = 0
    m_QuoteItemTotalPrice = 0


    ' An explicitly set Transaction takes precedence until it ends. Otherwise the transaction
    ' stored in the thread's named data slot is used, under the same slot name given to the
    ' DataStore.
    If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
    End If

  End Sub

#End Region

#End Region

End Class
