Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwItemByItemCode view rows (item IDs and codes), filled by vwItemByItemCodeDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwItemByItemCodeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds the only table of this DataSet. It is set once in the constructor and returned by
    ''' qItem, so the property and the Tables entry are the same object.
    ''' </summary>
    Private tableqItem As qItemDataTable

    Public ReadOnly Property qItem() As qItemDataTable
        Get
            Return tableqItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName and Namespace become the root element name and namespace when the DataSet is
        ' written to or read from XML.
        Me.DataSetName = "vwItemByItemCodeDataSet"
        Me.Namespace = "http://www.tempuri.org/vwItemByItemCode"
        Me.tableqItem = New qItemDataTable()
        ' Adding the table to Tables lets DataSet-wide operations such as filling, merging and XML
        ' output see it. Setting the field alone would leave it outside the DataSet.
        Me.Tables.Add(Me.tableqItem)
    End Sub

    <Serializable()> _
    Public Class qItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnItemID As DataColumn
        Private columnItemCode As DataColumn

        Public Sub New()
            ' The table is named before its columns are built. DataSet.Tables and any table
            ' mapping look it up by this name.
            Me.TableName = "qItem"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As qItemRow
            Get
                ' The cast succeeds because NewRowFromBuilder makes every row of this table a
                ' qItemRow. The index is zero-based and follows Rows order.
                Return CType(MyBase.Rows(index), qItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' InitVars finds the copy's columns by name, so the names in InitVars and InitClass
            ' must stay identical.
            Dim cln As qItemDataTable = CType(MyBase.Clone, qItemDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddqItemRow(ByVal row As qItemRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewqItemRow() As qItemRow
            Return CType(Me.NewRow, qItemRow)
        End Function

        ''' <summary>
        ''' DataTable calls this whenever it creates a row, both through NewRow and while loading
        ''' data. This is why every row can be cast to qItemRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qItemRow)
        End Function

        Public ReadOnly Property ItemIDColumn() As DataColumn
            Get
                Return Me.columnItemID
            End Get
        End Property

        Public ReadOnly Property ItemCodeColumn() As DataColumn
            Get
                Return Me.columnItemCode
            End Get
        End Property

        Friend Sub InitVars()
            ' A name that does not match InitClass leaves the field as Nothing, and the typed
            ' accessors then fail on the clone.
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnItemCode = MyBase.Columns("ItemCode")
        End Sub

        Private Sub InitClass()
            ' No default value is set, so a new row holds DBNull here until ItemID is assigned.
            Me.columnItemID = New DataColumn("ItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.Caption = "Item ID"
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemCode = New DataColumn("ItemCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemCode.Caption = "Item Code"
            ' Storing a string longer than 500 characters makes the column raise an
            ' ArgumentException.
            Me.columnItemCode.MaxLength = 500
            Me.Columns.Add(Me.columnItemCode)
        End Sub
    End Class

    Public Class qItemRow
        Inherits DataRow

        Private tableqItem As qItemDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached once because a row stays bound to the table that created
            ' it.
            Me.tableqItem = CType(Me.Table, qItemDataTable)
        End Sub

        Public Property ItemID() As Int64
            Get
                Try
                    ' A DBNull value cannot be cast to Int64, so the InvalidCastException is
                    ' rethrown as StrongTypingException. To test for null without catching, check
                    ' IsNull(ItemIDColumn) first.
                    Return CType(Me(Me.tableqItem.ItemIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                ' An Int64 can never be Nothing, so this setter can only store a number, never
                ' DBNull.
                Me(Me.tableqItem.ItemIDColumn) = Value
            End Set
        End Property

        Public Property ItemCode() As String
            Get
                Try
                    Return CType(Me(Me.tableqItem.ItemCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.ItemCodeColumn) = Value
            End Set
        End Property
    End Class
End Class
