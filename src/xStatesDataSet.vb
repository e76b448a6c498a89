Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xStates table, filled and updated by xStatesDataAdapter.
''' </summary>
<Serializable()> _
Public Class xStatesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one table the constructor creates and adds to Tables; the xStates property returns this
    ''' same object, so rows added through it belong to this DataSet.
    ''' </summary>
    Private tablexStates As xStatesDataTable

    Public ReadOnly Property xStates() As xStatesDataTable
        Get
            Return tablexStates
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName and Namespace become the root element name and XML namespace when the
        ' DataSet is written to or read from XML.
        Me.DataSetName = "xStatesDataSet"
        Me.Namespace = "http://www.tempuri.org/xStates"
        Me.tablexStates = New xStatesDataTable()
        Me.Tables.Add(Me.tablexStates)
    End Sub

    ''' <summary>
    ''' The xStates table of xStatesDataSet, typed rows xStatesRow.
    ''' </summary>
    <Serializable()> _
    Public Class xStatesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' InitClass sets these for a newly built table and InitVars sets them for a clone; the
        ''' typed row properties read and write through them.
        ''' </summary>
        Private columnStateID As DataColumn
        Private columnStateName As DataColumn

        Public Sub New()
            Me.TableName = "xStates"
            ' The primary key that InitClass assigns between BeginInit and EndInit only takes
            ' effect at EndInit, after both columns have been added.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Includes rows marked Deleted, which stay in Rows until AcceptChanges removes
                ' them.
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xStatesRow
            Get
                ' An index outside 0 to Count - 1 throws IndexOutOfRangeException; the cast holds
                ' because NewRowFromBuilder makes every row of this table an xStatesRow.
                Return CType(MyBase.Rows(index), xStatesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Walks Rows in order, including Deleted rows, and reading a column of one of those
            ' throws DeletedRowInaccessibleException.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xStatesDataTable = CType(MyBase.Clone, xStatesDataTable)
            ' InitVars finds the columns by name, so a column renamed in InitClass must be renamed
            ' there as well.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxStatesRow(ByVal row As xStatesRow)
            ' The row must come from NewxStatesRow on this table and must not be added yet; a
            ' repeated StateID throws ConstraintException, and a StateName still DBNull throws
            ' NoNullAllowedException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxStatesRow() As xStatesRow
            ' The row stays detached, outside Rows and Count, until AddxStatesRow adds it.
            Return CType(Me.NewRow, xStatesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xStatesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatesRow)
        End Function

        Public ReadOnly Property StateIDColumn() As DataColumn
            Get
                Return Me.columnStateID
            End Get
        End Property

        Public ReadOnly Property StateNameColumn() As DataColumn
            Get
                Return Me.columnStateName
            End Get
        End Property

        Friend Sub InitVars()
            ' Columns(name) returns Nothing for a missing name, which would leave the field
            ' Nothing and make the row properties fail when used.
            Me.columnStateID = MyBase.Columns("StateID")
            Me.columnStateName = MyBase.Columns("StateName")
        End Sub

        Private Sub InitClass()
            Me.columnStateID = New DataColumn("StateID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnStateID.AllowDBNull = False
            Me.columnStateID.Caption = "State ID"
            Me.columnStateID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnStateID.AutoIncrement = True
            Me.columnStateID.AutoIncrementSeed = -1
            Me.columnStateID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnStateID)
            Me.columnStateName = New DataColumn("StateName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnStateName.AllowDBNull = False
            Me.columnStateName.Caption = "State Name"
            ' Assigning a StateName longer than 50 characters throws ArgumentException.
            Me.columnStateName.MaxLength = 50
            Me.Columns.Add(Me.columnStateName)
            ' With StateID as the primary key, Rows.Find(id) can look a row up by its key.
            Me.PrimaryKey = New DataColumn() {Me.columnStateID}
        End Sub
    End Class

    ''' <summary>
    ''' A row of the xStates table with typed column properties.
    ''' </summary>
    Public Class xStatesRow
        Inherits DataRow

        ''' <summary>
        ''' Kept so that each property reaches its column through a field, without a lookup by name.
        ''' </summary>
        Private tablexStates As xStatesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexStates = CType(Me.Table, xStatesDataTable)
        End Sub

        Public Property StateID() As Int64
            Get
                Return CType(Me(Me.tablexStates.StateIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexStates.StateIDColumn) = Value
            End Set
        End Property

        Public Property StateName() As String
            Get
                Try
                    ' A new row's StateName is DBNull until it is assigned, since the column has
                    ' no default; converting DBNull to String throws InvalidCastException, which
                    ' is rethrown below as StrongTypingException.
                    Return CType(Me(Me.tablexStates.StateNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StateName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexStates.StateNameColumn) = Value
            End Set
        End Property
    End Class
End Class
