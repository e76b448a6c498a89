Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the qQuoteItem table, filled and updated by qQuoteItemDataAdapter.
''' </summary>
<Serializable()> _
Public Class qQuoteItemDataSet
    Inherits DataSet

    ''' <summary>
    ''' The single table instance this DataSet owns; the constructor creates it and adds it to
    ''' Tables, and the qQuoteItem property hands back this same object, so callers and the Tables
    ''' collection share one table.
    ''' </summary>
    Private tableqQuoteItem As qQuoteItemDataTable

    Public ReadOnly Property qQuoteItem() As qQuoteItemDataTable
        Get
            Return tableqQuoteItem
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema eagerly: after construction the set already holds an empty qQuoteItem
    ''' table with all nine columns and its key, ready to be filled.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' DataSetName and Namespace become the root element name and namespace when the set is
        ' written to or read from XML, so changing them changes the XML the set produces and
        ' accepts.
        Me.DataSetName = "qQuoteItemDataSet"
        Me.Namespace = "http://www.tempuri.org/qQuoteItem"
        Me.tableqQuoteItem = New qQuoteItemDataTable()
        Me.Tables.Add(Me.tableqQuoteItem)
    End Sub

    ''' <summary>
    ''' Quote items; QuoteItemID is the identity key, qLeadLeadTimeDescription is joined from qLeadTime.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references cached by InitClass on a new table and refreshed by InitVars on a
        ''' clone; the typed row properties read and write through these fields, so each must point
        ''' at a column of this very table.
        ''' </summary>
        Private columnQuoteItemID As DataColumn
        Private columnQuoteItemDescription As DataColumn
        Private columnQuoteItemPrice As DataColumn
        Private columnQuoteItemQty As DataColumn
        Private columnItemID As DataColumn
        Private columnQuoteSectionID As DataColumn
        Private columnQuoteID As DataColumn
        Private columnqLeadLeadTimeID As DataColumn
        Private columnqLeadLeadTimeDescription As DataColumn

        ''' <summary>
        ''' BeginInit and EndInit bracket InitClass so the columns and primary key are set up as one
        ''' initialization step before the table is used.
        ''' </summary>
        Public Sub New()
            Me.TableName = "qQuoteItem"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Reads Rows.Count directly, so rows marked deleted but not yet accepted are counted too.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based position into Rows, cast to the typed row; with three rows, indexes 0 to 2
        ''' are valid and 3 throws from the underlying collection. The cast holds because
        ''' NewRowFromBuilder builds the table's rows as qQuoteItemRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteItemRow
            Get
                Return CType(MyBase.Rows(index), qQuoteItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each walk the table directly; each element comes back as Object and can be cast
        ''' to qQuoteItemRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' InitVars looks the columns up by name in the copy, so the names used there must
            ' match those given in InitClass; a name that fails to match leaves its field Nothing
            ' and the matching typed property fails on the copy.
            Dim cln As qQuoteItemDataTable = CType(MyBase.Clone, qQuoteItemDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Adding attaches the row and runs the column checks: a row already in a table, a
        ''' duplicate QuoteItemID, or DBNull in any required column makes Rows.Add throw.
        ''' </summary>
        Public Sub AddqQuoteItemRow(ByVal row As qQuoteItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with its next temporary key already assigned; it joins the table
        ''' only after AddqQuoteItemRow, and the required columns must be filled before that.
        ''' </summary>
        Public Function NewqQuoteItemRow() As qQuoteItemRow
            Return CType(Me.NewRow, qQuoteItemRow)
        End Function

        ''' <summary>
        ''' Whenever the table builds a row, it comes from this factory, which is what makes the
        ''' casts in Item and NewqQuoteItemRow hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qQuoteItemRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row class to use when it allocates typed row arrays, such as
        ''' those returned by Select.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qQuoteItemRow)
        End Function

        Public ReadOnly Property QuoteItemIDColumn() As DataColumn
            Get
                Return Me.columnQuoteItemID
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

        Public ReadOnly Property QuoteSectionIDColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionID
            End Get
        End Property

        Public ReadOnly Property QuoteIDColumn() As DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

        Public ReadOnly Property qLeadLeadTimeIDColumn() As DataColumn
            Get
                Return Me.columnqLeadLeadTimeID
            End Get
        End Property

        Public ReadOnly Property qLeadLeadTimeDescriptionColumn() As DataColumn
            Get
                Return Me.columnqLeadLeadTimeDescription
            End Get
        End Property

        ''' <summary>
        ''' Only re-reads existing columns and creates none, so it suits a table whose columns
        ''' already exist, as after Clone.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnQuoteItemID = MyBase.Columns("QuoteItemID")
            Me.columnQuoteItemDescription = MyBase.Columns("QuoteItemDescription")
            Me.columnQuoteItemPrice = MyBase.Columns("QuoteItemPrice")
            Me.columnQuoteItemQty = MyBase.Columns("QuoteItemQty")
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnQuoteSectionID = MyBase.Columns("QuoteSectionID")
            Me.columnQuoteID = MyBase.Columns("QuoteID")
            Me.columnqLeadLeadTimeID = MyBase.Columns("qLeadLeadTimeID")
            Me.columnqLeadLeadTimeDescription = MyBase.Columns("qLeadLeadTimeDescription")
        End Sub

        Private Sub InitClass()
            ' Int64 identity key; Unique here and the PrimaryKey set last both enforce one row per
            ' QuoteItemID.
            Me.columnQuoteItemID = New DataColumn("QuoteItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteItemID.AllowDBNull = False
            Me.columnQuoteItemID.Caption = "Quote Item ID"
            Me.columnQuoteItemID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnQuoteItemID.AutoIncrement = True
            Me.columnQuoteItemID.AutoIncrementSeed = -1
            Me.columnQuoteItemID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnQuoteItemID)
            ' Descriptions longer than 500 characters are rejected with an ArgumentException when
            ' assigned.
            Me.columnQuoteItemDescription = New DataColumn("QuoteItemDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteItemDescription.AllowDBNull = False
            Me.columnQuoteItemDescription.Caption = "Quote Item Description"
            Me.columnQuoteItemDescription.MaxLength = 500
            Me.Columns.Add(Me.columnQuoteItemDescription)
            ' Price is Decimal and quantity Int32, both required; the row properties cast to these
            ' exact types.
            Me.columnQuoteItemPrice = New DataColumn("QuoteItemPrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteItemPrice.AllowDBNull = False
            Me.columnQuoteItemPrice.Caption = "Quote Item Price"
            Me.Columns.Add(Me.columnQuoteItemPrice)
            Me.columnQuoteItemQty = New DataColumn("QuoteItemQty", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnQuoteItemQty.AllowDBNull = False
            Me.columnQuoteItemQty.Caption = "Quote Item Qty"
            Me.Columns.Add(Me.columnQuoteItemQty)
            Me.columnItemID = New DataColumn("ItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.Caption = "Item ID"
            Me.Columns.Add(Me.columnItemID)
            ' QuoteSectionID, qLeadLeadTimeID and qLeadLeadTimeDescription leave AllowDBNull at
            ' its default of True, so they may hold DBNull; every other column is required.
            Me.columnQuoteSectionID = New DataColumn("QuoteSectionID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionID.Caption = "Quote Section ID"
            Me.Columns.Add(Me.columnQuoteSectionID)
            Me.columnQuoteID = New DataColumn("QuoteID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteID.AllowDBNull = False
            Me.columnQuoteID.Caption = "Quote ID"
            Me.Columns.Add(Me.columnQuoteID)
            Me.columnqLeadLeadTimeID = New DataColumn("qLeadLeadTimeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnqLeadLeadTimeID.Caption = "q Lead Lead Time ID"
            Me.Columns.Add(Me.columnqLeadLeadTimeID)
            Me.columnqLeadLeadTimeDescription = New DataColumn("qLeadLeadTimeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqLeadLeadTimeDescription.Caption = "q Lead Lead Time Description"
            Me.Columns.Add(Me.columnqLeadLeadTimeDescription)
            ' Set after all columns are added, since the key can only name columns already in the
            ' table.
            Me.PrimaryKey = New DataColumn() {Me.columnQuoteItemID}
        End Sub
    End Class

    ''' <summary>
    ''' One quote item.
    ''' </summary>
    Public Class qQuoteItemRow
        Inherits DataRow

        ''' <summary>
        ''' Typed reference to the owning table, cached once at construction so each property can
        ''' reach its column field without casting Table again.
        ''' </summary>
        Private tableqQuoteItem As qQuoteItemDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Relies on the builder coming from a qQuoteItemDataTable, as NewRowFromBuilder
            ' provides.
            Me.tableqQuoteItem = CType(Me.Table, qQuoteItemDataTable)
        End Sub

        Public Property QuoteItemID() As Int64
            Get
                ' No DBNull guard here: the key is required and auto-assigned, so a DBNull would
                ' surface as a plain InvalidCastException rather than StrongTypingException.
                Return CType(Me(Me.tableqQuoteItem.QuoteItemIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.QuoteItemIDColumn) = Value
            End Set
        End Property

        Public Property QuoteItemDescription() As String
            Get
                Try
                    ' CType on a DBNull value throws InvalidCastException, rethrown as
                    ' StrongTypingException with the original as inner exception; reading the
                    ' description of a fresh row that was never set lands here.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Setters write straight into the current row version; on an attached row the
                ' table's null, length and key checks apply at this point.
                Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn) = Value
            End Set
        End Property

        Public Property QuoteItemPrice() As Decimal
            Get
                Try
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

        Public Property QuoteSectionID() As Int64
            Get
                Try
                    ' Check IsQuoteSectionIDNull first, because this column may hold DBNull and
                    ' reading it then throws StrongTypingException.
                    Return CType(Me(Me.tableqQuoteItem.QuoteSectionIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.QuoteSectionIDColumn) = Value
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

        Public Property qLeadLeadTimeID() As Int64
            Get
                Try
                    ' Same rule as QuoteSectionID: call IsqLeadLeadTimeIDNull before reading.
                    Return CType(Me(Me.tableqQuoteItem.qLeadLeadTimeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qLeadLeadTimeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.qLeadLeadTimeIDColumn) = Value
            End Set
        End Property

        Public Property qLeadLeadTimeDescription() As String
            Get
                Try
                    ' This nullable column has no Is...Null helper; IsNull on
                    ' qLeadLeadTimeDescriptionColumn gives the same test.
                    Return CType(Me(Me.tableqQuoteItem.qLeadLeadTimeDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qLeadLeadTimeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qLeadLeadTimeDescriptionColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' True when the current QuoteSectionID is DBNull; the typed setter accepts only an Int64,
        ''' so clearing the value needs the row indexer with DBNull.Value.
        ''' </summary>
        Public Function IsQuoteSectionIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuoteItem.QuoteSectionIDColumn)
        End Function

        Public Function IsqLeadLeadTimeIDNull() As Boolean
            Return Me.IsNull(Me.tableqQuoteItem.qLeadLeadTimeIDColumn)
        End Function
    End Class
End Class
