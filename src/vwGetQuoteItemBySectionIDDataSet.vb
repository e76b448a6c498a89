Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the quote items of one section, read by vwGetQuoteItemBySectionIDDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwGetQuoteItemBySectionIDDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one typed table of this set. The constructor creates it, and qQuoteItem returns the same
    ''' instance every time.
    ''' </summary>
    Private tableqQuoteItem As qQuoteItemDataTable

    Public ReadOnly Property qQuoteItem() As qQuoteItemDataTable
        Get
            Return tableqQuoteItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwGetQuoteItemBySectionIDDataSet"
        ' The set name and namespace decide the root element and XML namespace used when the set
        ' is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/vwGetQuoteItemBySectionID"
        ' Creating the table and adding it here means a new set always starts with one empty
        ' qQuoteItem table.
        Me.tableqQuoteItem = New qQuoteItemDataTable()
        Me.Tables.Add(Me.tableqQuoteItem)
    End Sub

    ''' <summary>
    ''' Quote items with item and warranty details; every column allows DBNull.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' One field for each of the eleven columns. InitClass fills them when the table is built,
        ''' and InitVars fills them on a clone. Every typed row property reads and writes through
        ''' them.
        ''' </summary>
        Private columnQuoteItemID As DataColumn
        Private columnItemCode As DataColumn
        Private columnQuoteItemDescription As DataColumn
        Private columnQuoteItemPrice As DataColumn
        Private columnQuoteItemQty As DataColumn
        Private columnItemID As DataColumn
        Private columnQuoteID As DataColumn
        Private columnQuoteSectionID As DataColumn
        Private columnWarrantyDescription As DataColumn
        Private columnLeadTimeID As DataColumn
        Private columnQuoteItemTotalPrice As DataColumn

        Public Sub New()
            Me.TableName = "qQuoteItem"
            ' All eleven columns are added inside BeginInit and EndInit, so the schema is
            ' completed as one initialization.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Returns the same value as Rows.Count, which is 0 when no quote items are loaded.
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteItemRow
            Get
                ' The cast to qQuoteItemRow holds because NewRowFromBuilder creates every row of
                ' this table. An index outside 0 to Count - 1 throws from Rows.
                Return CType(MyBase.Rows(index), qQuoteItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Rows come back as Object, so a For Each caller must cast each one to qQuoteItemRow.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qQuoteItemDataTable = CType(MyBase.Clone, qQuoteItemDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddqQuoteItemRow(ByVal row As qQuoteItemRow)
            ' Rows.Add throws for a row that already belongs to a table. Use a fresh row from
            ' NewqQuoteItemRow and add it once.
            Me.Rows.Add(row)
        End Sub

        Public Function NewqQuoteItemRow() As qQuoteItemRow
            ' NewRow only creates the row and does not attach it. It joins the table only after
            ' AddqQuoteItemRow.
            Return CType(Me.NewRow, qQuoteItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row the table creates, whether through NewRow or while loading, comes from
            ' here, so each one caches this table.
            Return New qQuoteItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Reports qQuoteItemRow as the row type, matching the rows NewRowFromBuilder builds.
            Return GetType(qQuoteItemRow)
        End Function

        Public ReadOnly Property QuoteItemIDColumn() As DataColumn
            Get
                Return Me.columnQuoteItemID
            End Get
        End Property

        Public ReadOnly Property ItemCodeColumn() As DataColumn
            Get
                Return Me.columnItemCode
            End Get
        End Property

        Public ReadOnly Property QuoteItemDescriptionColumn() As DataColumn
            Get
                Return Me.columnQuoteItemDescription
            End Get
        End Property

        Public ReadOnly Property QuoteItemPriceColumn() As DataColumn
            Get
                Return Me.columnQuoteItemPrice
            End Get
        End Property

        Public ReadOnly Property QuoteItemQtyColumn() As DataColumn
            Get
                Return Me.columnQuoteItemQty
            End Get
        End Property

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

        Public ReadOnly Property QuoteIDColumn() As DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

        Public ReadOnly Property QuoteSectionIDColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionID
            End Get
        End Property

        Public ReadOnly Property WarrantyDescriptionColumn() As DataColumn
            Get
                Return Me.columnWarrantyDescription
            End Get
        End Property

        Public ReadOnly Property LeadTimeIDColumn() As DataColumn
            Get
                Return Me.columnLeadTimeID
            End Get
        End Property

        Public ReadOnly Property QuoteItemTotalPriceColumn() As DataColumn
            Get
                Return Me.columnQuoteItemTotalPrice
            End Get
        End Property

        Friend Sub InitVars()
            ' Each field is found again by column name, so the names here must match those in
            ' InitClass exactly. A name that does not match leaves its field Nothing.
            Me.columnQuoteItemID = MyBase.Columns("QuoteItemID")
            Me.columnItemCode = MyBase.Columns("ItemCode")
            Me.columnQuoteItemDescription = MyBase.Columns("QuoteItemDescription")
            Me.columnQuoteItemPrice = MyBase.Columns("QuoteItemPrice")
            Me.columnQuoteItemQty = MyBase.Columns("QuoteItemQty")
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnQuoteID = MyBase.Columns("QuoteID")
            Me.columnQuoteSectionID = MyBase.Columns("QuoteSectionID")
            Me.columnWarrantyDescription = MyBase.Columns("WarrantyDescription")
            Me.columnLeadTimeID = MyBase.Columns("LeadTimeID")
            Me.columnQuoteItemTotalPrice = MyBase.Columns("QuoteItemTotalPrice")
        End Sub

        Private Sub InitClass()
            ' Every column is built with an empty expression and MappingType.Element, so each is a
            ' plain stored value that is written as an XML element. QuoteItemID, ItemID, QuoteID,
            ' QuoteSectionID and LeadTimeID are Int64.
            Me.columnQuoteItemID = New DataColumn("QuoteItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteItemID.Caption = "Quote Item ID"
            Me.Columns.Add(Me.columnQuoteItemID)
            ' Unlike xDefaults, the string columns here get no MaxLength, so no length limit is
            ' enforced on them.
            Me.columnItemCode = New DataColumn("ItemCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemCode.Caption = "Item Code"
            Me.Columns.Add(Me.columnItemCode)
            Me.columnQuoteItemDescription = New DataColumn("QuoteItemDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteItemDescription.Caption = "Quote Item Description"
            Me.Columns.Add(Me.columnQuoteItemDescription)
            ' Prices use Decimal so that amounts keep exact decimal digits. For example, 10.10 is
            ' stored exactly rather than approximated.
            Me.columnQuoteItemPrice = New DataColumn("QuoteItemPrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteItemPrice.Caption = "Quote Item Price"
            Me.Columns.Add(Me.columnQuoteItemPrice)
            ' Quantity is the only Int32 column, and it rejects values beyond the Int32 range.
            Me.columnQuoteItemQty = New DataColumn("QuoteItemQty", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnQuoteItemQty.Caption = "Quote Item Qty"
            Me.Columns.Add(Me.columnQuoteItemQty)
            Me.columnItemID = New DataColumn("ItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.Caption = "Item ID"
            Me.Columns.Add(Me.columnItemID)
            Me.columnQuoteID = New DataColumn("QuoteID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteID.Caption = "Quote ID"
            Me.Columns.Add(Me.columnQuoteID)
            Me.columnQuoteSectionID = New DataColumn("QuoteSectionID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionID.Caption = "Quote Section ID"
            Me.Columns.Add(Me.columnQuoteSectionID)
            Me.columnWarrantyDescription = New DataColumn("WarrantyDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnWarrantyDescription.Caption = "Warranty Description"
            Me.Columns.Add(Me.columnWarrantyDescription)
            Me.columnLeadTimeID = New DataColumn("LeadTimeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnLeadTimeID.Caption = "Lead Time ID"
            Me.Columns.Add(Me.columnLeadTimeID)
            ' The empty expression makes this a stored column, not one computed from price and
            ' quantity. A row with price 10.50 and quantity 2 holds 21.00 here only if that value
            ' is written in.
            Me.columnQuoteItemTotalPrice = New DataColumn("QuoteItemTotalPrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteItemTotalPrice.Caption = "Quote Item Total Price"
            Me.Columns.Add(Me.columnQuoteItemTotalPrice)
        End Sub
    End Class

    ''' <summary>
    ''' One quote item of the view.
    ''' </summary>
    Public Class qQuoteItemRow
        Inherits DataRow

        Private tableqQuoteItem As qQuoteItemDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The typed table is cached once, so each property below goes straight to its column
            ' object.
            Me.tableqQuoteItem = CType(Me.Table, qQuoteItemDataTable)
        End Sub

        Public Property QuoteItemID() As Int64
            Get
                Try
                    ' A DBNull cell fails the cast, and the error surfaces as
                    ' StrongTypingException with the cast error inside it.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                ' Setters write through the cached column, so the value must fit the column's
                ' type.
                Me(Me.tableqQuoteItem.QuoteItemIDColumn) = Value
            End Set
        End Property

        Public Property ItemCode() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.ItemCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.ItemCodeColumn) = Value
            End Set
        End Property

        Public Property QuoteItemDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn) = Value
            End Set
        End Property

        Public Property QuoteItemPrice() As Decimal
            Get
                Try
                    ' A quote item with no price stored throws here rather than returning 0.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemPriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemPrice because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableqQuoteItem.QuoteItemPriceColumn) = Value
            End Set
        End Property

        Public Property QuoteItemQty() As Int32
            Get
                Try
                    ' Reading a null quantity throws StrongTypingException instead of giving 0.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemQtyColumn), Int32)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int32)
                Me(Me.tableqQuoteItem.QuoteItemQtyColumn) = Value
            End Set
        End Property

        Public Property ItemID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.ItemIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.ItemIDColumn) = Value
            End Set
        End Property

        Public Property QuoteID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.QuoteIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.QuoteIDColumn) = Value
            End Set
        End Property

        Public Property QuoteSectionID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.QuoteSectionIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.QuoteSectionIDColumn) = Value
            End Set
        End Property

        Public Property WarrantyDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.WarrantyDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value WarrantyDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.WarrantyDescriptionColumn) = Value
            End Set
        End Property

        Public Property LeadTimeID() As Int64
            Get
                Try
                    ' LeadTimeID is only an Int64 key. Nothing in this set resolves it to other
                    ' data.
                    Return CType(Me(Me.tableqQuoteItem.LeadTimeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LeadTimeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.LeadTimeIDColumn) = Value
            End Set
        End Property

        Public Property QuoteItemTotalPrice() As Decimal
            Get
                Try
                    ' The total is read as stored. It is not checked against QuoteItemPrice
                    ' multiplied by QuoteItemQty.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemTotalPriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemTotalPrice because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableqQuoteItem.QuoteItemTotalPriceColumn) = Value
            End Set
        End Property
    End Class
End Class
