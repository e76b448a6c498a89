Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwItem view rows (items with type, lead time, warranty and supplier names), filled by vwItemDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwItemDataSet
    Inherits DataSet

    ''' <summary>
    ''' The single table of this DataSet. The constructor assigns it once, and qItem returns this
    ''' same instance, which also sits in Tables.
    ''' </summary>
    Private tableqItem As qItemDataTable

    Public ReadOnly Property qItem() As qItemDataTable
        Get
            Return tableqItem
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwItemDataSet"
        ' The DataSet name and namespace label the document when the DataSet is serialized to XML.
        Me.Namespace = "http://www.tempuri.org/vwItem"
        Me.tableqItem = New qItemDataTable()
        ' Registering the table in Tables is what makes fills, merges and XML output include it.
        Me.Tables.Add(Me.tableqItem)
    End Sub

    <Serializable()> _
    Public Class qItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' These eleven fields cache the table's columns for fast typed access. InitClass fills
        ''' them on construction and InitVars fills them again on a clone.
        ''' </summary>
        Private columnItemID As DataColumn
        Private columnItemCode As DataColumn
        Private columnItemDescription As DataColumn
        Private columnItemTypeName As DataColumn
        Private columnItemPrice As DataColumn
        Private columnItemNote As DataColumn
        Private columnItemIsActive As DataColumn
        Private columnLeadTimeDescription As DataColumn
        Private columnWarrantyDescription As DataColumn
        Private columnCompanyName As DataColumn
        Private columnItemIsTaxable As DataColumn

        Public Sub New()
            Me.TableName = "qItem"
            ' The column setup runs inside BeginInit/EndInit, the DataTable's own initialization
            ' bracket.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts every row in Rows, including rows marked deleted but not yet accepted.
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As qItemRow
            Get
                ' Rows are returned in Rows order. The cast holds because NewRowFromBuilder
                ' creates only qItemRow instances.
                Return CType(MyBase.Rows(index), qItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' For Each over the table walks Rows directly and yields qItemRow objects typed as
            ' Object.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qItemDataTable = CType(MyBase.Clone, qItemDataTable)
            ' Without InitVars, the clone's column fields would still point at the original
            ' table's columns.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddqItemRow(ByVal row As qItemRow)
            ' The row should come from NewqItemRow on this same table. Rows.Add throws if the row
            ' already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewqItemRow() As qItemRow
            ' The new row is detached and every column holds DBNull, because no column has a
            ' default. Reading any property before assigning it raises StrongTypingException.
            Return CType(Me.NewRow, qItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' DataTable calls this for every row it builds, so loaded rows and rows from
            ' NewqItemRow are all qItemRow.
            Return New qItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Reports qItemRow as the row type so DataTable creates row arrays of this type.
            Return GetType(qItemRow)
        End Function

        ''' <summary>
        ''' The column accessors return the cached fields. Use them for IsNull checks, Select
        ''' filters and binding instead of string names.
        ''' </summary>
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

        Public ReadOnly Property ItemDescriptionColumn() As DataColumn
            Get
                Return Me.columnItemDescription
            End Get
        End Property

        Public ReadOnly Property ItemTypeNameColumn() As DataColumn
            Get
                Return Me.columnItemTypeName
            End Get
        End Property

        Public ReadOnly Property ItemPriceColumn() As DataColumn
            Get
                Return Me.columnItemPrice
            End Get
        End Property

        Public ReadOnly Property ItemNoteColumn() As DataColumn
            Get
                Return Me.columnItemNote
            End Get
        End Property

        Public ReadOnly Property ItemIsActiveColumn() As DataColumn
            Get
                Return Me.columnItemIsActive
            End Get
        End Property

        Public ReadOnly Property LeadTimeDescriptionColumn() As DataColumn
            Get
                Return Me.columnLeadTimeDescription
            End Get
        End Property

        Public ReadOnly Property WarrantyDescriptionColumn() As DataColumn
            Get
                Return Me.columnWarrantyDescription
            End Get
        End Property

        Public ReadOnly Property CompanyNameColumn() As DataColumn
            Get
                Return Me.columnCompanyName
            End Get
        End Property

        Public ReadOnly Property ItemIsTaxableColumn() As DataColumn
            Get
                Return Me.columnItemIsTaxable
            End Get
        End Property

        Friend Sub InitVars()
            ' Looks the columns up by name on a cloned table. Each name must match the one used in
            ' InitClass, or the field becomes Nothing.
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnItemCode = MyBase.Columns("ItemCode")
            Me.columnItemDescription = MyBase.Columns("ItemDescription")
            Me.columnItemTypeName = MyBase.Columns("ItemTypeName")
            Me.columnItemPrice = MyBase.Columns("ItemPrice")
            Me.columnItemNote = MyBase.Columns("ItemNote")
            Me.columnItemIsActive = MyBase.Columns("ItemIsActive")
            Me.columnLeadTimeDescription = MyBase.Columns("LeadTimeDescription")
            Me.columnWarrantyDescription = MyBase.Columns("WarrantyDescription")
            Me.columnCompanyName = MyBase.Columns("CompanyName")
            Me.columnItemIsTaxable = MyBase.Columns("ItemIsTaxable")
        End Sub

        Private Sub InitClass()
            ' Columns are added in this order, which fixes their ordinals. ItemID is 0, ItemCode
            ' is 1, and so on up to ItemIsTaxable at 10, with ItemPrice at 4.
            Me.columnItemID = New DataColumn("ItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.Caption = "Item ID"
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemCode = New DataColumn("ItemCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemCode.Caption = "Item Code"
            ' String columns with MaxLength reject longer values with an ArgumentException. Here a
            ' 501-character code fails.
            Me.columnItemCode.MaxLength = 500
            Me.Columns.Add(Me.columnItemCode)
            Me.columnItemDescription = New DataColumn("ItemDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemDescription.Caption = "Item Description"
            Me.columnItemDescription.MaxLength = 500
            Me.Columns.Add(Me.columnItemDescription)
            Me.columnItemTypeName = New DataColumn("ItemTypeName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemTypeName.Caption = "Item Type Name"
            ' The limit is 50 here rather than 500, so a 51-character type name is rejected even
            ' though descriptions allow 500.
            Me.columnItemTypeName.MaxLength = 50
            Me.Columns.Add(Me.columnItemTypeName)
            ' MaxLength is not set because it applies only to string columns. Decimal keeps the
            ' price exact instead of rounding it in binary floating point.
            Me.columnItemPrice = New DataColumn("ItemPrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemPrice.Caption = "Item Price"
            Me.Columns.Add(Me.columnItemPrice)
            Me.columnItemNote = New DataColumn("ItemNote", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemNote.Caption = "Item Note"
            Me.columnItemNote.MaxLength = 500
            Me.Columns.Add(Me.columnItemNote)
            ' This column holds True, False or DBNull. Only the first two can be read through the
            ' typed property.
            Me.columnItemIsActive = New DataColumn("ItemIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnItemIsActive.Caption = "Item Is Active"
            Me.Columns.Add(Me.columnItemIsActive)
            Me.columnLeadTimeDescription = New DataColumn("LeadTimeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLeadTimeDescription.Caption = "Lead Time Description"
            ' Lead time, warranty and company names share the 50-character limit used for the type
            ' name.
            Me.columnLeadTimeDescription.MaxLength = 50
            Me.Columns.Add(Me.columnLeadTimeDescription)
            Me.columnWarrantyDescription = New DataColumn("WarrantyDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnWarrantyDescription.Caption = "Warranty Description"
            Me.columnWarrantyDescription.MaxLength = 50
            Me.Columns.Add(Me.columnWarrantyDescription)
            Me.columnCompanyName = New DataColumn("CompanyName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCompanyName.Caption = "Company Name"
            Me.columnCompanyName.MaxLength = 50
            Me.Columns.Add(Me.columnCompanyName)
            ' This is the last column added, so it takes ordinal 10.
            Me.columnItemIsTaxable = New DataColumn("ItemIsTaxable", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnItemIsTaxable.Caption = "Item Is Taxable"
            Me.Columns.Add(Me.columnItemIsTaxable)
        End Sub
    End Class

    Public Class qItemRow
        Inherits DataRow

        Private tableqItem As qItemDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached so every property can reach its column fields without
            ' casting Table again.
            Me.tableqItem = CType(Me.Table, qItemDataTable)
        End Sub

        Public Property ItemID() As Int64
            Get
                Try
                    ' Unboxing DBNull to Int64 throws InvalidCastException, which is wrapped in
                    ' StrongTypingException together with the column name.
                    Return CType(Me(Me.tableqItem.ItemIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqItem.ItemIDColumn) = Value
            End Set
        End Property

        Public Property ItemCode() As String
            Get
                Try
                    ' A DBNull value fails the string conversion. An actual empty string is
                    ' returned as is.
                    Return CType(Me(Me.tableqItem.ItemCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.ItemCodeColumn) = Value
            End Set
        End Property

        Public Property ItemDescription() As String
            Get
                Try
                    ' This follows the same rule as ItemCode: DBNull raises StrongTypingException,
                    ' and assigned values must respect the column's MaxLength.
                    Return CType(Me(Me.tableqItem.ItemDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.ItemDescriptionColumn) = Value
            End Set
        End Property

        Public Property ItemTypeName() As String
            Get
                Try
                    ' Returns the type name stored in the row as text. There is no lookup here.
                    Return CType(Me(Me.tableqItem.ItemTypeNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemTypeName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.ItemTypeNameColumn) = Value
            End Set
        End Property

        Public Property ItemPrice() As Decimal
            Get
                Try
                    ' The stored value is unboxed as Decimal. A null price raises
                    ' StrongTypingException, so check IsNull(ItemPriceColumn) first.
                    Return CType(Me(Me.tableqItem.ItemPriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemPrice because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                ' Decimal is a value type, so this setter cannot clear the price to DBNull.
                Me(Me.tableqItem.ItemPriceColumn) = Value
            End Set
        End Property

        Public Property ItemNote() As String
            Get
                Try
                    ' An empty note and a missing note differ. Only the DBNull case throws.
                    Return CType(Me(Me.tableqItem.ItemNoteColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemNote because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.ItemNoteColumn) = Value
            End Set
        End Property

        Public Property ItemIsActive() As Boolean
            Get
                Try
                    ' A DBNull flag raises StrongTypingException rather than reading as False, so
                    ' callers cannot treat a missing value as inactive by default.
                    Return CType(Me(Me.tableqItem.ItemIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqItem.ItemIsActiveColumn) = Value
            End Set
        End Property

        Public Property LeadTimeDescription() As String
            Get
                Try
                    ' The row stores lead time only as descriptive text.
                    Return CType(Me(Me.tableqItem.LeadTimeDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LeadTimeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.LeadTimeDescriptionColumn) = Value
            End Set
        End Property

        Public Property WarrantyDescription() As String
            Get
                Try
                    ' Like the other string columns, this value is limited to 50 characters when
                    ' assigned.
                    Return CType(Me(Me.tableqItem.WarrantyDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value WarrantyDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.WarrantyDescriptionColumn) = Value
            End Set
        End Property

        Public Property CompanyName() As String
            Get
                Try
                    ' Returns the company name text held in this row.
                    Return CType(Me(Me.tableqItem.CompanyNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.CompanyNameColumn) = Value
            End Set
        End Property

        Public Property ItemIsTaxable() As Boolean
            Get
                Try
                    ' This follows the same rule as ItemIsActive: only True or False can be read,
                    ' and DBNull throws.
                    Return CType(Me(Me.tableqItem.ItemIsTaxableColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemIsTaxable because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                ' Assigning a Boolean always stores a non-null value, which replaces any DBNull in
                ' the column.
                Me(Me.tableqItem.ItemIsTaxableColumn) = Value
            End Set
        End Property
    End Class
End Class
