Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xPrivileges table, filled and updated by xPrivilegesDataAdapter.
''' </summary>
<Serializable()> _
Public Class xPrivilegesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The set's only table, created once in the constructor; the adapter reaches it through
    ''' xPrivileges to fill rows and to walk them on Update.
    ''' </summary>
    Private tablexPrivileges As xPrivilegesDataTable

    Public ReadOnly Property xPrivileges() As xPrivilegesDataTable
        Get
            Return tablexPrivileges
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xPrivilegesDataSet"
        Me.Namespace = "http://www.tempuri.org/xPrivileges"
        Me.tablexPrivileges = New xPrivilegesDataTable()
        ' Registering the table in Tables is what lets AcceptChanges, Merge and EnforceConstraints
        ' called on the set reach this table.
        Me.Tables.Add(Me.tablexPrivileges)
    End Sub

    ''' <summary>
    ''' The xPrivileges table: one row per privilege a user can hold.
    ''' </summary>
    <Serializable()> _
    Public Class xPrivilegesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnPrivilegeID As DataColumn
        Private columnPrivilegeDescription As DataColumn
        Private columnPrivilegeLevel As DataColumn

        Public Sub New()
            Me.TableName = "xPrivileges"
            ' InitClass runs between BeginInit and EndInit, so the columns and primary key are all
            ' in place before the table is used.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count still counts rows marked Deleted until AcceptChanges removes them.
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xPrivilegesRow
            Get
                Return CType(MyBase.Rows(index), xPrivilegesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Deleted rows are enumerated too, which lets the adapter's For Each in Update find
            ' them and issue their DELETE.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' The copy made by MyBase.Clone has no column fields set, so InitVars binds them by
            ' name; without it, the column properties and typed row accessors of the copy would
            ' fail.
            Dim cln As xPrivilegesDataTable = CType(MyBase.Clone, xPrivilegesDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxPrivilegesRow(ByVal row As xPrivilegesRow)
            ' The row must come from NewxPrivilegesRow of this table; a PrivilegeID already
            ' present clashes with the unique primary key.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxPrivilegesRow() As xPrivilegesRow
            ' The row is detached: it stays out of Rows until AddxPrivilegesRow, which is how the
            ' adapter can fill a work row and drop it when a scan finds nothing.
            Return CType(Me.NewRow, xPrivilegesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row this table creates is an xPrivilegesRow, which makes the casts in Item and
            ' NewxPrivilegesRow hold.
            Return New xPrivilegesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xPrivilegesRow)
        End Function

        Public ReadOnly Property PrivilegeIDColumn() As DataColumn
            Get
                Return Me.columnPrivilegeID
            End Get
        End Property

        Public ReadOnly Property PrivilegeDescriptionColumn() As DataColumn
            Get
                Return Me.columnPrivilegeDescription
            End Get
        End Property

        Public ReadOnly Property PrivilegeLevelColumn() As DataColumn
            Get
                Return Me.columnPrivilegeLevel
            End Get
        End Property

        Friend Sub InitVars()
            ' The names must match those given in InitClass, or the fields stay Nothing.
            Me.columnPrivilegeID = MyBase.Columns("PrivilegeID")
            Me.columnPrivilegeDescription = MyBase.Columns("PrivilegeDescription")
            Me.columnPrivilegeLevel = MyBase.Columns("PrivilegeLevel")
        End Sub

        Private Sub InitClass()
            Me.columnPrivilegeID = New DataColumn("PrivilegeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            ' Together with Unique and the primary key set below, every row needs a distinct,
            ' non-null ID.
            Me.columnPrivilegeID.AllowDBNull = False
            Me.columnPrivilegeID.Caption = "Privilege ID"
            Me.columnPrivilegeID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnPrivilegeID.AutoIncrement = True
            Me.columnPrivilegeID.AutoIncrementSeed = -1
            Me.columnPrivilegeID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnPrivilegeID)
            Me.columnPrivilegeDescription = New DataColumn("PrivilegeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPrivilegeDescription.AllowDBNull = False
            Me.columnPrivilegeDescription.Caption = "Privilege Description"
            ' Fifty characters, the same size as the adapter's AnsiString parameter; the column
            ' refuses a longer string when it is set.
            Me.columnPrivilegeDescription.MaxLength = 50
            Me.Columns.Add(Me.columnPrivilegeDescription)
            Me.columnPrivilegeLevel = New DataColumn("PrivilegeLevel", GetType(System.Int32), "", System.Data.MappingType.Element)
            ' AllowDBNull keeps its default here, so a level may be DBNull, matching the NULL the
            ' adapter reads back through GetPrivilegeLevel.
            Me.columnPrivilegeLevel.Caption = "Privilege Level"
            Me.Columns.Add(Me.columnPrivilegeLevel)
            Me.PrimaryKey = New DataColumn() {Me.columnPrivilegeID}
        End Sub
    End Class

    ''' <summary>
    ''' One xPrivileges row with typed access to its columns.
    ''' </summary>
    Public Class xPrivilegesRow
        Inherits DataRow

        Private tablexPrivileges As xPrivilegesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cached so each accessor can index the row by its column object.
            Me.tablexPrivileges = CType(Me.Table, xPrivilegesDataTable)
        End Sub

        Public Property PrivilegeID() As Int64
            Get
                ' The column never holds DBNull, so the cast needs no guard.
                Return CType(Me(Me.tablexPrivileges.PrivilegeIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexPrivileges.PrivilegeIDColumn) = Value
            End Set
        End Property

        Public Property PrivilegeDescription() As String
            Get
                Try
                    ' A new row holds DBNull until a description is assigned; reading it then
                    ' fails the cast and is reported as StrongTypingException.
                    Return CType(Me(Me.tablexPrivileges.PrivilegeDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PrivilegeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexPrivileges.PrivilegeDescriptionColumn) = Value
            End Set
        End Property

        Public Property PrivilegeLevel() As Int32
            Get
                Try
                    ' A NULL level is a legal stored value, so callers should test it with IsNull
                    ' on PrivilegeLevelColumn before using this getter.
                    Return CType(Me(Me.tablexPrivileges.PrivilegeLevelColumn), Int32)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PrivilegeLevel because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int32)
                Me(Me.tablexPrivileges.PrivilegeLevelColumn) = Value
            End Set
        End Property
    End Class
End Class
