Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the qLeadTime table (lead times), filled and updated by qLeadTimeDataAdapter.
''' </summary>
<Serializable()> _
Public Class qLeadTimeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in the constructor, so the qLeadTime property and Tables("qLeadTime") give the same
    ''' table.
    ''' </summary>
    Private tableqLeadTime As qLeadTimeDataTable

    Public ReadOnly Property qLeadTime() As qLeadTimeDataTable
        Get
            Return tableqLeadTime
        End Get
    End Property

    ''' <summary>
    ''' Even an empty set contains this one table with its three columns and its key, ready for rows
    ''' to be added or filled.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "qLeadTimeDataSet"
        ' DataSet writes DataSetName and Namespace as the root element name and XML namespace, so
        ' these two values fix the set's XML shape.
        Me.Namespace = "http://www.tempuri.org/qLeadTime"
        Me.tableqLeadTime = New qLeadTimeDataTable()
        Me.Tables.Add(Me.tableqLeadTime)
    End Sub

    <Serializable()> _
    Public Class qLeadTimeDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnLeadTimeID As DataColumn
        Private columnLeadTimeDescription As DataColumn
        Private columnLeadTimeIsActive As DataColumn

        Public Sub New()
            Me.TableName = "qLeadTime"
            ' BeginInit and EndInit bracket InitClass so the columns, the unique constraint and
            ' the primary key are set up as one initialization.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Includes rows marked Deleted until AcceptChanges removes them, so this can exceed the
        ''' number of live rows.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast works because NewRowFromBuilder builds every row as a qLeadTimeRow. An
        ''' out-of-range index throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qLeadTimeRow
            Get
                Return CType(MyBase.Rows(index), qLeadTimeRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qLeadTimeDataTable = CType(MyBase.Clone, qLeadTimeDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The add throws and leaves the table unchanged if LeadTimeDescription or LeadTimeIsActive
        ''' is DBNull, or if LeadTimeID repeats an existing one.
        ''' </summary>
        Public Sub AddqLeadTimeRow(ByVal row As qLeadTimeRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row that already holds the next negative LeadTimeID. It becomes part
        ''' of the table only through AddqLeadTimeRow.
        ''' </summary>
        Public Function NewqLeadTimeRow() As qLeadTimeRow
            Return CType(Me.NewRow, qLeadTimeRow)
        End Function

        ''' <summary>
        ''' Called for every row the table creates, including rows loaded from data, so all of them
        ''' are qLeadTimeRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qLeadTimeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qLeadTimeRow)
        End Function

        Public ReadOnly Property LeadTimeIDColumn() As DataColumn
            Get
                Return Me.columnLeadTimeID
            End Get
        End Property

        Public ReadOnly Property LeadTimeDescriptionColumn() As DataColumn
            Get
                Return Me.columnLeadTimeDescription
            End Get
        End Property

        Public ReadOnly Property LeadTimeIsActiveColumn() As DataColumn
            Get
                Return Me.columnLeadTimeIsActive
            End Get
        End Property

        ''' <summary>
        ''' Looks the columns up by name. A missing name leaves that field Nothing, and the matching
        ''' row property then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnLeadTimeID = MyBase.Columns("LeadTimeID")
            Me.columnLeadTimeDescription = MyBase.Columns("LeadTimeDescription")
            Me.columnLeadTimeIsActive = MyBase.Columns("LeadTimeIsActive")
        End Sub

        ''' <summary>
        ''' All three columns are required, because each sets AllowDBNull to False.
        ''' </summary>
        Private Sub InitClass()
            Me.columnLeadTimeID = New DataColumn("LeadTimeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnLeadTimeID.AllowDBNull = False
            Me.columnLeadTimeID.Caption = "Lead Time ID"
            Me.columnLeadTimeID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnLeadTimeID.AutoIncrement = True
            Me.columnLeadTimeID.AutoIncrementSeed = -1
            Me.columnLeadTimeID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnLeadTimeID)
            Me.columnLeadTimeDescription = New DataColumn("LeadTimeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLeadTimeDescription.AllowDBNull = False
            Me.columnLeadTimeDescription.Caption = "Lead Time Description"
            ' A description longer than 50 characters throws when assigned, for example a
            ' 51-character string.
            Me.columnLeadTimeDescription.MaxLength = 50
            Me.Columns.Add(Me.columnLeadTimeDescription)
            Me.columnLeadTimeIsActive = New DataColumn("LeadTimeIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnLeadTimeIsActive.AllowDBNull = False
            Me.columnLeadTimeIsActive.Caption = "Lead Time Is Active"
            Me.Columns.Add(Me.columnLeadTimeIsActive)
            ' Keying on LeadTimeID lets Rows.Find locate a row by its ID, whether it is a
            ' temporary negative one or one read from the database.
            Me.PrimaryKey = New DataColumn() {Me.columnLeadTimeID}
        End Sub
    End Class

    Public Class qLeadTimeRow
        Inherits DataRow

        Private tableqLeadTime As qLeadTimeDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Cached so the properties reach the column fields without casting Table each time.
            Me.tableqLeadTime = CType(Me.Table, qLeadTimeDataTable)
        End Sub

        Public Property LeadTimeID() As Int64
            Get
                ' Not wrapped in Try because AutoIncrement gives every new row a LeadTimeID, so
                ' DBNull is not expected here.
                Return CType(Me(Me.tableqLeadTime.LeadTimeIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqLeadTime.LeadTimeIDColumn) = Value
            End Set
        End Property

        Public Property LeadTimeDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqLeadTime.LeadTimeDescriptionColumn), String)
                Catch e As InvalidCastException
                    ' A new row read before LeadTimeDescription is set lands here, because DBNull
                    ' cannot be converted to String.
                    Throw New StrongTypingException("Cannot get value LeadTimeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqLeadTime.LeadTimeDescriptionColumn) = Value
            End Set
        End Property

        Public Property LeadTimeIsActive() As Boolean
            Get
                Try
                    ' LeadTimeIsActive has no default, so it stays DBNull until assigned, and
                    ' reading it earlier takes this path.
                    Return CType(Me(Me.tableqLeadTime.LeadTimeIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LeadTimeIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqLeadTime.LeadTimeIsActiveColumn) = Value
            End Set
        End Property
    End Class
End Class
