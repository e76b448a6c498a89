Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the qWarranty table (warranties), filled and updated by qWarrantyDataAdapter.
''' </summary>
<Serializable()> _
Public Class qWarrantyDataSet
    Inherits DataSet

    ''' <summary>
    ''' The constructor creates this table once, and the qWarranty property hands back that same
    ''' instance every time.
    ''' </summary>
    Private tableqWarranty As qWarrantyDataTable

    Public ReadOnly Property qWarranty() As qWarrantyDataTable
        Get
            Return tableqWarranty
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "qWarrantyDataSet"
        ' DataSetName and this namespace are written as the root element name and the XML
        ' namespace when the set is serialized to XML.
        Me.Namespace = "http://www.tempuri.org/qWarranty"
        Me.tableqWarranty = New qWarrantyDataTable()
        ' Registering the table in Tables makes the set its owner, so the table's DataSet property
        ' refers to this set.
        Me.Tables.Add(Me.tableqWarranty)
    End Sub

    ''' <summary>
    ''' The qWarranty table has three typed columns, with WarrantyID as its auto-incremented primary
    ''' key.
    ''' </summary>
    <Serializable()> _
    Public Class qWarrantyDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnWarrantyID As DataColumn
        Private columnWarrantyDescription As DataColumn
        Private columnWarrantyIsActive As DataColumn

        Public Sub New()
            Me.TableName = "qWarranty"
            ' InitClass runs between BeginInit and EndInit, so the three columns and the primary
            ' key are set up as one initialization.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As qWarrantyRow
            Get
                ' The index counts from zero. Every row is a qWarrantyRow because
                ' NewRowFromBuilder builds all rows of this table, so the cast does not fail.
                Return CType(MyBase.Rows(index), qWarrantyRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumeration walks Rows in their current order and yields qWarrantyRow objects typed
            ' as Object.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qWarrantyDataTable = CType(MyBase.Clone, qWarrantyDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add throws if the row is already in a table or if its WarrantyID duplicates a key
        ''' already in this table.
        ''' </summary>
        Public Sub AddqWarrantyRow(ByVal row As qWarrantyRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The returned row is detached, with a temporary WarrantyID already assigned. Its
        ''' description and active flag stay DBNull until they are set.
        ''' </summary>
        Public Function NewqWarrantyRow() As qWarrantyRow
            Return CType(Me.NewRow, qWarrantyRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qWarrantyRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qWarrantyRow)
        End Function

        Public ReadOnly Property WarrantyIDColumn() As DataColumn
            Get
                Return Me.columnWarrantyID
            End Get
        End Property

        Public ReadOnly Property WarrantyDescriptionColumn() As DataColumn
            Get
                Return Me.columnWarrantyDescription
            End Get
        End Property

        Public ReadOnly Property WarrantyIsActiveColumn() As DataColumn
            Get
                Return Me.columnWarrantyIsActive
            End Get
        End Property

        ''' <summary>
        ''' Each field is found by column name, so a missing column leaves that field as Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnWarrantyID = MyBase.Columns("WarrantyID")
            Me.columnWarrantyDescription = MyBase.Columns("WarrantyDescription")
            Me.columnWarrantyIsActive = MyBase.Columns("WarrantyIsActive")
        End Sub

        ''' <summary>
        ''' The order of Columns.Add sets the ordinals: WarrantyID 0, WarrantyDescription 1 and
        ''' WarrantyIsActive 2.
        ''' </summary>
        Private Sub InitClass()
            Me.columnWarrantyID = New DataColumn("WarrantyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnWarrantyID.AllowDBNull = False
            Me.columnWarrantyID.Caption = "Warranty ID"
            Me.columnWarrantyID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnWarrantyID.AutoIncrement = True
            Me.columnWarrantyID.AutoIncrementSeed = -1
            Me.columnWarrantyID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnWarrantyID)
            Me.columnWarrantyDescription = New DataColumn("WarrantyDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnWarrantyDescription.AllowDBNull = False
            Me.columnWarrantyDescription.Caption = "Warranty Description"
            ' With MaxLength 50, assigning a description of 51 or more characters throws
            ' ArgumentException.
            Me.columnWarrantyDescription.MaxLength = 50
            Me.Columns.Add(Me.columnWarrantyDescription)
            Me.columnWarrantyIsActive = New DataColumn("WarrantyIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnWarrantyIsActive.AllowDBNull = False
            Me.columnWarrantyIsActive.Caption = "Warranty Is Active"
            Me.Columns.Add(Me.columnWarrantyIsActive)
            ' The primary key makes WarrantyID usable with Rows.Find and refuses a null or
            ' repeated value.
            Me.PrimaryKey = New DataColumn() {Me.columnWarrantyID}
        End Sub
    End Class

    ''' <summary>
    ''' A row of the qWarranty table, with one typed property per column.
    ''' </summary>
    Public Class qWarrantyRow
        Inherits DataRow

        Private tableqWarranty As qWarrantyDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Only qWarrantyDataTable.NewRowFromBuilder creates these rows, so the cast always
            ' holds. Keeping the table lets the properties reach their columns directly.
            Me.tableqWarranty = CType(Me.Table, qWarrantyDataTable)
        End Sub

        Public Property WarrantyID() As Int64
            Get
                ' No DBNull guard is needed in practice, because auto-increment fills WarrantyID
                ' when the row is created.
                Return CType(Me(Me.tableqWarranty.WarrantyIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqWarranty.WarrantyIDColumn) = Value
            End Set
        End Property

        Public Property WarrantyDescription() As String
            Get
                Try
                    ' A description that was never set reads as DBNull. Converting it to String
                    ' throws InvalidCastException, which becomes StrongTypingException with the
                    ' cause as the inner exception.
                    Return CType(Me(Me.tableqWarranty.WarrantyDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value WarrantyDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqWarranty.WarrantyDescriptionColumn) = Value
            End Set
        End Property

        Public Property WarrantyIsActive() As Boolean
            Get
                Try
                    ' False is a real value and is returned normally. Only a DBNull flag reaches
                    ' the Catch.
                    Return CType(Me(Me.tableqWarranty.WarrantyIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value WarrantyIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqWarranty.WarrantyIsActiveColumn) = Value
            End Set
        End Property
    End Class
End Class
