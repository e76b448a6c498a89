Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xErrorLogging table, filled and updated by xErrorLoggingDataAdapter.
''' </summary>
<Serializable()> _
Public Class xErrorLoggingDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in the constructor; the xErrorLogging property returns this instance, which is
    ''' the one held in Tables.
    ''' </summary>
    Private tablexErrorLogging As xErrorLoggingDataTable

    Public ReadOnly Property xErrorLogging() As xErrorLoggingDataTable
        Get
            Return tablexErrorLogging
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xErrorLoggingDataSet"
        ' Gives the root element name and namespace used when the set is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/xErrorLogging"
        Me.tablexErrorLogging = New xErrorLoggingDataTable()
        ' The table becomes owned by this DataSet and cannot be added to another one while it
        ' belongs here.
        Me.Tables.Add(Me.tablexErrorLogging)
    End Sub

    ''' <summary>
    ''' The xErrorLogging table: one row per logged error.
    ''' </summary>
    <Serializable()> _
    Public Class xErrorLoggingDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnLogId As DataColumn
        Private columnLogDescription As DataColumn
        Private columnLogDate As DataColumn
        Private columnLogUser As DataColumn

        Public Sub New()
            Me.TableName = "xErrorLogging"
            Me.BeginInit()
            ' InitClass runs inside BeginInit and EndInit, so all four columns and the key are
            ' defined in one initialization step.
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xErrorLoggingRow
            Get
                ' Every row is built by NewRowFromBuilder as an xErrorLoggingRow, so the cast
                ' succeeds; indexes outside 0 to Count - 1 throw from Rows.
                Return CType(MyBase.Rows(index), xErrorLoggingRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates rows as Object; a For Each loop with an xErrorLoggingRow variable casts
            ' each one.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xErrorLoggingDataTable = CType(MyBase.Clone, xErrorLoggingDataTable)
            ' Rebinds the four column fields by name to the copy's columns; without this,
            ' accessors on the copy would still use the source table's column objects.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxErrorLoggingRow(ByVal row As xErrorLoggingRow)
            ' Only LogId and LogDescription reject nulls, so a row can be added with LogDate and
            ' LogUser unset, but an unset LogDescription throws NoNullAllowedException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxErrorLoggingRow() As xErrorLoggingRow
            ' The detached row already has its temporary negative LogId; LogDescription, LogDate
            ' and LogUser start as DBNull.
            Return CType(Me.NewRow, xErrorLoggingRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' DataTable calls this for each row it creates or loads, so every row here is an
            ' xErrorLoggingRow.
            Return New xErrorLoggingRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Used by DataTable to build typed row arrays, such as the ones Select returns.
            Return GetType(xErrorLoggingRow)
        End Function

        Public ReadOnly Property LogIdColumn() As DataColumn
            Get
                Return Me.columnLogId
            End Get
        End Property

        Public ReadOnly Property LogDescriptionColumn() As DataColumn
            Get
                Return Me.columnLogDescription
            End Get
        End Property

        Public ReadOnly Property LogDateColumn() As DataColumn
            Get
                Return Me.columnLogDate
            End Get
        End Property

        Public ReadOnly Property LogUserColumn() As DataColumn
            Get
                Return Me.columnLogUser
            End Get
        End Property

        Friend Sub InitVars()
            ' Name-based lookup: a column name not present would leave its field Nothing.
            Me.columnLogId = MyBase.Columns("LogId")
            Me.columnLogDescription = MyBase.Columns("LogDescription")
            Me.columnLogDate = MyBase.Columns("LogDate")
            Me.columnLogUser = MyBase.Columns("LogUser")
        End Sub

        Private Sub InitClass()
            Me.columnLogId = New DataColumn("LogId", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnLogId.AllowDBNull = False
            Me.columnLogId.Caption = "Log Id"
            ' A LogId already present in the table raises ConstraintException, through Unique and
            ' the primary key below.
            Me.columnLogId.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnLogId.AutoIncrement = True
            Me.columnLogId.AutoIncrementSeed = -1
            Me.columnLogId.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnLogId)
            ' No MaxLength is set on LogDescription, so its length is not limited in memory,
            ' unlike LogUser's 50.
            Me.columnLogDescription = New DataColumn("LogDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLogDescription.AllowDBNull = False
            Me.columnLogDescription.Caption = "Log Description"
            Me.Columns.Add(Me.columnLogDescription)
            ' AllowDBNull keeps its default of True here and for LogUser, so both can legitimately
            ' hold DBNull and their getters must expect it.
            Me.columnLogDate = New DataColumn("LogDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnLogDate.Caption = "Log Date"
            Me.Columns.Add(Me.columnLogDate)
            Me.columnLogUser = New DataColumn("LogUser", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLogUser.Caption = "Log User"
            ' A user value longer than 50 characters throws ArgumentException when assigned.
            Me.columnLogUser.MaxLength = 50
            Me.Columns.Add(Me.columnLogUser)
            ' LogId keys Rows.Find lookups and the matching of rows during a merge.
            Me.PrimaryKey = New DataColumn() {Me.columnLogId}
        End Sub
    End Class

    ''' <summary>
    ''' One xErrorLogging row with typed access to its columns.
    ''' </summary>
    Public Class xErrorLoggingRow
        Inherits DataRow

        Private tablexErrorLogging As xErrorLoggingDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Holds the typed table so the properties reach its column fields without a cast on
            ' every access.
            Me.tablexErrorLogging = CType(Me.Table, xErrorLoggingDataTable)
        End Sub

        Public Property LogId() As Int64
            Get
                ' Unboxes the stored Int64; the column rejects nulls, so there is no DBNull
                ' wrapping here.
                Return CType(Me(Me.tablexErrorLogging.LogIdColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexErrorLogging.LogIdColumn) = Value
            End Set
        End Property

        Public Property LogDescription() As String
            Get
                Try
                    Return CType(Me(Me.tablexErrorLogging.LogDescriptionColumn), String)
                Catch e As InvalidCastException
                    ' Converting DBNull to String throws InvalidCastException, which is rethrown
                    ' as a StrongTypingException naming the column, with the original as the inner
                    ' exception.
                    Throw New StrongTypingException("Cannot get value LogDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexErrorLogging.LogDescriptionColumn) = Value
            End Set
        End Property

        Public Property LogDate() As DateTime
            Get
                Try
                    Return CType(Me(Me.tablexErrorLogging.LogDateColumn), DateTime)
                Catch e As InvalidCastException
                    ' LogDate allows DBNull, so reading an unset date lands here; a caller must
                    ' set the value first or avoid reading it.
                    Throw New StrongTypingException("Cannot get value LogDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As DateTime)
                ' Storing a DateTime always yields a value, so assigning through this property
                ' cannot set DBNull.
                Me(Me.tablexErrorLogging.LogDateColumn) = Value
            End Set
        End Property

        Public Property LogUser() As String
            Get
                Try
                    Return CType(Me(Me.tablexErrorLogging.LogUserColumn), String)
                Catch e As InvalidCastException
                    ' LogUser allows DBNull, so this exception is the expected result of reading
                    ' an unset user.
                    Throw New StrongTypingException("Cannot get value LogUser because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' The 50-character limit is enforced on assignment.
                Me(Me.tablexErrorLogging.LogUserColumn) = Value
            End Set
        End Property
    End Class
End Class
