Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the qItem table (catalogue items), filled and updated by qItemDataAdapter.
''' </summary>
<Serializable()> _
Public Class qItemDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in the constructor and never replaced, so the qItem property and Tables("qItem")
    ''' return the same table object.
    ''' </summary>
    Private tableqItem As qItemDataTable

    Public ReadOnly Property qItem() As qItemDataTable
        Get
            Return tableqItem
        End Get
    End Property

    ''' <summary>
    ''' Builds the set with its table already attached, so an empty qItemDataSet has exactly one
    ''' table with every column and the key defined, and no rows.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' DataSet uses DataSetName and Namespace as the root element name and XML namespace when
        ' the set is written to or read from XML, so changing them changes the XML this set
        ' produces and accepts.
        Me.DataSetName = "qItemDataSet"
        Me.Namespace = "http://www.tempuri.org/qItem"
        ' The table is built before Tables.Add because its own constructor defines the columns and
        ' primary key that the set then carries.
        Me.tableqItem = New qItemDataTable()
        Me.Tables.Add(Me.tableqItem)
    End Sub

    ''' <summary>
    ''' Holds the item columns and creates qItemRow objects. Each column has a field, a matching
    ''' ...Column property and a typed row property that reads through that field.
    ''' </summary>
    <Serializable()> _
    Public Class qItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' InitClass fills these fields on construction and InitVars fills them on a clone. The
        ''' typed row properties reach row values only through them.
        ''' </summary>
        Private columnItemID As DataColumn
        Private columnItemCode As DataColumn
        Private columnItemDescription As DataColumn
        Private columnItemPrice As DataColumn
        Private columnItemNote As DataColumn
        Private columnItemIsActive As DataColumn
        Private columnItemIsTaxable As DataColumn
        Private columnCompanyID As DataColumn
        Private columnWarrantyID As DataColumn
        Private columnLeadTimeID As DataColumn
        Private columnItemTypeID As DataColumn

        Public Sub New()
            Me.TableName = "qItem"
            ' InitClass runs between BeginInit and EndInit so the columns, the unique constraint
            ' on ItemID and the primary key are set up as one initialization of the table.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Counts every entry in Rows, including rows marked Deleted, which stay until
        ''' AcceptChanges. Three rows with one deleted still give 3.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast succeeds because NewRowFromBuilder makes every row of this table a qItemRow. An
        ''' index outside 0 to Count - 1 throws from Rows, and reading a field of a Deleted row
        ''' through the result also throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qItemRow
            Get
                Return CType(MyBase.Rows(index), qItemRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each walk the rows. Each element is typed Object but is a qItemRow, so it can
        ''' be cast directly.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qItemDataTable = CType(MyBase.Clone, qItemDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must come from NewqItemRow on this table. Adding it checks the table's
        ''' constraints. The row is refused if ItemCode, ItemDescription, ItemIsActive,
        ''' ItemIsTaxable, CompanyID, WarrantyID or LeadTimeID is still DBNull, or if its ItemID
        ''' repeats one already in the table.
        ''' </summary>
        Public Sub AddqItemRow(ByVal row As qItemRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow returns a detached row that NewRowFromBuilder has already built as a qItemRow.
        ''' ItemID holds the next negative value and every other column holds DBNull. The row joins
        ''' the table only through AddqItemRow.
        ''' </summary>
        Public Function NewqItemRow() As qItemRow
            Return CType(Me.NewRow, qItemRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for every row it creates, whether through NewRow or while loading
        ''' data. That is why the casts to qItemRow elsewhere in this table succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qItemRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which row type to use when it builds row arrays, so Select on this table
        ''' returns an array typed as qItemRow.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qItemRow)
        End Function

        ''' <summary>
        ''' Each ...Column property returns the field that InitClass or InitVars set. Passing it to
        ''' IsNull or the row indexer avoids a lookup by column name.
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

        Public ReadOnly Property ItemIsTaxableColumn() As DataColumn
            Get
                Return Me.columnItemIsTaxable
            End Get
        End Property

        Public ReadOnly Property CompanyIDColumn() As DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

        Public ReadOnly Property WarrantyIDColumn() As DataColumn
            Get
                Return Me.columnWarrantyID
            End Get
        End Property

        Public ReadOnly Property LeadTimeIDColumn() As DataColumn
            Get
                Return Me.columnLeadTimeID
            End Get
        End Property

        Public ReadOnly Property ItemTypeIDColumn() As DataColumn
            Get
                Return Me.columnItemTypeID
            End Get
        End Property

        ''' <summary>
        ''' Looks each column up by name. A name missing from Columns leaves its field Nothing, and
        ''' the row property for that column then fails when used.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnItemID = MyBase.Columns("ItemID")
            Me.columnItemCode = MyBase.Columns("ItemCode")
            Me.columnItemDescription = MyBase.Columns("ItemDescription")
            Me.columnItemPrice = MyBase.Columns("ItemPrice")
            Me.columnItemNote = MyBase.Columns("ItemNote")
            Me.columnItemIsActive = MyBase.Columns("ItemIsActive")
            Me.columnItemIsTaxable = MyBase.Columns("ItemIsTaxable")
            Me.columnCompanyID = MyBase.Columns("CompanyID")
            Me.columnWarrantyID = MyBase.Columns("WarrantyID")
            Me.columnLeadTimeID = MyBase.Columns("LeadTimeID")
            Me.columnItemTypeID = MyBase.Columns("ItemTypeID")
        End Sub

        ''' <summary>
        ''' Only ItemPrice, ItemNote and ItemTypeID keep the default AllowDBNull of True. Every
        ''' other column must hold a value before a row can be added.
        ''' </summary>
        Private Sub InitClass()
            ' The empty string is the column expression, so ItemID holds stored values rather than
            ' computed ones. MappingType.Element writes it as an XML element.
            Me.columnItemID = New DataColumn("ItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemID.AllowDBNull = False
            Me.columnItemID.Caption = "Item ID"
            ' The PrimaryKey assignment at the end also enforces uniqueness, so duplicate ItemIDs
            ' are refused either way. Adding a second row with ItemID 5 when one already exists
            ' throws a ConstraintException.
            Me.columnItemID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnItemID.AutoIncrement = True
            Me.columnItemID.AutoIncrementSeed = -1
            Me.columnItemID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnItemID)
            Me.columnItemCode = New DataColumn("ItemCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemCode.AllowDBNull = False
            Me.columnItemCode.Caption = "Item Code"
            ' Assigning a string longer than 500 characters to ItemCode throws at assignment, so a
            ' 501-character code never reaches the row.
            Me.columnItemCode.MaxLength = 500
            Me.Columns.Add(Me.columnItemCode)
            Me.columnItemDescription = New DataColumn("ItemDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemDescription.AllowDBNull = False
            Me.columnItemDescription.Caption = "Item Description"
            Me.columnItemDescription.MaxLength = 500
            Me.Columns.Add(Me.columnItemDescription)
            ' ItemPrice has no MaxLength and allows DBNull. A price that was never set does not
            ' read back as zero; the ItemPrice property throws a StrongTypingException instead.
            Me.columnItemPrice = New DataColumn("ItemPrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnItemPrice.Caption = "Item Price"
            Me.Columns.Add(Me.columnItemPrice)
            Me.columnItemNote = New DataColumn("ItemNote", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemNote.Caption = "Item Note"
            Me.columnItemNote.MaxLength = 500
            Me.Columns.Add(Me.columnItemNote)
            ' ItemIsActive and ItemIsTaxable have no default value. A new row holds DBNull in both
            ' until they are set, and AddqItemRow refuses it while either is unset.
            Me.columnItemIsActive = New DataColumn("ItemIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnItemIsActive.AllowDBNull = False
            Me.columnItemIsActive.Caption = "Item Is Active"
            Me.Columns.Add(Me.columnItemIsActive)
            Me.columnItemIsTaxable = New DataColumn("ItemIsTaxable", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnItemIsTaxable.AllowDBNull = False
            Me.columnItemIsTaxable.Caption = "Item Is Taxable"
            Me.Columns.Add(Me.columnItemIsTaxable)
            ' CompanyID, WarrantyID and LeadTimeID are required Int64 values. No relation in this
            ' set ties them to rows of another table.
            Me.columnCompanyID = New DataColumn("CompanyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCompanyID.AllowDBNull = False
            Me.columnCompanyID.Caption = "Company ID"
            Me.Columns.Add(Me.columnCompanyID)
            Me.columnWarrantyID = New DataColumn("WarrantyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnWarrantyID.AllowDBNull = False
            Me.columnWarrantyID.Caption = "Warranty ID"
            Me.Columns.Add(Me.columnWarrantyID)
            Me.columnLeadTimeID = New DataColumn("LeadTimeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnLeadTimeID.AllowDBNull = False
            Me.columnLeadTimeID.Caption = "Lead Time ID"
            Me.Columns.Add(Me.columnLeadTimeID)
            ' ItemTypeID is the only ID column left nullable, and IsItemTypeIDNull is the row's
            ' matching test.
            Me.columnItemTypeID = New DataColumn("ItemTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnItemTypeID.Caption = "Item Type ID"
            Me.Columns.Add(Me.columnItemTypeID)
            ' The primary key lets Rows.Find look a row up by ItemID, for example Rows.Find(-1L)
            ' for the first row created in memory.
            Me.PrimaryKey = New DataColumn() {Me.columnItemID}
        End Sub
    End Class

    ''' <summary>
    ''' A row of qItemDataTable that exposes each column as a typed property. It keeps its table so
    ''' it can reach the column objects.
    ''' </summary>
    Public Class qItemRow
        Inherits DataRow

        ''' <summary>
        ''' Cached in the constructor so each property uses the column fields without casting Table
        ''' on every call.
        ''' </summary>
        Private tableqItem As qItemDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqItem = CType(Me.Table, qItemDataTable)
        End Sub

        Public Property ItemID() As Int64
            Get
                ' Not wrapped in Try because AutoIncrement gives every row from NewqItemRow an
                ' ItemID. If the value ever were DBNull, the cast's InvalidCastException would
                ' surface unwrapped.
                Return CType(Me(Me.tableqItem.ItemIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqItem.ItemIDColumn) = Value
            End Set
        End Property

        Public Property ItemCode() As String
            Get
                Try
                    Return CType(Me(Me.tableqItem.ItemCodeColumn), String)
                Catch e As InvalidCastException
                    ' Converting DBNull to String throws InvalidCastException, which is rethrown
                    ' as StrongTypingException with the original as inner exception. A row fresh
                    ' from NewqItemRow takes this path if ItemCode is read before it is set.
                    Throw New StrongTypingException("Cannot get value ItemCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Assignments go through the column checks, so a value over 500 characters throws
                ' here. The same holds for ItemDescription and ItemNote.
                Me(Me.tableqItem.ItemCodeColumn) = Value
            End Set
        End Property

        Public Property ItemDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqItem.ItemDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.ItemDescriptionColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' ItemPrice may be DBNull. Test it with IsNull(ItemPriceColumn) before reading to avoid
        ''' the StrongTypingException.
        ''' </summary>
        Public Property ItemPrice() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqItem.ItemPriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemPrice because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableqItem.ItemPriceColumn) = Value
            End Set
        End Property

        Public Property ItemNote() As String
            Get
                Try
                    Return CType(Me(Me.tableqItem.ItemNoteColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemNote because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqItem.ItemNoteColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The column is required in the table, but a detached new row still holds DBNull here
        ''' until it is set. Reading it first raises StrongTypingException.
        ''' </summary>
        Public Property ItemIsActive() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqItem.ItemIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqItem.ItemIsActiveColumn) = Value
            End Set
        End Property

        Public Property ItemIsTaxable() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqItem.ItemIsTaxableColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemIsTaxable because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqItem.ItemIsTaxableColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' CompanyID, WarrantyID and LeadTimeID are required but, unlike ItemID, get no automatic
        ''' value. Each must be assigned before the row is added.
        ''' </summary>
        Public Property CompanyID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqItem.CompanyIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqItem.CompanyIDColumn) = Value
            End Set
        End Property

        Public Property WarrantyID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqItem.WarrantyIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value WarrantyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqItem.WarrantyIDColumn) = Value
            End Set
        End Property

        Public Property LeadTimeID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqItem.LeadTimeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LeadTimeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqItem.LeadTimeIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading ItemTypeID when it is DBNull throws StrongTypingException, so call
        ''' IsItemTypeIDNull first.
        ''' </summary>
        Public Property ItemTypeID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqItem.ItemTypeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqItem.ItemTypeIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True for a row whose ItemTypeID was never set or was loaded as null. Returns
        ''' False once any Int64 is stored, including 0.
        ''' </summary>
        Public Function IsItemTypeIDNull() As Boolean
            Return Me.IsNull(Me.tableqItem.ItemTypeIDColumn)
        End Function
    End Class
End Class
