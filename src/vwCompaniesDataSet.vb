Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet of the vwCompanies view (companies with their type name), filled by vwCompaniesDataAdapter; every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class vwCompaniesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created in the constructor, registered in Tables and never replaced, so callers can keep the
    ''' reference.
    ''' </summary>
    Private tablexCompanies As xCompaniesDataTable

    Public ReadOnly Property xCompanies() As xCompaniesDataTable
        Get
            Return tablexCompanies
        End Get
    End Property

    ''' <summary>
    ''' The set name and namespace label XML output. The single table is added to Tables here,
    ''' before any rows exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwCompaniesDataSet"
        Me.Namespace = "http://www.tempuri.org/vwCompanies"
        Me.tablexCompanies = New xCompaniesDataTable()
        Me.Tables.Add(Me.tablexCompanies)
    End Sub

    ''' <summary>The xCompanies table: one typed column per field the adapter reads.</summary>
    <Serializable()> _
    Public Class xCompaniesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' One cached DataColumn per field. These feed the typed accessors of xCompaniesRow and are
        ''' reset by InitVars after Clone.
        ''' </summary>
        Private columnCompanyID As DataColumn
        Private columnCompanyCode As DataColumn
        Private columnCompanyName As DataColumn
        Private columnCompanyABN As DataColumn
        Private columnCompanyDate As DataColumn
        Private columnCompanyIsActive As DataColumn
        Private columnCompanyNote As DataColumn
        Private columnCompanyTypeName As DataColumn
        Private columnCompanyWebsite As DataColumn

        ''' <summary>
        ''' Columns are defined between BeginInit and EndInit, the same order of calls as the other
        ''' typed tables.
        ''' </summary>
        Public Sub New()
            Me.TableName = "xCompanies"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Reports Rows.Count, which includes rows marked Deleted until changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast to xCompaniesRow holds for every row this table creates. Bad indexes throw from
        ''' Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xCompaniesRow
            Get
                Return CType(MyBase.Rows(index), xCompaniesRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each run over the table itself. The items are the entries of Rows.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' Base Clone builds the copy with the same columns and no rows. InitVars then binds
            ' all nine column fields to the copy.
            Dim cln As xCompaniesDataTable = CType(MyBase.Clone, xCompaniesDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Adds a row obtained from NewxCompaniesRow. Rows.Add rejects a row that already belongs
        ''' to a table.
        ''' </summary>
        Public Sub AddxCompaniesRow(ByVal row As xCompaniesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a new detached row. Values set on it stay out of the table until the row is
        ''' added.
        ''' </summary>
        Public Function NewxCompaniesRow() As xCompaniesRow
            Return CType(Me.NewRow, xCompaniesRow)
        End Function

        ''' <summary>
        ''' Hook used by NewRow and by row loading to produce typed rows.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xCompaniesRow(builder)
        End Function

        ''' <summary>
        ''' Reports xCompaniesRow to the DataTable base as the row type.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xCompaniesRow)
        End Function

        Public ReadOnly Property CompanyIDColumn() As DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

        Public ReadOnly Property CompanyCodeColumn() As DataColumn
            Get
                Return Me.columnCompanyCode
            End Get
        End Property

        Public ReadOnly Property CompanyNameColumn() As DataColumn
            Get
                Return Me.columnCompanyName
            End Get
        End Property

        Public ReadOnly Property CompanyABNColumn() As DataColumn
            Get
                Return Me.columnCompanyABN
            End Get
        End Property

        Public ReadOnly Property CompanyDateColumn() As DataColumn
            Get
                Return Me.columnCompanyDate
            End Get
        End Property

        Public ReadOnly Property CompanyIsActiveColumn() As DataColumn
            Get
                Return Me.columnCompanyIsActive
            End Get
        End Property

        Public ReadOnly Property CompanyNoteColumn() As DataColumn
            Get
                Return Me.columnCompanyNote
            End Get
        End Property

        Public ReadOnly Property CompanyTypeNameColumn() As DataColumn
            Get
                Return Me.columnCompanyTypeName
            End Get
        End Property

        Public ReadOnly Property CompanyWebsiteColumn() As DataColumn
            Get
                Return Me.columnCompanyWebsite
            End Get
        End Property

        ''' <summary>
        ''' Rebinds all nine fields by column name. Each name must match InitClass exactly, or its
        ''' field becomes Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnCompanyID = MyBase.Columns("CompanyID")
            Me.columnCompanyCode = MyBase.Columns("CompanyCode")
            Me.columnCompanyName = MyBase.Columns("CompanyName")
            Me.columnCompanyABN = MyBase.Columns("CompanyABN")
            Me.columnCompanyDate = MyBase.Columns("CompanyDate")
            Me.columnCompanyIsActive = MyBase.Columns("CompanyIsActive")
            Me.columnCompanyNote = MyBase.Columns("CompanyNote")
            Me.columnCompanyTypeName = MyBase.Columns("CompanyTypeName")
            Me.columnCompanyWebsite = MyBase.Columns("CompanyWebsite")
        End Sub

        Private Sub InitClass()
            ' CompanyID is Int64. The text columns carry MaxLength limits (50, or 250 for the
            ' website), and assigning a longer value throws ArgumentException.
            Me.columnCompanyID = New DataColumn("CompanyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCompanyID.Caption = "Company ID"
            Me.Columns.Add(Me.columnCompanyID)
            Me.columnCompanyCode = New DataColumn("CompanyCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCompanyCode.Caption = "Company Code"
            Me.columnCompanyCode.MaxLength = 50
            Me.Columns.Add(Me.columnCompanyCode)
            Me.columnCompanyName = New DataColumn("CompanyName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCompanyName.Caption = "Company Name"
            Me.columnCompanyName.MaxLength = 50
            Me.Columns.Add(Me.columnCompanyName)
            Me.columnCompanyABN = New DataColumn("CompanyABN", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCompanyABN.Caption = "Company ABN"
            Me.columnCompanyABN.MaxLength = 50
            Me.Columns.Add(Me.columnCompanyABN)
            ' CompanyDate is DateTime and CompanyIsActive is Boolean. Neither column sets a
            ' DefaultValue, so a new row holds DBNull in them until they are assigned.
            Me.columnCompanyDate = New DataColumn("CompanyDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnCompanyDate.Caption = "Company Date"
            Me.Columns.Add(Me.columnCompanyDate)
            Me.columnCompanyIsActive = New DataColumn("CompanyIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnCompanyIsActive.Caption = "Company Is Active"
            Me.Columns.Add(Me.columnCompanyIsActive)
            Me.columnCompanyNote = New DataColumn("CompanyNote", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCompanyNote.Caption = "Company Note"
            Me.columnCompanyNote.MaxLength = 50
            Me.Columns.Add(Me.columnCompanyNote)
            Me.columnCompanyTypeName = New DataColumn("CompanyTypeName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCompanyTypeName.Caption = "Company Type Name"
            Me.columnCompanyTypeName.MaxLength = 50
            Me.Columns.Add(Me.columnCompanyTypeName)
            Me.columnCompanyWebsite = New DataColumn("CompanyWebsite", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCompanyWebsite.Caption = "Company Website"
            ' The website column is the only one in this table with a 250-character limit.
            Me.columnCompanyWebsite.MaxLength = 250
            Me.Columns.Add(Me.columnCompanyWebsite)
        End Sub
    End Class

    ''' <summary>A row of the xCompanies table, with typed access to its columns.</summary>
    Public Class xCompaniesRow
        Inherits DataRow

        ''' <summary>
        ''' Typed owner table, cached on construction so each accessor can reach the column fields
        ''' directly.
        ''' </summary>
        Private tablexCompanies As xCompaniesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexCompanies = CType(Me.Table, xCompaniesDataTable)
        End Sub

        ''' <summary>
        ''' Reading a DBNull CompanyID fails the Int64 conversion. The InvalidCastException is
        ''' wrapped in StrongTypingException naming the column, with the original kept as inner
        ''' exception.
        ''' </summary>
        Public Property CompanyID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexCompanies.CompanyIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same catch-and-wrap getter as CompanyID. The setter writes through the column,
        ''' so more than 50 characters is rejected.
        ''' </summary>
        Public Property CompanyCode() As String
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexCompanies.CompanyCodeColumn) = Value
            End Set
        End Property

        Public Property CompanyName() As String
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexCompanies.CompanyNameColumn) = Value
            End Set
        End Property

        Public Property CompanyABN() As String
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyABNColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyABN because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexCompanies.CompanyABNColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The catch turns a failed DateTime conversion of the cell into StrongTypingException
        ''' naming CompanyDate.
        ''' </summary>
        Public Property CompanyDate() As DateTime
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyDateColumn), DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As DateTime)
                Me(Me.tablexCompanies.CompanyDateColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' An InvalidCastException from the Boolean conversion is rethrown as StrongTypingException
        ''' naming CompanyIsActive.
        ''' </summary>
        Public Property CompanyIsActive() As Boolean
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tablexCompanies.CompanyIsActiveColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' CompanyNote accepts at most 50 characters, enforced by its column's MaxLength on
        ''' assignment.
        ''' </summary>
        Public Property CompanyNote() As String
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyNoteColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyNote because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexCompanies.CompanyNoteColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Same get and set pattern, bound by the column's 50-character limit.
        ''' </summary>
        Public Property CompanyTypeName() As String
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyTypeNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyTypeName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexCompanies.CompanyTypeNameColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts website values of up to 250 characters. Longer ones throw from the
        ''' column's MaxLength check.
        ''' </summary>
        Public Property CompanyWebsite() As String
            Get
                Try
                    Return CType(Me(Me.tablexCompanies.CompanyWebsiteColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyWebsite because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexCompanies.CompanyWebsiteColumn) = Value
            End Set
        End Property
    End Class
End Class
