Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the qPayment table (payment terms), filled and updated by qPaymentDataAdapter.
''' </summary>
<Serializable()> _
Public Class qPaymentDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in the constructor, so the qPayment property and Tables("qPayment") refer to one
    ''' table.
    ''' </summary>
    Private tableqPayment As qPaymentDataTable

    Public ReadOnly Property qPayment() As qPaymentDataTable
        Get
            Return tableqPayment
        End Get
    End Property

    ''' <summary>
    ''' Any new qPaymentDataSet starts with this single table, its three columns and its key, and no
    ''' rows.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "qPaymentDataSet"
        ' These become the root element name and XML namespace when the set is written to or read
        ' from XML.
        Me.Namespace = "http://www.tempuri.org/qPayment"
        Me.tableqPayment = New qPaymentDataTable()
        Me.Tables.Add(Me.tableqPayment)
    End Sub

    <Serializable()> _
    Public Class qPaymentDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnPaymentID As DataColumn
        Private columnPaymentDescription As DataColumn
        Private columnPaymentIsActive As DataColumn

        Public Sub New()
            Me.TableName = "qPayment"
            ' InitClass runs inside BeginInit and EndInit so the columns, the unique constraint
            ' and the key are set up as one initialization.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Rows marked Deleted are still counted until AcceptChanges removes them.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row a qPaymentRow. An index outside
        ''' 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qPaymentRow
            Get
                Return CType(MyBase.Rows(index), qPaymentRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qPaymentDataTable = CType(MyBase.Clone, qPaymentDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Throws if PaymentDescription or PaymentIsActive is still DBNull, or if PaymentID matches
        ''' a row already present. The table is then left as it was.
        ''' </summary>
        Public Sub AddqPaymentRow(ByVal row As qPaymentRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The detached row already carries the next negative PaymentID, and it reaches the table
        ''' only through AddqPaymentRow.
        ''' </summary>
        Public Function NewqPaymentRow() As qPaymentRow
            Return CType(Me.NewRow, qPaymentRow)
        End Function

        ''' <summary>
        ''' Runs for each row the table creates, whether made in code or loaded, so every row is a
        ''' qPaymentRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qPaymentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qPaymentRow)
        End Function

        Public ReadOnly Property PaymentIDColumn() As DataColumn
            Get
                Return Me.columnPaymentID
            End Get
        End Property

        Public ReadOnly Property PaymentDescriptionColumn() As DataColumn
            Get
                Return Me.columnPaymentDescription
            End Get
        End Property

        Public ReadOnly Property PaymentIsActiveColumn() As DataColumn
            Get
                Return Me.columnPaymentIsActive
            End Get
        End Property

        ''' <summary>
        ''' Columns are found by name. A name not in Columns leaves its field Nothing, and the
        ''' matching row property then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPaymentID = MyBase.Columns("PaymentID")
            Me.columnPaymentDescription = MyBase.Columns("PaymentDescription")
            Me.columnPaymentIsActive = MyBase.Columns("PaymentIsActive")
        End Sub

        ''' <summary>
        ''' None of the three columns accepts DBNull, so a row needs a description and an active
        ''' flag before it can be added.
        ''' </summary>
        Private Sub InitClass()
            Me.columnPaymentID = New DataColumn("PaymentID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPaymentID.AllowDBNull = False
            Me.columnPaymentID.Caption = "Payment ID"
            Me.columnPaymentID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnPaymentID.AutoIncrement = True
            Me.columnPaymentID.AutoIncrementSeed = -1
            Me.columnPaymentID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnPaymentID)
            Me.columnPaymentDescription = New DataColumn("PaymentDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPaymentDescription.AllowDBNull = False
            Me.columnPaymentDescription.Caption = "Payment Description"
            ' Descriptions are limited to 250 characters, so assigning a 251-character string
            ' throws.
            Me.columnPaymentDescription.MaxLength = 250
            Me.Columns.Add(Me.columnPaymentDescription)
            Me.columnPaymentIsActive = New DataColumn("PaymentIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnPaymentIsActive.AllowDBNull = False
            Me.columnPaymentIsActive.Caption = "Payment Is Active"
            Me.Columns.Add(Me.columnPaymentIsActive)
            ' The key on PaymentID supports Rows.Find by ID and refuses a second row with the same
            ' ID.
            Me.PrimaryKey = New DataColumn() {Me.columnPaymentID}
        End Sub
    End Class

    Public Class qPaymentRow
        Inherits DataRow

        Private tableqPayment As qPaymentDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Cached so each property uses the column fields directly.
            Me.tableqPayment = CType(Me.Table, qPaymentDataTable)
        End Sub

        Public Property PaymentID() As Int64
            Get
                ' Not wrapped in Try because AutoIncrement always fills PaymentID on a new row.
                Return CType(Me(Me.tableqPayment.PaymentIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqPayment.PaymentIDColumn) = Value
            End Set
        End Property

        Public Property PaymentDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqPayment.PaymentDescriptionColumn), String)
                Catch e As InvalidCastException
                    ' Reached when PaymentDescription is DBNull, for example on a new row before
                    ' it is assigned; the InvalidCastException becomes the inner exception.
                    Throw New StrongTypingException("Cannot get value PaymentDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqPayment.PaymentDescriptionColumn) = Value
            End Set
        End Property

        Public Property PaymentIsActive() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqPayment.PaymentIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    ' PaymentIsActive has no default, so a new row read before assignment fails
                    ' here.
                    Throw New StrongTypingException("Cannot get value PaymentIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqPayment.PaymentIsActiveColumn) = Value
            End Set
        End Property
    End Class
End Class
