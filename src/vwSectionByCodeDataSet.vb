Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the sections read by vwSectionByCodeDataAdapter (table named after qQuoteSection).
''' </summary>
<Serializable()> _
Public Class vwSectionByCodeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in the constructor and never replaced, so the qQuoteSection property and
    ''' Tables("qQuoteSection") always refer to the same table.
    ''' </summary>
    Private tableqQuoteSection As qQuoteSectionDataTable

    Public ReadOnly Property qQuoteSection() As qQuoteSectionDataTable
        Get
            Return tableqQuoteSection
        End Get
    End Property

    ''' <summary>
    ''' Creates the single qQuoteSection table and registers it in Tables; the set holds no other
    ''' tables and no relations.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' DataSetName and Namespace are the root element name and XML namespace used when the set
        ' is serialized to XML or read back.
        Me.DataSetName = "vwSectionByCodeDataSet"
        Me.Namespace = "http://www.tempuri.org/vwSectionByCode"
        Me.tableqQuoteSection = New qQuoteSectionDataTable()
        Me.Tables.Add(Me.tableqQuoteSection)
    End Sub

    ''' <summary>
    ''' Quote sections selected by code; every column allows DBNull.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteSectionDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnQuoteSectionID As DataColumn
        Private columnQuoteSectionCode As DataColumn
        Private columnQuoteSectionDesc As DataColumn
        Private columnQuoteSectionSubTotal As DataColumn

        ''' <summary>
        ''' Column creation in InitClass is wrapped in BeginInit and EndInit so the table's four
        ''' columns are set up as one initialization step.
        ''' </summary>
        Public Sub New()
            Me.TableName = "qQuoteSection"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Counts every row in Rows, including rows marked Deleted but not yet accepted, since it
        ''' just reads Rows.Count.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Positional access into Rows; an index outside 0 to Count - 1 throws. The cast holds
        ''' because NewRowFromBuilder creates each row as qQuoteSectionRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteSectionRow
            Get
                Return CType(MyBase.Rows(index), qQuoteSectionRow)
            End Get
        End Property

        ''' <summary>
        ''' Hands out the Rows enumerator unchanged, so loops receive Object items that need a cast
        ''' to qQuoteSectionRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qQuoteSectionDataTable = CType(MyBase.Clone, qQuoteSectionDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add throws if the row is already in this table or belongs to another one; build new
        ''' rows with NewqQuoteSectionRow.
        ''' </summary>
        Public Sub AddqQuoteSectionRow(ByVal row As qQuoteSectionRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row carrying this table's schema; it is not counted or enumerated
        ''' until passed to AddqQuoteSectionRow.
        ''' </summary>
        Public Function NewqQuoteSectionRow() As qQuoteSectionRow
            Return CType(Me.NewRow, qQuoteSectionRow)
        End Function

        ''' <summary>
        ''' DataTable calls this whenever it creates a row, so every row of this table, however it
        ''' was made, is a qQuoteSectionRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qQuoteSectionRow(builder)
        End Function

        ''' <summary>
        ''' Reports the row class to DataTable; it must name the same type that NewRowFromBuilder
        ''' returns.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qQuoteSectionRow)
        End Function

        Public ReadOnly Property QuoteSectionIDColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionID
            End Get
        End Property

        Public ReadOnly Property QuoteSectionCodeColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionCode
            End Get
        End Property

        Public ReadOnly Property QuoteSectionDescColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionDesc
            End Get
        End Property

        Public ReadOnly Property QuoteSectionSubTotalColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionSubTotal
            End Get
        End Property

        ''' <summary>
        ''' Rebinds the four column fields by name to columns that already exist, as after Clone; a
        ''' name that differs from InitClass leaves that field Nothing and breaks the matching row
        ''' property.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnQuoteSectionID = MyBase.Columns("QuoteSectionID")
            Me.columnQuoteSectionCode = MyBase.Columns("QuoteSectionCode")
            Me.columnQuoteSectionDesc = MyBase.Columns("QuoteSectionDesc")
            Me.columnQuoteSectionSubTotal = MyBase.Columns("QuoteSectionSubTotal")
        End Sub

        Private Sub InitClass()
            ' An empty expression keeps each column stored rather than computed, and Element
            ' writes it as a child element in XML.
            Me.columnQuoteSectionID = New DataColumn("QuoteSectionID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionID.Caption = "Quote Section ID"
            Me.Columns.Add(Me.columnQuoteSectionID)
            ' Unlike the name columns in the other sets, neither string column here sets
            ' MaxLength, so no length limit is enforced on code or description.
            Me.columnQuoteSectionCode = New DataColumn("QuoteSectionCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionCode.Caption = "Quote Section Code"
            Me.Columns.Add(Me.columnQuoteSectionCode)
            Me.columnQuoteSectionDesc = New DataColumn("QuoteSectionDesc", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionDesc.Caption = "Quote Section Desc"
            Me.Columns.Add(Me.columnQuoteSectionDesc)
            ' The subtotal is held as Decimal, so values from the source keep exact decimal digits
            ' without binary rounding.
            Me.columnQuoteSectionSubTotal = New DataColumn("QuoteSectionSubTotal", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionSubTotal.Caption = "Quote Section Sub Total"
            Me.Columns.Add(Me.columnQuoteSectionSubTotal)
        End Sub
    End Class

    ''' <summary>
    ''' One section of the view.
    ''' </summary>
    Public Class qQuoteSectionRow
        Inherits DataRow

        ''' <summary>
        ''' Taken from Table once in the constructor; the typed cast succeeds because only this
        ''' table's NewRowFromBuilder creates these rows.
        ''' </summary>
        Private tableqQuoteSection As qQuoteSectionDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqQuoteSection = CType(Me.Table, qQuoteSectionDataTable)
        End Sub

        ''' <summary>
        ''' DBNull in the column makes the Int64 cast throw, rethrown as StrongTypingException; test
        ''' IsNull on QuoteSectionIDColumn before reading a value that may be missing.
        ''' </summary>
        Public Property QuoteSectionID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqQuoteSection.QuoteSectionIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteSection.QuoteSectionIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' A missing code also fails the String conversion, so it throws instead of returning
        ''' Nothing; callers that allow blanks must check IsNull first.
        ''' </summary>
        Public Property QuoteSectionCode() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteSection.QuoteSectionCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteSection.QuoteSectionCodeColumn) = Value
            End Set
        End Property

        Public Property QuoteSectionDesc() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteSection.QuoteSectionDescColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionDesc because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteSection.QuoteSectionDescColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' A DBNull subtotal throws rather than reading as zero, so code summing sections must skip
        ''' or default null rows itself.
        ''' </summary>
        Public Property QuoteSectionSubTotal() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqQuoteSection.QuoteSectionSubTotalColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionSubTotal because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                ' Only a Decimal can be stored through this setter; clearing the subtotal requires
                ' assigning DBNull.Value through the DataRow indexer.
                Me(Me.tableqQuoteSection.QuoteSectionSubTotalColumn) = Value
            End Set
        End Property
    End Class
End Class
