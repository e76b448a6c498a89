Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the sections of one quote, read by vwGetSectionByQuoteIDDataAdapter (table named after qQuoteItem).
''' </summary>
<Serializable()> _
Public Class vwGetSectionByQuoteIDDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one table this DataSet owns; it is created in the constructor and returned by
    ''' qQuoteItem.
    ''' </summary>
    Private tableqQuoteItem As qQuoteItemDataTable

    Public ReadOnly Property qQuoteItem() As qQuoteItemDataTable
        Get
            Return tableqQuoteItem
        End Get
    End Property

    ''' <summary>
    ''' The table is built before it is added to Tables, so it has its five columns by the time it
    ''' is registered.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwGetSectionByQuoteIDDataSet"
        Me.Namespace = "http://www.tempuri.org/vwGetSectionByQuoteID"
        Me.tableqQuoteItem = New qQuoteItemDataTable()
        Me.Tables.Add(Me.tableqQuoteItem)
    End Sub

    ''' <summary>
    ''' One row per quote item: its section and quote; every column allows DBNull.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' These fields cache the table's columns so the typed row accessors avoid a name lookup on
        ''' each read; InitClass fills them and InitVars refreshes them.
        ''' </summary>
        Private columnQuoteSectionID As DataColumn
        Private columnQuoteSectionCode As DataColumn
        Private columnQuoteSectionDesc As DataColumn
        Private columnQuoteSectionSubTotal As DataColumn
        Private columnQuoteID As DataColumn

        ''' <summary>
        ''' BeginInit and EndInit wrap InitClass, so the table treats adding the columns as one
        ''' initialization step.
        ''' </summary>
        Public Sub New()
            Me.TableName = "qQuoteItem"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' This wraps Rows.Count, so rows marked Deleted but not yet accepted are still counted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row of this table a qQuoteItemRow;
        ''' an index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteItemRow
            Get
                Return CType(MyBase.Rows(index), qQuoteItemRow)
            End Get
        End Property

        ''' <summary>
        ''' The enumerator yields each row as Object, so a For Each loop has to cast each item to
        ''' qQuoteItemRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' InitVars looks the columns up again by name in the copy, so the copy's typed
            ' accessors read its own columns and not those of this table.
            Dim cln As qQuoteItemDataTable = CType(MyBase.Clone, qQuoteItemDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' DataTable rejects a row that belongs to another table, so the row should come from this
        ''' table's NewqQuoteItemRow.
        ''' </summary>
        Public Sub AddqQuoteItemRow(ByVal row As qQuoteItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached and all its columns are DBNull until it is filled and passed to
        ''' AddqQuoteItemRow.
        ''' </summary>
        Public Function NewqQuoteItemRow() As qQuoteItemRow
            Return CType(Me.NewRow, qQuoteItemRow)
        End Function

        ''' <summary>
        ''' DataTable calls this whenever it creates a row, and that is what makes each row typed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qQuoteItemRow(builder)
        End Function

        ''' <summary>
        ''' This tells DataTable which row class to use for the row arrays it allocates.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qQuoteItemRow)
        End Function

        Public ReadOnly Property QuoteSectionIDColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionID
            End Get
        End Property

        Public ReadOnly Property QuoteSectionCodeColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionCode
            End Get
        End Property

        Public ReadOnly Property QuoteSectionDescColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionDesc
            End Get
        End Property

        Public ReadOnly Property QuoteSectionSubTotalColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionSubTotal
            End Get
        End Property

        Public ReadOnly Property QuoteIDColumn() As DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

        ''' <summary>
        ''' Each lookup uses the column name, and DataColumnCollection returns Nothing for an
        ''' unknown name, so a renamed column would leave its field empty.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnQuoteSectionID = MyBase.Columns("QuoteSectionID")
            Me.columnQuoteSectionCode = MyBase.Columns("QuoteSectionCode")
            Me.columnQuoteSectionDesc = MyBase.Columns("QuoteSectionDesc")
            Me.columnQuoteSectionSubTotal = MyBase.Columns("QuoteSectionSubTotal")
            Me.columnQuoteID = MyBase.Columns("QuoteID")
        End Sub

        ''' <summary>
        ''' The order of the adds sets the ordinals: QuoteSectionID is 0 and QuoteID is 4. Each
        ''' empty expression makes a stored column, not a computed one. Values are converted to the
        ''' column type, so assigning 12.5 to QuoteSectionSubTotal stores the Decimal 12.5.
        ''' </summary>
        Private Sub InitClass()
            Me.columnQuoteSectionID = New DataColumn("QuoteSectionID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionID.Caption = "Quote Section ID"
            Me.Columns.Add(Me.columnQuoteSectionID)
            Me.columnQuoteSectionCode = New DataColumn("QuoteSectionCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionCode.Caption = "Quote Section Code"
            Me.Columns.Add(Me.columnQuoteSectionCode)
            Me.columnQuoteSectionDesc = New DataColumn("QuoteSectionDesc", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionDesc.Caption = "Quote Section Desc"
            Me.Columns.Add(Me.columnQuoteSectionDesc)
            Me.columnQuoteSectionSubTotal = New DataColumn("QuoteSectionSubTotal", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionSubTotal.Caption = "Quote Section Sub Total"
            Me.Columns.Add(Me.columnQuoteSectionSubTotal)
            Me.columnQuoteID = New DataColumn("QuoteID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteID.Caption = "Quote ID"
            Me.Columns.Add(Me.columnQuoteID)
        End Sub
    End Class

    ''' <summary>
    ''' A quote item's section.
    ''' </summary>
    Public Class qQuoteItemRow
        Inherits DataRow

        ''' <summary>
        ''' This is the owning table, cast once so each property can reach its column without
        ''' looking it up by name.
        ''' </summary>
        Private tableqQuoteItem As qQuoteItemDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table has already been set by the builder. The cast succeeds because only
            ' qQuoteItemDataTable creates these rows.
            Me.tableqQuoteItem = CType(Me.Table, qQuoteItemDataTable)
        End Sub

        Public Property QuoteSectionID() As Int64
            Get
                Try
                    ' A DBNull value cannot be cast to Int64, so the InvalidCastException is
                    ' rethrown as StrongTypingException with the original as its inner exception.
                    ' This class has no IsNull helpers, so callers should test row.IsNull(column)
                    ' before reading a column that may be empty.
                    Return CType(Me(Me.tableqQuoteItem.QuoteSectionIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                ' The value is stored through the DataRow indexer, so it is recorded as a change
                ' to the row and raises the table's column-change events.
                Me(Me.tableqQuoteItem.QuoteSectionIDColumn) = Value
            End Set
        End Property

        Public Property QuoteSectionCode() As String
            Get
                Try
                    ' CType of DBNull to String throws, so an empty code is reported here and
                    ' never comes back as Nothing.
                    Return CType(Me(Me.tableqQuoteItem.QuoteSectionCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.QuoteSectionCodeColumn) = Value
            End Set
        End Property

        Public Property QuoteSectionDesc() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.QuoteSectionDescColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionDesc because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.QuoteSectionDescColumn) = Value
            End Set
        End Property

        Public Property QuoteSectionSubTotal() As Decimal
            Get
                Try
                    ' Reading a subtotal that is DBNull throws; it does not return zero.
                    Return CType(Me(Me.tableqQuoteItem.QuoteSectionSubTotalColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionSubTotal because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableqQuoteItem.QuoteSectionSubTotalColumn) = Value
            End Set
        End Property

        Public Property QuoteID() As Int64
            Get
                Try
                    ' QuoteID is the quote each row belongs to, and it follows the same DBNull
                    ' rule as the other getters.
                    Return CType(Me(Me.tableqQuoteItem.QuoteIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.QuoteIDColumn) = Value
            End Set
        End Property
    End Class
End Class
