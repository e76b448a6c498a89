Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwItemType view rows (item type IDs and names), filled by vwItemTypeDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwItemTypeDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one table instance for this set. The constructor creates it and adds it to Tables, and
    ''' the qItemType property returns this same object.
    ''' </summary>
    Private tableqItemType As qItemTypeDataTable

    Public ReadOnly Property qItemType() As qItemTypeDataTable
        Get
            Return tableqItemType
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwItemTypeDataSet"
        Me.Namespace = "http://www.tempuri.org/vwItemType"
        ' The table is added to Tables as well as kept in the field, so that Merge, Clone and the
        ' XML methods of DataSet see it.
        Me.tableqItemType = New qItemTypeDataTable()
        Me.Tables.Add(Me.tableqItemType)
    End Sub

    <Serializable()> _
    Public Class qItemTypeDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column objects that the row properties read through. InitClass sets them on a new
        ''' table, and InitVars sets them on a clone.
        ''' </summary>
        Private columnItemTypeID As DataColumn
        Private columnItemTypeName As DataColumn

        Public Sub New()
            Me.TableName = "qItemType"
            ' InitClass runs between BeginInit and EndInit, so both columns are added while the
            ' table is still initializing.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the base row to qItemTypeRow; an index outside 0 to Count - 1 throws from the
        ''' underlying Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qItemTypeRow
            Get
                Return CType(MyBase.Rows(index), qItemTypeRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the same objects as Rows, typed as Object; a For Each that declares qItemTypeRow
        ''' works for rows made by this table.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qItemTypeDataTable = CType(MyBase.Clone, qItemTypeDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add refuses a row that belongs to another table, so the row should come from
        ''' NewqItemTypeRow on this table.
        ''' </summary>
        Public Sub AddqItemTypeRow(ByVal row As qItemTypeRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewqItemTypeRow() As qItemTypeRow
            ' NewRow builds the row through NewRowFromBuilder below, so the cast to qItemTypeRow
            ' succeeds.
            Return CType(Me.NewRow, qItemTypeRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qItemTypeRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which row type to use when it builds row arrays, so the arrays it
        ''' returns hold qItemTypeRow.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qItemTypeRow)
        End Function

        Public ReadOnly Property ItemTypeIDColumn() As DataColumn
            Get
                Return Me.columnItemTypeID
            End Get
        End Property

        Public ReadOnly Property ItemTypeNameColumn() As DataColumn
            Get
                Return Me.columnItemTypeName
            End Get
        End Property

        Friend Sub InitVars()
            ' Looks columns up by name; a name missing from the table leaves the field Nothing,
            ' and the row properties then fail.
            Me.columnItemTypeID = MyBase.Columns("ItemTypeID")
            Me.columnItemTypeName = MyBase.Columns("ItemTypeName")
        End Sub

        Private Sub InitClass()
            ' AllowDBNull is left at its default, so the ID may hold DBNull, and the typed getter
            ' throws on such a row.
            Me.columnItemTypeID = New DataColumn("ItemTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemTypeID.Caption = "Item Type ID"
            Me.Columns.Add(Me.columnItemTypeID)
            Me.columnItemTypeName = New DataColumn("ItemTypeName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemTypeName.Caption = "Item Type Name"
            ' Setting ItemTypeName to a string longer than 50 characters throws when it is
            ' assigned.
            Me.columnItemTypeName.MaxLength = 50
            Me.Columns.Add(Me.columnItemTypeName)
        End Sub
    End Class

    Public Class qItemTypeRow
        Inherits DataRow

        Private tableqItemType As qItemTypeDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The builder comes from this table, so Me.Table is the qItemTypeDataTable that made
            ' the row, and the cast holds.
            Me.tableqItemType = CType(Me.Table, qItemTypeDataTable)
        End Sub

        Public Property ItemTypeID() As Int64
            Get
                Try
                    ' Casting DBNull to Int64 throws InvalidCastException, which becomes a
                    ' StrongTypingException. For example, a fresh NewqItemTypeRow read before any
                    ' value is set throws here.
                    Return CType(Me(Me.tableqItemType.ItemTypeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqItemType.ItemTypeIDColumn) = Value
            End Set
        End Property

        Public Property ItemTypeName() As String
            Get
                Try
                    ' As with the ID, a DBNull name fails the String cast and is rethrown as a
                    ' StrongTypingException.
                    Return CType(Me(Me.tableqItemType.ItemTypeNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemTypeName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItemType.ItemTypeNameColumn) = Value
            End Set
        End Property
    End Class
End Class
