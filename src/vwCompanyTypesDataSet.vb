Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the read-only xCompanyTypes rows of the vwCompanyTypes view, filled by vwCompanyTypesDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwCompanyTypesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one table instance created by the constructor and registered in Tables; the property
    ''' returns it unchanged.
    ''' </summary>
    Private tablexCompanyTypes As xCompanyTypesDataTable

    Public ReadOnly Property xCompanyTypes() As xCompanyTypesDataTable
        Get
            Return tablexCompanyTypes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwCompanyTypesDataSet"
        ' These become the root element name and XML namespace when the DataSet is written or read
        ' as XML.
        Me.Namespace = "http://www.tempuri.org/vwCompanyTypes"
        Me.tablexCompanyTypes = New xCompanyTypesDataTable()
        ' Adding the typed table to Tables makes Tables("xCompanyTypes") and the typed property
        ' the same object.
        Me.Tables.Add(Me.tablexCompanyTypes)
    End Sub

    ''' <summary>
    ''' The xCompanyTypes table with typed columns.
    ''' </summary>
    <Serializable()> _
    Public Class xCompanyTypesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Set by InitClass on construction and by InitVars on a copy; both row accessors index
        ''' through them.
        ''' </summary>
        Private columnCompanyTypeID As DataColumn
        Private columnCompanyTypeName As DataColumn

        Public Sub New()
            Me.TableName = "xCompanyTypes"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Includes rows marked Deleted that have not yet been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xCompanyTypesRow
            Get
                ' The cast holds because NewRowFromBuilder builds every row as xCompanyTypesRow;
                ' an index outside 0 to Count minus 1 throws IndexOutOfRangeException.
                Return CType(MyBase.Rows(index), xCompanyTypesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' The cast holds because the base copy is created as this same class.
            Dim cln As xCompanyTypesDataTable = CType(MyBase.Clone, xCompanyTypesDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxCompanyTypesRow(ByVal row As xCompanyTypesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached with both columns DBNull; it appears in the table only after
        ''' AddxCompanyTypesRow.
        ''' </summary>
        Public Function NewxCompanyTypesRow() As xCompanyTypesRow
            Return CType(Me.NewRow, xCompanyTypesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xCompanyTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xCompanyTypesRow)
        End Function

        Public ReadOnly Property CompanyTypeIDColumn() As DataColumn
            Get
                Return Me.columnCompanyTypeID
            End Get
        End Property

        Public ReadOnly Property CompanyTypeNameColumn() As DataColumn
            Get
                Return Me.columnCompanyTypeName
            End Get
        End Property

        Friend Sub InitVars()
            ' The names must match those in InitClass; an unmatched name leaves the field Nothing
            ' and its accessor then fails.
            Me.columnCompanyTypeID = MyBase.Columns("CompanyTypeID")
            Me.columnCompanyTypeName = MyBase.Columns("CompanyTypeName")
        End Sub

        Private Sub InitClass()
            ' No key, uniqueness or AllowDBNull rule is set, so duplicate or null CompanyTypeID
            ' values are accepted.
            Me.columnCompanyTypeID = New DataColumn("CompanyTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCompanyTypeID.Caption = "Company Type ID"
            Me.Columns.Add(Me.columnCompanyTypeID)
            Me.columnCompanyTypeName = New DataColumn("CompanyTypeName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCompanyTypeName.Caption = "Company Type Name"
            ' Assigning a CompanyTypeName longer than 50 characters raises ArgumentException
            ' instead of being truncated.
            Me.columnCompanyTypeName.MaxLength = 50
            Me.Columns.Add(Me.columnCompanyTypeName)
        End Sub
    End Class

    ''' <summary>
    ''' One xCompanyTypes row with typed column properties.
    ''' </summary>
    Public Class xCompanyTypesRow
        Inherits DataRow

        Private tablexCompanyTypes As xCompanyTypesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexCompanyTypes = CType(Me.Table, xCompanyTypesDataTable)
        End Sub

        Public Property CompanyTypeID() As Int64
            Get
                Try
                    ' DBNull cannot be cast to Int64, so reading an empty ID throws
                    ' StrongTypingException with the cast error as inner exception; test IsNull
                    ' with CompanyTypeIDColumn first when nulls are possible.
                    Return CType(Me(Me.tablexCompanyTypes.CompanyTypeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexCompanyTypes.CompanyTypeIDColumn) = Value
            End Set
        End Property

        Public Property CompanyTypeName() As String
            Get
                Try
                    ' DBNull likewise fails the String cast, so an empty name surfaces as
                    ' StrongTypingException rather than Nothing.
                    Return CType(Me(Me.tablexCompanyTypes.CompanyTypeNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyTypeName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Assigning Nothing stores DBNull, so a later read of this property throws.
                Me(Me.tablexCompanyTypes.CompanyTypeNameColumn) = Value
            End Set
        End Property

    End Class
End Class
