Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwReferral view rows (referral IDs and descriptions), filled by vwReferralDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwReferralDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in the constructor and returned by qReferral, so callers get the same table
    ''' instance that sits in this DataSet's Tables collection.
    ''' </summary>
    Private tableqReferral As qReferralDataTable

    Public ReadOnly Property qReferral() As qReferralDataTable
        Get
            Return tableqReferral
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwReferralDataSet"
        Me.Namespace = "http://www.tempuri.org/vwReferral"
        Me.tableqReferral = New qReferralDataTable()
        ' The table joins this DataSet under the name qReferral, which was set in its own
        ' constructor, so Tables("qReferral") finds it.
        Me.Tables.Add(Me.tableqReferral)
    End Sub

    <Serializable()> _
    Public Class qReferralDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnReferralID As DataColumn
        Private columnReferralDescription As DataColumn

        Public Sub New()
            Me.TableName = "qReferral"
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
        ''' The cast holds because NewRowFromBuilder makes every row of this table a qReferralRow.
        ''' An index outside 0 to Count - 1 throws from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qReferralRow
            Get
                Return CType(MyBase.Rows(index), qReferralRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' The base Clone returns an instance of this same runtime type, with the schema but no
            ' rows, so the cast cannot fail.
            Dim cln As qReferralDataTable = CType(MyBase.Clone, qReferralDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Pass only a row made by NewqReferralRow on this table. Rows.Add throws for a row that
        ''' belongs to another table or has already been added.
        ''' </summary>
        Public Sub AddqReferralRow(ByVal row As qReferralRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewqReferralRow() As qReferralRow
            Return CType(Me.NewRow, qReferralRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for every row it creates, through NewRow or while filling, and the
        ''' casts in Item and NewqReferralRow rely on that.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qReferralRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qReferralRow)
        End Function

        Public ReadOnly Property ReferralIDColumn() As DataColumn
            Get
                Return Me.columnReferralID
            End Get
        End Property

        Public ReadOnly Property ReferralDescriptionColumn() As DataColumn
            Get
                Return Me.columnReferralDescription
            End Get
        End Property

        ''' <summary>
        ''' Columns are found by name, so a name changed in InitClass but not here leaves the field
        ''' Nothing and the row properties then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnReferralID = MyBase.Columns("ReferralID")
            Me.columnReferralDescription = MyBase.Columns("ReferralDescription")
        End Sub

        Private Sub InitClass()
            ' Neither column is unique or a key, so duplicate ReferralID values are accepted.
            Me.columnReferralID = New DataColumn("ReferralID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnReferralID.Caption = "Referral ID"
            Me.Columns.Add(Me.columnReferralID)
            Me.columnReferralDescription = New DataColumn("ReferralDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnReferralDescription.Caption = "Referral Description"
            ' Assigning a string longer than 50 characters, for example 51, is refused with an
            ' exception.
            Me.columnReferralDescription.MaxLength = 50
            Me.Columns.Add(Me.columnReferralDescription)
        End Sub
    End Class

    Public Class qReferralRow
        Inherits DataRow

        Private tableqReferral As qReferralDataTable

        ''' <summary>
        ''' The cached table gives each property direct access to its DataColumn without a lookup by
        ''' name.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqReferral = CType(Me.Table, qReferralDataTable)
        End Sub

        Public Property ReferralID() As Int64
            Get
                ' A DBNull value fails the Int64 conversion, and the InvalidCastException is
                ' rethrown as StrongTypingException with the original as its inner exception. Test
                ' IsNull(ReferralIDColumn) first when the value may be missing.
                Try
                    Return CType(Me(Me.tableqReferral.ReferralIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ReferralID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqReferral.ReferralIDColumn) = Value
            End Set
        End Property

        Public Property ReferralDescription() As String
            Get
                Try
                    ' The same rule applies here: a missing description throws rather than
                    ' returning Nothing or an empty string.
                    Return CType(Me(Me.tableqReferral.ReferralDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ReferralDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqReferral.ReferralDescriptionColumn) = Value
            End Set
        End Property
    End Class
End Class
