Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xUsers table, filled and updated by xUsersDataAdapter.
''' </summary>
<Serializable()> _
Public Class xUsersDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created by the constructor and added to Tables; the xUsers property hands out this same
    ''' object, so rows added through it belong to the DataSet.
    ''' </summary>
    Private tablexUsers As xUsersDataTable

    Public ReadOnly Property xUsers() As xUsersDataTable
        Get
            Return tablexUsers
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName and Namespace give the root element name and XML namespace used by the
        ' DataSet's XML reading and writing.
        Me.DataSetName = "xUsersDataSet"
        Me.Namespace = "http://www.tempuri.org/xUsers"
        Me.tablexUsers = New xUsersDataTable()
        Me.Tables.Add(Me.tablexUsers)
    End Sub

    ''' <summary>
    ''' The xUsers table: one row per user, each holding one privilege.
    ''' </summary>
    <Serializable()> _
    Public Class xUsersDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' InitClass assigns these five fields for a newly built table and InitVars assigns them
        ''' for a clone; each typed property of xUsersRow reads and writes through one of them.
        ''' </summary>
        Private columnUserID As DataColumn
        Private columnUserName As DataColumn
        Private columnUserPassword As DataColumn
        Private columnUserIsActive As DataColumn
        Private columnPrivilegeID As DataColumn

        Public Sub New()
            Me.TableName = "xUsers"
            ' The primary key set inside InitClass is held back until EndInit, which runs once all
            ' five columns exist.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows marked Deleted still count here until AcceptChanges removes them.
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xUsersRow
            Get
                ' An index below 0 or at least Count throws IndexOutOfRangeException; the cast
                ' holds because NewRowFromBuilder creates only xUsersRow objects.
                Return CType(MyBase.Rows(index), xUsersRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields rows in Rows order, including Deleted ones, whose column values throw
            ' DeletedRowInaccessibleException when read.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xUsersDataTable = CType(MyBase.Clone, xUsersDataTable)
            ' InitVars finds all five columns by name, so any name changed in InitClass must be
            ' changed there too.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxUsersRow(ByVal row As xUsersRow)
            ' The row must come from NewxUsersRow on this table and not be added yet; a repeated
            ' UserID throws ConstraintException, and any of the four other columns left DBNull
            ' throws NoNullAllowedException, since none of them allows DBNull.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxUsersRow() As xUsersRow
            ' The new row is detached, outside Rows and Count, until AddxUsersRow adds it; fill
            ' UserName, UserPassword, UserIsActive and PrivilegeID first.
            Return CType(Me.NewRow, xUsersRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row the table creates, whether by NewRow or while loading data, passes through
            ' here.
            Return New xUsersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which class its row arrays hold.
            Return GetType(xUsersRow)
        End Function

        Public ReadOnly Property UserIDColumn() As DataColumn
            Get
                Return Me.columnUserID
            End Get
        End Property

        Public ReadOnly Property UserNameColumn() As DataColumn
            Get
                Return Me.columnUserName
            End Get
        End Property

        Public ReadOnly Property UserPasswordColumn() As DataColumn
            Get
                Return Me.columnUserPassword
            End Get
        End Property

        Public ReadOnly Property UserIsActiveColumn() As DataColumn
            Get
                Return Me.columnUserIsActive
            End Get
        End Property

        Public ReadOnly Property PrivilegeIDColumn() As DataColumn
            Get
                Return Me.columnPrivilegeID
            End Get
        End Property

        Friend Sub InitVars()
            ' Columns(name) gives Nothing for a name the table lacks, which would leave that field
            ' Nothing and make the matching row property fail on use.
            Me.columnUserID = MyBase.Columns("UserID")
            Me.columnUserName = MyBase.Columns("UserName")
            Me.columnUserPassword = MyBase.Columns("UserPassword")
            Me.columnUserIsActive = MyBase.Columns("UserIsActive")
            Me.columnPrivilegeID = MyBase.Columns("PrivilegeID")
        End Sub

        Private Sub InitClass()
            Me.columnUserID = New DataColumn("UserID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnUserID.AllowDBNull = False
            Me.columnUserID.Caption = "User ID"
            Me.columnUserID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnUserID.AutoIncrement = True
            Me.columnUserID.AutoIncrementSeed = -1
            Me.columnUserID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnUserID)
            Me.columnUserName = New DataColumn("UserName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnUserName.AllowDBNull = False
            Me.columnUserName.Caption = "User Name"
            ' A UserName of more than 50 characters throws ArgumentException when assigned.
            Me.columnUserName.MaxLength = 50
            Me.Columns.Add(Me.columnUserName)
            Me.columnUserPassword = New DataColumn("UserPassword", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnUserPassword.AllowDBNull = False
            Me.columnUserPassword.Caption = "User Password"
            ' The same 50-character limit applies to UserPassword, and a longer value throws
            ' ArgumentException.
            Me.columnUserPassword.MaxLength = 50
            Me.Columns.Add(Me.columnUserPassword)
            ' UserIsActive and PrivilegeID have no MaxLength and no default value, so a new row
            ' holds DBNull in both until they are assigned.
            Me.columnUserIsActive = New DataColumn("UserIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnUserIsActive.AllowDBNull = False
            Me.columnUserIsActive.Caption = "User Is Active"
            Me.Columns.Add(Me.columnUserIsActive)
            Me.columnPrivilegeID = New DataColumn("PrivilegeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPrivilegeID.AllowDBNull = False
            Me.columnPrivilegeID.Caption = "Privilege ID"
            Me.Columns.Add(Me.columnPrivilegeID)
            ' UserID as the primary key lets Rows.Find(id) return the row for that key.
            Me.PrimaryKey = New DataColumn() {Me.columnUserID}
        End Sub
    End Class

    ''' <summary>
    ''' One xUsers row with typed access to its columns.
    ''' </summary>
    Public Class xUsersRow
        Inherits DataRow

        ''' <summary>
        ''' Kept so each property reaches its column through a field, without a lookup by name on
        ''' every access.
        ''' </summary>
        Private tablexUsers As xUsersDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexUsers = CType(Me.Table, xUsersDataTable)
        End Sub

        Public Property UserID() As Int64
            Get
                ' Reads the current version; on a row marked Deleted the indexer throws.
                Return CType(Me(Me.tablexUsers.UserIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexUsers.UserIDColumn) = Value
            End Set
        End Property

        Public Property UserName() As String
            Get
                Try
                    ' A new row's UserName is DBNull until set; converting DBNull to String throws
                    ' InvalidCastException, which is rethrown below as StrongTypingException.
                    Return CType(Me(Me.tablexUsers.UserNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value UserName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexUsers.UserNameColumn) = Value
            End Set
        End Property

        Public Property UserPassword() As String
            Get
                Try
                    ' Same path as UserName: reading a UserPassword that was never set raises
                    ' StrongTypingException, not InvalidCastException.
                    Return CType(Me(Me.tablexUsers.UserPasswordColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value UserPassword because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexUsers.UserPasswordColumn) = Value
            End Set
        End Property

        Public Property UserIsActive() As Boolean
            Get
                Try
                    ' On a new row whose flag was never set, DBNull cannot convert to Boolean, so
                    ' reading it raises StrongTypingException.
                    Return CType(Me(Me.tablexUsers.UserIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value UserIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tablexUsers.UserIsActiveColumn) = Value
            End Set
        End Property

        Public Property PrivilegeID() As Int64
            Get
                Try
                    ' Reading PrivilegeID before it is set fails the same way: the DBNull
                    ' conversion throws, and StrongTypingException wraps it.
                    Return CType(Me(Me.tablexUsers.PrivilegeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PrivilegeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexUsers.PrivilegeIDColumn) = Value
            End Set
        End Property
    End Class
End Class
