Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xDepartment table, filled and updated by xDepartmentDataAdapter.
''' </summary>
<Serializable()> _
Public Class xDepartmentDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set by the constructor and never reassigned here, so the xDepartment property always returns
    ''' the table registered in Tables.
    ''' </summary>
    Private tablexDepartment As xDepartmentDataTable

    Public ReadOnly Property xDepartment() As xDepartmentDataTable
        Get
            Return tablexDepartment
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xDepartmentDataSet"
        ' DataSetName and Namespace name the root element and its XML namespace when the set is
        ' saved or loaded as XML.
        Me.Namespace = "http://www.tempuri.org/xDepartment"
        Me.tablexDepartment = New xDepartmentDataTable()
        ' Adding the table ties it to this DataSet, which then owns it; the same table cannot join
        ' a second DataSet.
        Me.Tables.Add(Me.tablexDepartment)
    End Sub

    ''' <summary>
    ''' The xDepartment table of xDepartmentDataSet, typed rows xDepartmentRow.
    ''' </summary>
    <Serializable()> _
    Public Class xDepartmentDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnDepartmentID As DataColumn
        Private columnDepartmentCode As DataColumn
        Private columnDepartmentName As DataColumn

        Public Sub New()
            Me.TableName = "xDepartment"
            ' BeginInit and EndInit bracket InitClass, so column and key definitions finish as one
            ' initialization step before the table is used.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xDepartmentRow
            Get
                ' The cast holds because NewRowFromBuilder produces only xDepartmentRow instances;
                ' an index such as Count or -1 throws from Rows.
                Return CType(MyBase.Rows(index), xDepartmentRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Rows come back as Object, so a For Each loop that declares an xDepartmentRow
            ' variable casts each element.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xDepartmentDataTable = CType(MyBase.Clone, xDepartmentDataTable)
            ' Fields still point at the source table's columns after the base copy; InitVars
            ' rebinds them by name to the copy's own columns.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxDepartmentRow(ByVal row As xDepartmentRow)
            ' Accepts a row made by NewxDepartmentRow on this table; Add enforces the not-null
            ' rules, so leaving DepartmentCode or DepartmentName unset throws
            ' NoNullAllowedException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxDepartmentRow() As xDepartmentRow
            ' The new row is detached until it is added: DepartmentID already holds its temporary
            ' negative key and the string columns are DBNull.
            Return CType(Me.NewRow, xDepartmentRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' DataTable routes every row it creates through this method, including loaded rows,
            ' which is why casts to xDepartmentRow elsewhere do not fail.
            Return New xDepartmentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which element type to use for row arrays, so Select and similar
            ' calls return xDepartmentRow arrays.
            Return GetType(xDepartmentRow)
        End Function

        Public ReadOnly Property DepartmentIDColumn() As DataColumn
            Get
                Return Me.columnDepartmentID
            End Get
        End Property

        Public ReadOnly Property DepartmentCodeColumn() As DataColumn
            Get
                Return Me.columnDepartmentCode
            End Get
        End Property

        Public ReadOnly Property DepartmentNameColumn() As DataColumn
            Get
                Return Me.columnDepartmentName
            End Get
        End Property

        Friend Sub InitVars()
            ' Looks each column up by name; a name not present would leave its field Nothing, and
            ' the typed accessors on the copy would then fail.
            Me.columnDepartmentID = MyBase.Columns("DepartmentID")
            Me.columnDepartmentCode = MyBase.Columns("DepartmentCode")
            Me.columnDepartmentName = MyBase.Columns("DepartmentName")
        End Sub

        Private Sub InitClass()
            Me.columnDepartmentID = New DataColumn("DepartmentID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnDepartmentID.AllowDBNull = False
            Me.columnDepartmentID.Caption = "Department ID"
            ' Unique plus the primary key below mean a duplicate DepartmentID raises
            ' ConstraintException when the row is added.
            Me.columnDepartmentID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnDepartmentID.AutoIncrement = True
            Me.columnDepartmentID.AutoIncrementSeed = -1
            Me.columnDepartmentID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnDepartmentID)
            Me.columnDepartmentCode = New DataColumn("DepartmentCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnDepartmentCode.AllowDBNull = False
            Me.columnDepartmentCode.Caption = "Department Code"
            ' MaxLength is enforced when a value is set: "ABC" is accepted, while any code longer
            ' than 50 characters throws ArgumentException.
            Me.columnDepartmentCode.MaxLength = 50
            Me.Columns.Add(Me.columnDepartmentCode)
            Me.columnDepartmentName = New DataColumn("DepartmentName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnDepartmentName.AllowDBNull = False
            Me.columnDepartmentName.Caption = "Department Name"
            Me.columnDepartmentName.MaxLength = 50
            Me.Columns.Add(Me.columnDepartmentName)
            ' DepartmentID is the key for Rows.Find and for matching incoming rows to existing
            ' ones on a merge.
            Me.PrimaryKey = New DataColumn() {Me.columnDepartmentID}
        End Sub
    End Class

    ''' <summary>
    ''' A row of the xDepartment table with typed column properties.
    ''' </summary>
    Public Class xDepartmentRow
        Inherits DataRow

        Private tablexDepartment As xDepartmentDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the table cast once per row, so each property access avoids repeating the
            ' cast.
            Me.tablexDepartment = CType(Me.Table, xDepartmentDataTable)
        End Sub

        Public Property DepartmentID() As Int64
            Get
                ' The value is stored as a boxed Int64 and unboxed by CType; DBNull would throw a
                ' bare InvalidCastException.
                Return CType(Me(Me.tablexDepartment.DepartmentIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexDepartment.DepartmentIDColumn) = Value
            End Set
        End Property

        Public Property DepartmentCode() As String
            Get
                Try
                    Return CType(Me(Me.tablexDepartment.DepartmentCodeColumn), String)
                Catch e As InvalidCastException
                    ' Turns the InvalidCastException raised by converting DBNull to String into a
                    ' StrongTypingException that names the column, with the original kept as the
                    ' inner exception.
                    Throw New StrongTypingException("Cannot get value DepartmentCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' A value longer than 50 characters is refused with ArgumentException at this
                ' point.
                Me(Me.tablexDepartment.DepartmentCodeColumn) = Value
            End Set
        End Property

        Public Property DepartmentName() As String
            Get
                Try
                    Return CType(Me(Me.tablexDepartment.DepartmentNameColumn), String)
                Catch e As InvalidCastException
                    ' Same rewrapping as DepartmentCode: DBNull in the column surfaces as a
                    ' StrongTypingException.
                    Throw New StrongTypingException("Cannot get value DepartmentName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' The 50-character limit is checked here, so longer names fail on assignment
                ' rather than at save time.
                Me(Me.tablexDepartment.DepartmentNameColumn) = Value
            End Set
        End Property
    End Class
End Class
