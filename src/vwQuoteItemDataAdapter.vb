' Loads the quote item lines of one quote into a typed dataset. It reads the qQuoteItem table
' joined to qItem and qWarranty on SQL Server, and can load all rows or one page of them. The
' untyped and parameterless Fill/FillPage overloads route to the overloads that take a quote id.
' Those reset the per-call state with Initialize, store the id, rebuild the ORDER BY text from
' Order, open a fresh data store and call executePrivate. executePrivate builds the SQL, binds
' @intQuoteID, and copies each reader row into a new accepted row with a computed total price.
' Filter, Order and Transaction persist across calls, and GetRecordCount counts with the same join
' and filter.
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports System.Threading
Imports System.Reflection
Imports System.Resources


''' <summary>
''' The IDataAdapter contract is met only partly: Fill works, Update throws, and the mapping and
''' schema members return fixed values.
''' </summary>
Public Class vwQuoteItemDataAdapter
   Implements System.Data.IDataAdapter
   
   Implements IvwQuoteItemDataAdapter
   ''' <summary>
   ''' Target of the current fill; executePrivate and AddRowQquoteitem add rows to its qQuoteItem
   ''' table.
   ''' </summary>
   Private vwQuoteItemSet As vwQuoteItemDataSet
   ''' <summary>
   ''' Passed to GetReadWriteConnection on every fill and count; Initialize replaces it from the
   ''' thread data slot when it is Nothing or has no connection.
   ''' </summary>
   Private daCurrentTransaction As System.Data.IDbTransaction
   ''' <summary>
   ''' filterCondition keeps the raw text given to Filter; filterString is the fragment
   ''' QueryHelper.AddFilterString derives from it, which is placed right after " WHERE " in both
   ''' queries.
   ''' </summary>
   Private filterCondition, filterString, filterStringCond As String
   ''' <summary>
   ''' orderString is built with AscendingOrder True; reverseOrderString is built with False, which
   ''' flips the direction of every listed attribute.
   ''' </summary>
   Private orderString, reverseOrderString As String
   Private orderArray As ArrayList
   ''' <summary>
   ''' Single-element array whose element 0 holds the quote id; the overloads without a quote id
   ''' read it back from here.
   ''' </summary>
   Private fillDataParameters() As System.Data.Common.DbParameter
   Private rowqQuoteItem as vwQuoteItemDataSet.qQuoteItemRow
   Private AV8intQuot as integer
   Private m_RecordCount As Integer
   ''' <summary>
   ''' Per-row buffers are filled from the reader columns; each IsNull flag is set by the matching
   ''' Db getter and decides whether DBNull is written to the row.
   ''' </summary>
   Private m_QuoteItemQty as Integer
   Private m_QuoteItemID, m_ItemID, m_QuoteID, m_QuoteSectionID, m_LeadTimeID, m_WarrantyID As Long
   Private m_QuoteItemPrice As Decimal
   Private m_QuoteItemTotalPrice As Decimal
   Private scmdbuf, m_WhereString, sWhereSep As String
   Private m__QuoteItemIDIsNull, m__ItemCodeIsNull, m__QuoteItemDescriptionIsNull, m__QuoteItemQtyIsNull, m__QuoteItemPriceIsNull, m__WarrantyDescriptionIsNull, m__ItemIDIsNull, m__QuoteIDIsNull, m__QuoteSectionIDIsNull, m__LeadTimeIDIsNull, m__WarrantyIDIsNull As Boolean
   Private m_ItemCode, m_QuoteItemDescription, m_WarrantyDescription As String
   ''' <summary>
   ''' Recreated before every fill or count, because Cleanup disposes it at the end of each one.
   ''' </summary>
   Private dsDefault As DataStore
   Private resourceManager As System.Resources.ResourceManager
   Private resourceManagerTables As System.Resources.ResourceManager

   Public Sub New()
      MyBase.New()
      dsDefault = new Deklarit.Data.DataStore(new Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString,DeklaritTransaction.TransactionSlotName)
      ' Gives a new adapter a default sort, so orderString is never built from a Nothing list.
      Init_order_Qquoteitem()
      Me.orderString = GetOrderString(Order, true)
      Me.reverseOrderString = GetOrderString(Order, false)

      
   End Sub

   Public Property Transaction() As System.Data.IDbTransaction
      Get
         return daCurrentTransaction
      End Get  
      Set
         daCurrentTransaction = value
      End Set
   End Property


   Public Property Order() As ArrayList
      Get
         return orderArray
      End Get  
      Set
         orderArray = value
      End Set
   End Property

   ''' <summary>
   ''' Joins the attributes into one ORDER BY clause; an attribute gets DESC when its own direction
   ''' differs from AscendingOrder. Example: with [QuoteItemID ascending, ItemCode descending] and
   ''' True, the result is " ORDER BY  TM1.[QuoteItemID],  T2.[ItemCode] DESC"; with False, it is "
   ''' ORDER BY  TM1.[QuoteItemID] DESC,  T2.[ItemCode]". An empty list gives "".
   ''' </summary>
   Public Shared Function GetOrderString(ByVal ListOrder as ArrayList, ByVal AscendingOrder as boolean) as String
      Dim strOrder, strSep, strListOrder As String 
      Dim a As OrderAttribute
      strListOrder = ""
      strSep = ""
      
      if ListOrder.Count > 0 then 
         strSep = " ORDER BY "

      End if
      For Each a in ListOrder
         if (a.OrderAttributeAscending=AscendingOrder) then
            strListOrder = strListOrder + strSep + " " + a.OrderAttributeString
         Else
            strListOrder = strListOrder + strSep + " " + a.OrderAttributeString + " DESC"
         End If
         strSep = ", "
      Next

      return strListOrder
   End Function

   ''' <summary>
   ''' Each value is used as an index into attributeNames, so a new member needs an entry at the
   ''' same position in that array.
   ''' </summary>
   Public Enum Attribute
      QuoteItemID  
      ItemCode  
      QuoteItemDescription  
      QuoteItemQty  
      QuoteItemPrice  
      WarrantyDescription  
      ItemID  
      QuoteID  
      QuoteSectionID  
      LeadTimeID  
   End Enum

   ''' <summary>
   ''' One sort key; the SQL column text is looked up once, in the constructor.
   ''' </summary>
   Public Class OrderAttribute
      Public OrderAttributeName As Attribute
      Public OrderAttributeAscending As Boolean
      Public OrderAttributeString As String
      Public Sub New(byval attributeName As Attribute, byval ascending As Boolean)
         Me.OrderAttributeName = attributeName
         Me.OrderAttributeAscending = ascending
         Me.OrderAttributeString = attributeNames(OrderAttributeName)
      End Sub

      ''' <summary>
      ''' Defaults to ascending.
      ''' </summary>
      Public Sub New(byval attributeName As Attribute)
         Me.OrderAttributeName = attributeName
         Me.OrderAttributeAscending = True
         Me.OrderAttributeString = attributeNames(OrderAttributeName)
      End Sub
   End Class


   ''' <summary>
   ''' The order must match the Attribute enum. TM1, T2 and T3 are the table aliases used in the
   ''' queries built by executePrivate and GetInternalRecordCount.
   ''' </summary>
   Private Shared attributeNames() as String = new String() {"TM1.[QuoteItemID]", "T2.[ItemCode]", "TM1.[QuoteItemDescription]", "TM1.[QuoteItemQty]", "TM1.[QuoteItemPrice]", "T3.[WarrantyDescription]", "TM1.[ItemID]", "TM1.[QuoteID]", "TM1.[QuoteSectionID]", "T2.[LeadTimeID]"}

   Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
      Get
         ' Fixed value; the setter discards what is assigned.
         Return Data.MissingMappingAction.Passthrough
      End Get
      Set
        ' Not Implemented.
      End Set
   End Property

   Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
      Get
         Return Data.MissingSchemaAction.Ignore
      End Get
      Set
        ' Not Implemented.
      End Set
   End Property

   Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
      Get
         ' A new empty collection is returned on each read, so mappings added to it are not kept.
         Return New System.Data.Common.DataTableMappingCollection
      End Get
   End Property

   ''' <summary>
   ''' Returns the dataset's existing tables and reads no schema; schemaType is ignored. An empty
   ''' dataset gives a zero-length array.
   ''' </summary>
   Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
      ' Only a simulated implementation is given here.
      Dim dataTables(dataSet.Tables.Count - 1) As DataTable
      dataSet.Tables.CopyTo(dataTables, 0)
      Return dataTables
   End Function

   Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer  Implements System.Data.IDataAdapter.Update
      Throw New InvalidOperationException
   End Function

   ''' <summary>
   ''' Creates, once, a provider-factory parameter named intQuoteID of type Int32; its Value is left
   ''' unset here and is assigned by SetFillParameters.
   ''' </summary>
   Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
      If Me.fillDataParameters Is Nothing Then
         Dim factory As System.Data.Common.DbProviderFactory
         factory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
         
         Dim paramintQuoteID As System.Data.Common.DbParameter = factory.CreateParameter()
         paramintQuoteID.ParameterName =  "intQuoteID"
         paramintQuoteID.DbType = System.Data.DbType.Int32
       
         Me.fillDataParameters = New System.Data.Common.DbParameter() {paramintQuoteID}
      End If
      Return Me.fillDataParameters
   End Function

   ''' <summary>
   ''' The parameter array is created if needed, and the quote id is stored on each call.
   ''' </summary>
   private Sub SetFillParameters(byval intQuoteID As integer)
      If Me.fillDataParameters Is Nothing Then
         GetFillParameters()
      End If
        
      fillDataParameters(0).Value = intQuoteID
   End Sub

   ' Fill DataSet methods.
   public Overridable Function Fill(ByVal dataSet as vwQuoteItemDataSet, byval intQuoteID As integer) As Integer Implements IvwQuoteItemDataAdapter.Fill
      Initialize() 
      vwQuoteItemSet = dataSet

      SetFillParameters (intQuoteID)

      AV8intQuot = intQuoteID
 
      ' Rebuilt on every call, so changes made to Order after construction take effect.
      Me.orderString = GetOrderString(Order, true)
      Me.reverseOrderString = GetOrderString(Order, false) 

      Dim rowsBefore As Integer = dataSet.qQuoteItem.Rows.Count
      Try 
         ' A new store is needed because Cleanup disposed the previous one at the end of the last
         ' call.
         dsDefault = new Deklarit.Data.DataStore(new Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString,DeklaritTransaction.TransactionSlotName)
         Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
         ' maxRows -1 selects the unpaged query, and the read loop's test recordCounter <> -1
         ' never stops it early.
         executePrivate(0,-1)
      Finally
         ' Disposes the store even when the query throws.
         Cleanup() 
      End Try
      return dataSet.qQuoteItem.Rows.Count - rowsBefore 
   End Function

   ''' <summary>
   ''' Loads rows startRow+1 through startRow+maxRows in Order sequence; unlike Fill, it always
   ''' returns 0.
   ''' </summary>
   public Overridable Function FillPage(ByVal dataSet as vwQuoteItemDataSet, ByVal intQuoteID As integer, ByVal startRow As Integer, ByVal maxRows As Integer ) As Integer Implements IvwQuoteItemDataAdapter.FillPage
      Initialize() 
      vwQuoteItemSet = dataSet
      SetFillParameters (intQuoteID)

      AV8intQuot = intQuoteID
      Me.orderString = GetOrderString(Order, true)
      Me.reverseOrderString = GetOrderString(Order, false)
      
      Try 
         dsDefault = new Deklarit.Data.DataStore(new Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString,DeklaritTransaction.TransactionSlotName)
         Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
         executePrivate(startRow,maxRows)
      Finally
         Cleanup() 
      End Try
      return 0 
   End Function

   ''' <summary>
   ''' Counts the rows a full Fill would load for this quote, with the current Filter applied.
   ''' </summary>
   Public Overridable Function GetRecordCount(ByVal intQuoteID As integer) As Integer Implements IvwQuoteItemDataAdapter.GetRecordCount
      Try
         Initialize()
         SetFillParameters(intQuoteID)
         Return GetInternalRecordCount(intQuoteID)
      Finally
         Cleanup()
      End Try
   End Function

   Private Function GetInternalRecordCount(ByVal intQuoteID As integer) As Integer 
      dsDefault = new Deklarit.Data.DataStore(new Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString,DeklaritTransaction.TransactionSlotName)
      Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
      Dim whereString as String
      ' The filter fragment sits directly between WHERE and the quote condition; no connector is
      ' added here.
      whereString = " WHERE " + filterString + "  TM1.[QuoteID] = @intQuoteID"
      ' The count applies the quote condition and Filter, as a fill does.
      scmdbuf = ((("SELECT " + "COUNT(*)") + (" FROM (([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = T2.[WarrantyID])" + whereString)) + "  ")
      Me.cmqQuoteItemSelect1  = Me.connDefault.GetCommand(scmdbuf,false )

      ' The parameter is added only if the command has none; its value is then set at index 0.
      If Me.cmqQuoteItemSelect1.IDbCommand.Parameters.Count = 0 Then
         Me.cmqQuoteItemSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", Data.DbType.Int32))
      End If
      Me.cmqQuoteItemSelect1.SetParameter(0,intQuoteID )
      Me.cmqQuoteItemSelect1.ErrorMask = ( Me.cmqQuoteItemSelect1.ErrorMask Or ErrorMask.ExecuteExceptions )
      Me.qQuoteItemSelect1 = Me.cmqQuoteItemSelect1.FetchData()

      ' A NULL result from COUNT(*) is reported as 0.
      If Me.qQuoteItemSelect1.IsDBNull(0) Then
         Me.m_RecordCount = 0
      Else
         Me.m_RecordCount = qQuoteItemSelect1.GetInt32( 0)
      End If
      Me.qQuoteItemSelect1.Close()
      Return m_RecordCount
   End Function
   
   ''' <summary>
   ''' A typed dataset is filled directly. Any other dataset gets a fresh typed dataset filled and
   ''' then merged into it, and the count loaded before the merge is returned.
   ''' </summary>
   public Overridable Function Fill(ByVal dataSet as System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwQuoteItemDataAdapter.Fill
      vwQuoteItemSet = TryCast(dataSet, vwQuoteItemDataSet)
      If Not (vwQuoteItemSet Is Nothing) Then
         ' Routes to the overload that reuses the quote id stored by an earlier call.
         return Fill(vwQuoteItemSet)
      End If
      vwQuoteItemSet = new vwQuoteItemDataSet()
      Dim rowsLoaded As Integer = Me.Fill(vwQuoteItemSet)
      dataSet.Merge(vwQuoteItemSet) 
      return rowsLoaded 
   End Function

   ''' <summary>
   ''' Same routing as Fill(DataSet), but for one page; it returns 0.
   ''' </summary>
   public Overridable Function FillPage(ByVal dataSet as System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer ) As Integer Implements IvwQuoteItemDataAdapter.FillPage
      vwQuoteItemSet = TryCast(dataSet, vwQuoteItemDataSet)
      If Not (vwQuoteItemSet Is Nothing) Then
         return FillPage(vwQuoteItemSet, startRow, maxRows)
      End If
      vwQuoteItemSet = new vwQuoteItemDataSet()
      FillPage(vwQuoteItemSet, startRow, maxRows)
      dataSet.Merge(vwQuoteItemSet) 
      return 0 
   End Function

   ''' <summary>
   ''' Reuses the quote id that an earlier call stored in fillDataParameters(0). If the array was
   ''' never created, it throws ArgumentException.
   ''' </summary>
   public Overridable Function Fill (ByVal dataSet As vwQuoteItemDataSet) As Integer Implements IvwQuoteItemDataAdapter.Fill

      If Not Me.fillDataParameters Is Nothing Then
         return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString))
      Else
         Throw New ArgumentException
      End If
      return 0 
   End Function

   public Overridable Function FillPage (ByVal dataSet As vwQuoteItemDataSet, ByVal startRow as Integer, ByVal maxRows as Integer) As Integer Implements IvwQuoteItemDataAdapter.FillPage
      If Not Me.fillDataParameters Is Nothing Then
         FillPage(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString), startRow,maxRows)
      Else
         Throw New ArgumentException
      End If
      return 0 
   End Function


   ''' <summary>
   ''' Chooses one of three query forms. With maxRows &gt;= 0 and startRow 0, it uses SELECT TOP
   ''' maxRows. With maxRows &gt;= 0 and startRow &gt; 0, it uses a ROW_NUMBER window; for example,
   ''' startRow 20 and maxRows 10 give DK_PAGENUM BETWEEN 21 AND 30. With a negative maxRows, it
   ''' selects all rows.
   ''' </summary>
   Public Sub executePrivate (ByVal startRow As Integer, ByVal maxRows As Integer)

      m_WhereString = (" WHERE " + (filterString +   "  TM1.[QuoteID] = @intQuoteID"))

      If maxRows >= 0 Then
         If startRow = 0 Then
            scmdbuf = ((("SELECT TOP " + maxRows.ToString()) + " " + " TM1.[QuoteItemID], " + "T2.[ItemCode], " + "TM1.[QuoteItemDescription], " + "TM1.[QuoteItemQty], " + "TM1.[QuoteItemPrice], " + "T3.[WarrantyDescription], " + "TM1.[ItemID], " + "TM1.[QuoteID], " + "TM1.[QuoteSectionID], " + "T2.[LeadTimeID], " + "T2.[WarrantyID] " + " FROM " + "(" + "(" + "[qQuoteItem] TM1" + " INNER JOIN " + "[qItem] T2" + " ON " +"T2.[ItemID]" + " = " + "TM1.[ItemID]" + ")" + " INNER JOIN " +"[qWarranty] T3" + " ON " + "T3.[WarrantyID]" + " = " + "T2.[WarrantyID]" + ")") + m_WhereString + "") + orderString + ""
         Else
            If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
               sWhereSep = " " + "WHERE" + " "
            Else
               sWhereSep = " " + "AND" + " "
            End If
            ' orderString already starts with ORDER BY, so the OVER clause numbers rows in Order
            ' sequence and the outer query returns them in that numbering.
            scmdbuf = ((" SELECT * FROM ( SELECT" + " " + " TM1.[QuoteItemID], " + "T2.[ItemCode], " + "TM1.[QuoteItemDescription], " + "TM1.[QuoteItemQty], " + "TM1.[QuoteItemPrice], " + "T3.[WarrantyDescription], " + "TM1.[ItemID], " + "TM1.[QuoteID], " + "TM1.[QuoteSectionID], " + "T2.[LeadTimeID], " + "T2.[WarrantyID], " + "ROW_NUMBER() OVER " + " ( " + orderString + " ) AS DK_PAGENUM " + " " + " FROM " + "(" + "(" + "[qQuoteItem] TM1" + " INNER JOIN " + "[qItem] T2" + " ON " +"T2.[ItemID]" + " = " + "TM1.[ItemID]" )+ ")" + " INNER JOIN " +"[qWarranty] T3" + " ON " + "T3.[WarrantyID]" + " = " + "T2.[WarrantyID]" + ")" + " " + m_WhereString + " )" + " " + "AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow  + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM")

         End If
      Else
         scmdbuf = ((("SELECT" + " " + "TM1.[QuoteItemID], " + "T2.[ItemCode], " + "TM1.[QuoteItemDescription], " + "TM1.[QuoteItemQty], " + "TM1.[QuoteItemPrice], " + "T3.[WarrantyDescription], " + "TM1.[ItemID], " + "TM1.[QuoteID], " + "TM1.[QuoteSectionID], " + "T2.[LeadTimeID], " + "T2.[WarrantyID] ") + "FROM " + "(" + "(" + "[qQuoteItem] TM1" + " INNER JOIN " + "[qItem] T2" + " ON " +"T2.[ItemID]" + " = " + "TM1.[ItemID]" + ")" + " INNER JOIN " +"[qWarranty] T3" + " ON " + "T3.[WarrantyID]" + " = " + "T2.[WarrantyID]" + ")") + m_WhereString + "") + orderString + " "
      End If
      ' The loop below reads columns by ordinal 0 to 10, so the select list order in all three
      ' query forms must stay as written.
      Me.cmqQuoteItemSelect2  = Me.connDefault.GetCommand(scmdbuf,false )

      If Me.cmqQuoteItemSelect2.IDbCommand.Parameters.Count = 0 Then
         Me.cmqQuoteItemSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intQuoteID", Data.DbType.Int32))
      End If
      ' The value comes from AV8intQuot, which Fill and FillPage set, rather than from
      ' fillDataParameters.
      Me.cmqQuoteItemSelect2.SetParameter(0,AV8intQuot )
      Me.cmqQuoteItemSelect2.ErrorMask = ( Me.cmqQuoteItemSelect2.ErrorMask Or ErrorMask.ExecuteExceptions )
      Me.qQuoteItemSelect2 = Me.cmqQuoteItemSelect2.FetchData()
      dim recordCounter as Integer = 0
      
      ' Stops at the end of the results or after maxRows rows, whichever comes first; a negative
      ' maxRows never equals the counter, so all rows are read.
      DO While (Me.cmqQuoteItemSelect2.HasMoreRows) AndAlso (recordCounter <> maxRows )
         m_QuoteItemID = dsDefault.Db.GetInt64  ( qQuoteItemSelect2, 0, m__QuoteItemIDIsNull)
         m_ItemCode = dsDefault.Db.GetString  ( qQuoteItemSelect2, 1, m__ItemCodeIsNull)
         m_QuoteItemDescription = dsDefault.Db.GetString  ( qQuoteItemSelect2, 2, m__QuoteItemDescriptionIsNull)
         m_QuoteItemQty = dsDefault.Db.GetInt32  ( qQuoteItemSelect2, 3, m__QuoteItemQtyIsNull)
         m_QuoteItemPrice = dsDefault.Db.GetDecimal  ( qQuoteItemSelect2, 4, m__QuoteItemPriceIsNull)
         m_WarrantyDescription = dsDefault.Db.GetString  ( qQuoteItemSelect2, 5, m__WarrantyDescriptionIsNull)
         m_ItemID = dsDefault.Db.GetInt64  ( qQuoteItemSelect2, 6, m__ItemIDIsNull)
         m_QuoteID = dsDefault.Db.GetInt64  ( qQuoteItemSelect2, 7, m__QuoteIDIsNull)
         m_QuoteSectionID = dsDefault.Db.GetInt64  ( qQuoteItemSelect2, 8, m__QuoteSectionIDIsNull)
         m_LeadTimeID = dsDefault.Db.GetInt64  ( qQuoteItemSelect2, 9, m__LeadTimeIDIsNull)
         m_WarrantyID = dsDefault.Db.GetInt64  ( qQuoteItemSelect2, 10, m__WarrantyIDIsNull)
         m_ItemCode = dsDefault.Db.GetString  ( qQuoteItemSelect2, 1, m__ItemCodeIsNull)
         m_LeadTimeID = dsDefault.Db.GetInt64  ( qQuoteItemSelect2, 9, m__LeadTimeIDIsNull)
         m_WarrantyID = dsDefault.Db.GetInt64  ( qQuoteItemSelect2, 10, m__WarrantyIDIsNull)
         m_WarrantyDescription = dsDefault.Db.GetString  ( qQuoteItemSelect2, 5, m__WarrantyDescriptionIsNull)
         ' The total is computed here rather than read from the database; for example, price 12.50
         ' and quantity 4 give 50.00.
         m_QuoteItemTotalPrice = (m_QuoteItemPrice * m_QuoteItemQty)
  
         rowqQuoteItem = vwQuoteItemSet.qQuoteItem.NewqQuoteItemRow()
         
         ' IIF writes DBNull.Value when the reader reported a null column, and the buffered value
         ' otherwise.
         rowqQuoteItem.Item ( "QuoteItemID" ) = IIF(m__QuoteItemIDIsNull,DBNull.Value,m_QuoteItemID)
         rowqQuoteItem.Item ( "ItemCode" ) = IIF(m__ItemCodeIsNull,DBNull.Value,m_ItemCode)
         rowqQuoteItem.Item ( "QuoteItemDescription" ) = IIF(m__QuoteItemDescriptionIsNull,DBNull.Value,m_QuoteItemDescription)
         rowqQuoteItem.Item ( "QuoteItemQty" ) = IIF(m__QuoteItemQtyIsNull,DBNull.Value,m_QuoteItemQty)
         rowqQuoteItem.Item ( "QuoteItemPrice" ) = IIF(m__QuoteItemPriceIsNull,DBNull.Value,m_QuoteItemPrice)
         ' Set through the typed property without a null check, since the value is always
         ' computed.
         rowqQuoteItem.QuoteItemTotalPrice = m_QuoteItemTotalPrice
         rowqQuoteItem.Item ( "WarrantyDescription" ) = IIF(m__WarrantyDescriptionIsNull,DBNull.Value,m_WarrantyDescription)
         rowqQuoteItem.Item ( "ItemID" ) = IIF(m__ItemIDIsNull,DBNull.Value,m_ItemID)
         rowqQuoteItem.Item ( "QuoteID" ) = IIF(m__QuoteIDIsNull,DBNull.Value,m_QuoteID)
         rowqQuoteItem.Item ( "QuoteSectionID" ) = IIF(m__QuoteSectionIDIsNull,DBNull.Value,m_QuoteSectionID)
         rowqQuoteItem.Item ( "LeadTimeID" ) = IIF(m__LeadTimeIDIsNull,DBNull.Value,m_LeadTimeID)         
         AddRowQquoteitem() 
         recordCounter = recordCounter + 1
         ' Advancing the reader updates HasMoreRows, which ends the loop at the last row.
         Me.cmqQuoteItemSelect2.HasMoreRows = qQuoteItemSelect2.Read()
      Loop
      ' The reader is closed and the store disposed here; the caller's Finally block calls Cleanup
      ' again.
      qQuoteItemSelect2.Close()
      Cleanup()
   End Sub

   Protected Sub Cleanup()
      dsDefault.Dispose()
   End Sub

   ''' <summary>
   ''' AcceptChanges marks each loaded row Unchanged, so filled rows do not appear as pending
   ''' inserts.
   ''' </summary>
   Private Sub AddRowQquoteitem()
      vwQuoteItemSet.qQuoteItem.AddqQuoteItemRow(rowqQuoteItem)
      rowqQuoteItem.AcceptChanges() 

   End Sub


   ''' <summary>
   ''' Setting it stores the raw text and recomputes filterString; the result applies to every later
   ''' fill and count until it is changed again.
   ''' </summary>
   Public Property Filter() As String Implements IvwQuoteItemDataAdapter.Filter
      Get
         Return filterCondition
      End Get
      Set
         filterCondition = Value
         filterString = QueryHelper.AddFilterString(filterCondition)
      End Set
   End Property
   
   ''' <summary>
   ''' Default sort is QuoteItemID ascending; it is replaced whenever Order is assigned.
   ''' </summary>
   Private Sub Init_order_Qquoteitem()
      Order = New ArrayList 
      Order.Add(new OrderAttribute(Attribute.QuoteItemID, True))            
   End Sub


   ''' <summary>
   ''' Returns the SQL column text for an attribute, for example "T2.[ItemCode]" for
   ''' Attribute.ItemCode.
   ''' </summary>
   Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
      return attributeNames(attributeValue)
   End Function

   ''' <summary>
   ''' Select1 pair serves the count query; Select2 pair serves the row query in executePrivate.
   ''' </summary>
   Private cmqQuoteItemSelect1 As Deklarit.Data.ReadWriteCommand
   Private qQuoteItemSelect1 As IDataReader
   Private cmqQuoteItemSelect2 As Deklarit.Data.ReadWriteCommand
   Private qQuoteItemSelect2 As IDataReader

   private connDefault As Deklarit.Data.ReadWriteConnection


   ''' <summary>
   ''' Resets every buffer, flag and query string before a fill or count, so nothing carries over
   ''' from a previous call.
   ''' </summary>
   Private Sub Initialize()
      resourceManager = Deklarit.Utils.ResourceManager.Instance
      resourceManagerTables = new System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
      AV8intQuot = 0
      scmdbuf = ""
      m_WhereString = ""
      m_RecordCount = 0
				
      sWhereSep = ""
      m__QuoteItemIDIsNull = false
      m_QuoteItemID = 0
      m__ItemCodeIsNull = false
      m_ItemCode = ""
      m__QuoteItemDescriptionIsNull = false
      m_QuoteItemDescription = ""
      m__QuoteItemQtyIsNull = false
      m_QuoteItemQty = 0
      m__QuoteItemPriceIsNull = false
      m_QuoteItemPrice = 0
				
      m__WarrantyDescriptionIsNull = false
      m_WarrantyDescription = ""
      m__ItemIDIsNull = false
      m_ItemID = 0
      m__QuoteIDIsNull = false
      m_QuoteID = 0
      m__QuoteSectionIDIsNull = false
      m_QuoteSectionID = 0
      m__LeadTimeIDIsNull = false
      m_LeadTimeID = 0
      m__WarrantyIDIsNull = false
      m_WarrantyID = 0
				
      m_QuoteItemTotalPrice = 0
      ' When no usable transaction is set, the value in the named thread data slot replaces it;
      ' that value may itself be Nothing.
      If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
         Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)) 
      End If
   End Sub


  End Class
  
