Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet of the sCompanies selection (company IDs only), filled by sCompaniesDataAdapter; the column allows DBNull.
''' </summary>
<Serializable()> _
Public Class sCompaniesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The only table of this DataSet, created in the constructor and returned unchanged by
    ''' xCompanies.
    ''' </summary>
    Private tablexCompanies As xCompaniesDataTable

    Public ReadOnly Property xCompanies() As xCompaniesDataTable
        Get
            Return tablexCompanies
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "sCompaniesDataSet"
        ' These names set the root element and XML namespace used when the set is written or read
        ' as XML.
        Me.Namespace = "http://www.tempuri.org/sCompanies"
        Me.tablexCompanies = New xCompaniesDataTable()
        Me.Tables.Add(Me.tablexCompanies)
    End Sub

    ''' <summary>The xCompanies table: one typed column per field the adapter reads.</summary>
    <Serializable()> _
    Public Class xCompaniesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnCompanyID As DataColumn

        Public Sub New()
            Me.TableName = "xCompanies"
            Me.BeginInit()
            ' BeginInit and EndInit bracket the single column's setup as one initialization.
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xCompaniesRow
            Get
                ' The cast holds because NewRowFromBuilder builds each row as an xCompaniesRow; a
                ' bad index throws from Rows.
                Return CType(MyBase.Rows(index), xCompaniesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' InitVars fetches CompanyID again by name, so the copy's field refers to the copy's
            ' column.
            Dim cln As xCompaniesDataTable = CType(MyBase.Clone, xCompaniesDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxCompaniesRow(ByVal row As xCompaniesRow)
            ' Rows.Add throws if the row belongs to another table or is already added; create it
            ' with NewxCompaniesRow first.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCompaniesRow() As xCompaniesRow
            Return CType(Me.NewRow, xCompaniesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Each row of this table is created here, so every row is an xCompaniesRow.
            Return New xCompaniesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xCompaniesRow)
        End Function

        Public ReadOnly Property CompanyIDColumn() As DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

        Friend Sub InitVars()
            ' If the table has no CompanyID column, this field becomes Nothing and the CompanyID
            ' row property fails.
            Me.columnCompanyID = MyBase.Columns("CompanyID")
        End Sub

        Private Sub InitClass()
            ' Stored Int64 column with no expression, written as an XML child element; it has no
            ' key or uniqueness rule, so duplicate IDs are kept.
            Me.columnCompanyID = New DataColumn("CompanyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCompanyID.Caption = "Company ID"
            Me.Columns.Add(Me.columnCompanyID)
        End Sub
    End Class

    ''' <summary>A row of the xCompanies table, with typed access to its columns.</summary>
    Public Class xCompaniesRow
        Inherits DataRow

        Private tablexCompanies As xCompaniesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so the property can reach CompanyIDColumn.
            Me.tablexCompanies = CType(Me.Table, xCompaniesDataTable)
        End Sub

        Public Property CompanyID() As Int64
            Get
                Try
                    ' A DBNull CompanyID cannot convert to Int64, so the InvalidCastException is
                    ' rethrown as StrongTypingException with the original as its inner exception.
                    Return CType(Me(Me.tablexCompanies.CompanyIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                ' Stores the value through the DataRow indexer; the typed setter has no way to
                ' write DBNull.
                Me(Me.tablexCompanies.CompanyIDColumn) = Value
            End Set
        End Property
    End Class
End Class
