Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xSuburbs rows read by vwSuburbsDataAdapter. As a view it has no key, and
''' every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class vwSuburbsDataSet
    Inherits DataSet

    ''' <summary>
    ''' The table built in the constructor. The same object is also in Tables, so rows reached
    ''' through this field and through Tables("xSuburbs") are the same rows.
    ''' </summary>
    Private tablexSuburbs As xSuburbsDataTable

    Public ReadOnly Property xSuburbs() As xSuburbsDataTable
        Get
            Return tablexSuburbs
        End Get
    End Property

    ''' <summary>
    ''' Builds the schema in code, so a new instance can take a fill without loading an XML schema.
    ''' DataSetName and Namespace become the root element name and namespace of any XML written from
    ''' this DataSet.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSuburbsDataSet"
        Me.Namespace = "http://www.tempuri.org/vwSuburbs"
        Me.tablexSuburbs = New xSuburbsDataTable()
        Me.Tables.Add(Me.tablexSuburbs)
    End Sub

    ''' <summary>
    ''' The xSuburbs table of vwSuburbsDataSet, typed rows xSuburbsRow.
    ''' </summary>
    <Serializable()> _
    Public Class xSuburbsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnSuburbID As DataColumn
        Private columnSuburbName As DataColumn

        ''' <summary>
        ''' TableName is set before any columns exist. InitClass runs between BeginInit and EndInit,
        ''' so the columns are added as one initialization of the table.
        ''' </summary>
        Public Sub New()
            Me.TableName = "xSuburbs"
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
        ''' The index is a position in Rows, not a SuburbID, and anything outside 0 to Count-1 makes
        ''' Rows throw. The cast holds because NewRowFromBuilder creates each row of this table as
        ''' an xSuburbsRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xSuburbsRow
            Get
                Return CType(MyBase.Rows(index), xSuburbsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xSuburbsDataTable = CType(MyBase.Clone, xSuburbsDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row should come from NewxSuburbsRow on this table. Rows.Add raises ArgumentException
        ''' for a row that is already in a table or that belongs to another table.
        ''' </summary>
        Public Sub AddxSuburbsRow(ByVal row As xSuburbsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxSuburbsRow() As xSuburbsRow
            Return CType(Me.NewRow, xSuburbsRow)
        End Function

        ''' <summary>
        ''' DataTable.NewRow and row loading call this override, which is why every row of the table
        ''' is an xSuburbsRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xSuburbsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xSuburbsRow)
        End Function

        Public ReadOnly Property SuburbIDColumn() As DataColumn
            Get
                Return Me.columnSuburbID
            End Get
        End Property

        Public ReadOnly Property SuburbNameColumn() As DataColumn
            Get
                Return Me.columnSuburbName
            End Get
        End Property

        ''' <summary>
        ''' Looks each column up by name, so the names here must match those given in InitClass. A
        ''' name that matches no column leaves its field Nothing, and the typed properties using
        ''' that field then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSuburbID = MyBase.Columns("SuburbID")
            Me.columnSuburbName = MyBase.Columns("SuburbName")
        End Sub

        Private Sub InitClass()
            ' The empty expression makes a stored column rather than a computed one, and
            ' MappingType.Element writes it as a child element in XML. AllowDBNull keeps its
            ' default of True and no unique constraint is added, so missing or repeated IDs are
            ' accepted.
            Me.columnSuburbID = New DataColumn("SuburbID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnSuburbID.Caption = "Suburb ID"
            Me.Columns.Add(Me.columnSuburbID)
            Me.columnSuburbName = New DataColumn("SuburbName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnSuburbName.Caption = "Suburb Name"
            ' A SuburbName longer than 50 characters is rejected with an exception when set; it is
            ' not truncated.
            Me.columnSuburbName.MaxLength = 50
            Me.Columns.Add(Me.columnSuburbName)
        End Sub
    End Class

    ''' <summary>
    ''' A row of the xSuburbs table with typed column properties.
    ''' </summary>
    Public Class xSuburbsRow
        Inherits DataRow

        Private tablexSuburbs As xSuburbsDataTable

        ''' <summary>
        ''' Friend, so rows come only from the table through NewRowFromBuilder. The cached table
        ''' supplies the column objects that the property getters and setters index by.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexSuburbs = CType(Me.Table, xSuburbsDataTable)
        End Sub

        Public Property SuburbID() As Int64
            Get
                ' A DBNull value fails this cast with InvalidCastException, which is rethrown as
                ' StrongTypingException with the original error inside. Test
                ' IsNull(SuburbIDColumn) before reading a row whose ID may be missing. Other
                ' errors pass through unchanged, such as reading a deleted row.
                Try
                    Return CType(Me(Me.tablexSuburbs.SuburbIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SuburbID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexSuburbs.SuburbIDColumn) = Value
            End Set
        End Property

        Public Property SuburbName() As String
            Get
                Try
                    ' A DBNull name also fails the conversion to String, so a missing name
                    ' surfaces as StrongTypingException rather than as Nothing.
                    Return CType(Me(Me.tablexSuburbs.SuburbNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SuburbName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexSuburbs.SuburbNameColumn) = Value
            End Set
        End Property
    End Class
End Class
