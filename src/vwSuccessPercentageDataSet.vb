Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwSuccessPercentage view rows (success percentage IDs and values), filled by vwSuccessPercentageDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwSuccessPercentageDataSet
    Inherits DataSet

    ''' <summary>
    ''' The only table of this DataSet. The field and the Tables collection refer to the same
    ''' instance.
    ''' </summary>
    Private tableqSuccessPercentage As qSuccessPercentageDataTable

    Public ReadOnly Property qSuccessPercentage() As qSuccessPercentageDataTable
        Get
            Return tableqSuccessPercentage
        End Get
    End Property

    ''' <summary>
    ''' The schema is created here rather than read from XML. DataSetName and Namespace set the root
    ''' name and namespace used when the DataSet is written as XML.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSuccessPercentageDataSet"
        Me.Namespace = "http://www.tempuri.org/vwSuccessPercentage"
        Me.tableqSuccessPercentage = New qSuccessPercentageDataTable()
        Me.Tables.Add(Me.tableqSuccessPercentage)
    End Sub

    ''' <summary>
    ''' Table class of the DataSet. Serializable lets it travel with the DataSet, and it implements
    ''' IEnumerable so For Each can run directly over the table.
    ''' </summary>
    <Serializable()> _
    Public Class qSuccessPercentageDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnSuccessPercentageID As DataColumn
        Private columnSuccessPercentageValue As DataColumn

        ''' <summary>
        ''' Sets the table name first, then builds both columns inside BeginInit/EndInit.
        ''' </summary>
        Public Sub New()
            Me.TableName = "qSuccessPercentage"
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
        ''' Reads by position in Rows, not by SuccessPercentageID. An index of Count or more throws
        ''' from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qSuccessPercentageRow
            Get
                Return CType(MyBase.Rows(index), qSuccessPercentageRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the table's rows in Rows order. Each can be cast to qSuccessPercentageRow,
        ''' because NewRowFromBuilder is what creates them.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qSuccessPercentageDataTable = CType(MyBase.Clone, qSuccessPercentageDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must not already be in a table; Rows.Add throws for a row that is already in
        ''' this table or in another one.
        ''' </summary>
        Public Sub AddqSuccessPercentageRow(ByVal row As qSuccessPercentageRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow only creates a detached row, which becomes part of the table once it is passed to
        ''' AddqSuccessPercentageRow.
        ''' </summary>
        Public Function NewqSuccessPercentageRow() As qSuccessPercentageRow
            Return CType(Me.NewRow, qSuccessPercentageRow)
        End Function

        ''' <summary>
        ''' NewRow and loading both go through this factory, so the row casts in Item and
        ''' NewqSuccessPercentageRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qSuccessPercentageRow(builder)
        End Function

        ''' <summary>
        ''' Reports the typed row class to DataTable, which uses it when it builds arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qSuccessPercentageRow)
        End Function

        Public ReadOnly Property SuccessPercentageIDColumn() As DataColumn
            Get
                Return Me.columnSuccessPercentageID
            End Get
        End Property

        Public ReadOnly Property SuccessPercentageValueColumn() As DataColumn
            Get
                Return Me.columnSuccessPercentageValue
            End Get
        End Property

        ''' <summary>
        ''' Used by Clone to bind the fields by column name. The names must stay the same as in
        ''' InitClass, or a field is left Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSuccessPercentageID = MyBase.Columns("SuccessPercentageID")
            Me.columnSuccessPercentageValue = MyBase.Columns("SuccessPercentageValue")
        End Sub

        Private Sub InitClass()
            ' Stored, non-computed Int64 column written as an XML element. It allows DBNull, and
            ' no key or uniqueness is enforced.
            Me.columnSuccessPercentageID = New DataColumn("SuccessPercentageID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnSuccessPercentageID.Caption = "Success Percentage ID"
            Me.Columns.Add(Me.columnSuccessPercentageID)
            ' Int16 holds -32768 to 32767. Because the property setter takes Int16, a caller
            ' converting a wider number overflows before the value reaches the row; for example,
            ' CShort(40000) throws OverflowException.
            Me.columnSuccessPercentageValue = New DataColumn("SuccessPercentageValue", GetType(System.Int16), "", System.Data.MappingType.Element)
            Me.columnSuccessPercentageValue.Caption = "Success Percentage Value"
            Me.Columns.Add(Me.columnSuccessPercentageValue)
        End Sub
    End Class

    Public Class qSuccessPercentageRow
        Inherits DataRow

        Private tableqSuccessPercentage As qSuccessPercentageDataTable

        ''' <summary>
        ''' Reachable only from NewRowFromBuilder. Caching the typed table gives the properties
        ''' their column objects without a name lookup on each access.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqSuccessPercentage = CType(Me.Table, qSuccessPercentageDataTable)
        End Sub

        Public Property SuccessPercentageID() As Int64
            Get
                ' DBNull makes the Int64 conversion throw InvalidCastException, which is turned
                ' into StrongTypingException. Use IsNull on the column before reading an ID that
                ' may be absent.
                Try
                    Return CType(Me(Me.tableqSuccessPercentage.SuccessPercentageIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SuccessPercentageID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqSuccessPercentage.SuccessPercentageIDColumn) = Value
            End Set
        End Property

        Public Property SuccessPercentageValue() As Int16
            Get
                Try
                    ' A stored value is a boxed Int16 and converts straight back, so a stored 75
                    ' reads as 75. DBNull fails the conversion and is reported as
                    ' StrongTypingException.
                    Return CType(Me(Me.tableqSuccessPercentage.SuccessPercentageValueColumn), Int16)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SuccessPercentageValue because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int16)
                ' Assigning through the column object leaves the row modified until AcceptChanges
                ' is called on it, its table or the DataSet.
                Me(Me.tableqSuccessPercentage.SuccessPercentageValueColumn) = Value
            End Set
        End Property
    End Class
End Class
