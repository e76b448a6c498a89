Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwPayment view rows (payment term IDs and descriptions), filled by vwPaymentDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwPaymentDataSet
    Inherits DataSet

    ''' <summary>
    ''' The only table of the set, made by the constructor. The qPayment property returns this same
    ''' instance.
    ''' </summary>
    Private tableqPayment As qPaymentDataTable

    Public ReadOnly Property qPayment() As qPaymentDataTable
        Get
            Return tableqPayment
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwPaymentDataSet"
        Me.Namespace = "http://www.tempuri.org/vwPayment"
        Me.tableqPayment = New qPaymentDataTable()
        ' The table is registered in Tables so that Merge, Clone and XML handling on the set
        ' include it.
        Me.Tables.Add(Me.tableqPayment)
    End Sub

    <Serializable()> _
    Public Class qPaymentDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The row properties reach their values through these two fields. InitClass fills them for
        ''' a new table, and InitVars fills them for a clone.
        ''' </summary>
        Private columnPaymentID As DataColumn
        Private columnPaymentDescription As DataColumn

        Public Sub New()
            Me.TableName = "qPayment"
            ' The columns are built between BeginInit and EndInit, while the table is marked as
            ' initializing.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As qPaymentRow
            Get
                ' Casts to qPaymentRow; an index outside 0 to Count - 1 throws from Rows.
                Return CType(MyBase.Rows(index), qPaymentRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows directly; the items are qPaymentRow objects, typed as Object.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qPaymentDataTable = CType(MyBase.Clone, qPaymentDataTable)
            ' Without this step the copy's column fields would still be unset; InitVars looks them
            ' up by name in the copy's Columns.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddqPaymentRow(ByVal row As qPaymentRow)
            ' Rows.Add throws for a row owned by a different table; use NewqPaymentRow on this
            ' table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewqPaymentRow() As qPaymentRow
            ' NewRow calls NewRowFromBuilder, so the row is a qPaymentRow and the cast holds.
            Return CType(Me.NewRow, qPaymentRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qPaymentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' DataTable uses this type when it allocates row arrays, so arrays it returns hold
            ' qPaymentRow.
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

        Friend Sub InitVars()
            Me.columnPaymentID = MyBase.Columns("PaymentID")
            Me.columnPaymentDescription = MyBase.Columns("PaymentDescription")
        End Sub

        Private Sub InitClass()
            ' PaymentID is Int64 and allows DBNull, since AllowDBNull is left at its default; the
            ' typed getter throws on DBNull.
            Me.columnPaymentID = New DataColumn("PaymentID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnPaymentID.Caption = "Payment ID"
            Me.Columns.Add(Me.columnPaymentID)
            Me.columnPaymentDescription = New DataColumn("PaymentDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPaymentDescription.Caption = "Payment Description"
            ' Descriptions longer than 250 characters throw when assigned.
            Me.columnPaymentDescription.MaxLength = 250
            Me.Columns.Add(Me.columnPaymentDescription)
        End Sub
    End Class

    Public Class qPaymentRow
        Inherits DataRow

        Private tableqPayment As qPaymentDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Kept so the properties can reach PaymentIDColumn and PaymentDescriptionColumn of the
            ' owning table.
            Me.tableqPayment = CType(Me.Table, qPaymentDataTable)
        End Sub

        Public Property PaymentID() As Int64
            Get
                Try
                    ' DBNull cannot be cast to Int64, so a row whose PaymentID was never set or
                    ' came back null throws a StrongTypingException here.
                    Return CType(Me(Me.tableqPayment.PaymentIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PaymentID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqPayment.PaymentIDColumn) = Value
            End Set
        End Property

        Public Property PaymentDescription() As String
            Get
                Try
                    ' A DBNull description throws a StrongTypingException the same way; a present
                    ' value is returned as stored.
                    Return CType(Me(Me.tableqPayment.PaymentDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PaymentDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqPayment.PaymentDescriptionColumn) = Value
            End Set
        End Property
    End Class
End Class
