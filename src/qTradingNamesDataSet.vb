Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the qTradingNames table, filled and updated by qTradingNamesDataAdapter.
''' </summary>
<Serializable()> _
Public Class qTradingNamesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one table instance, reached both through qTradingNames and through Tables.
    ''' </summary>
    Private tableqTradingNames As qTradingNamesDataTable

    Public ReadOnly Property qTradingNames() As qTradingNamesDataTable
        Get
            Return tableqTradingNames
        End Get
    End Property

    ''' <summary>
    ''' Constructs the empty qTradingNames table with its four columns and key before any fill.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "qTradingNamesDataSet"
        Me.Namespace = "http://www.tempuri.org/qTradingNames"
        Me.tableqTradingNames = New qTradingNamesDataTable()
        Me.Tables.Add(Me.tableqTradingNames)
    End Sub

    ''' <summary>
    ''' The qTradingNames table with typed columns, rows and enumeration.
    ''' </summary>
    <Serializable()> _
    Public Class qTradingNamesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references used by every typed row property; set by InitClass on a new table and
        ''' by InitVars on a clone.
        ''' </summary>
        Private columnTradingNameID As DataColumn
        Private columnTradingNameCode As DataColumn
        Private columnTradingNameDescription As DataColumn
        Private columnCompanyID As DataColumn

        Public Sub New()
            Me.TableName = "qTradingNames"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Includes rows marked deleted but not yet accepted, as it reads Rows.Count directly.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Zero-based; the cast holds because NewRowFromBuilder builds the table's rows as
        ''' qTradingNamesRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qTradingNamesRow
            Get
                Return CType(MyBase.Rows(index), qTradingNamesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' InitVars looks the columns up by name, so each name must match the one given in
            ' InitClass or its field stays Nothing on the copy.
            Dim cln As qTradingNamesDataTable = CType(MyBase.Clone, qTradingNamesDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Throws on a duplicate TradingNameID, a row already in a table, or DBNull in any column,
        ''' since all four are required.
        ''' </summary>
        Public Sub AddqTradingNamesRow(ByVal row As qTradingNamesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The row comes back detached with its next negative key set; code, description and
        ''' CompanyID must be filled before adding.
        ''' </summary>
        Public Function NewqTradingNamesRow() As qTradingNamesRow
            Return CType(Me.NewRow, qTradingNamesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qTradingNamesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qTradingNamesRow)
        End Function

        Public ReadOnly Property TradingNameIDColumn() As DataColumn
            Get
                Return Me.columnTradingNameID
            End Get
        End Property

        Public ReadOnly Property TradingNameCodeColumn() As DataColumn
            Get
                Return Me.columnTradingNameCode
            End Get
        End Property

        Public ReadOnly Property TradingNameDescriptionColumn() As DataColumn
            Get
                Return Me.columnTradingNameDescription
            End Get
        End Property

        Public ReadOnly Property CompanyIDColumn() As DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

        Friend Sub InitVars()
            Me.columnTradingNameID = MyBase.Columns("TradingNameID")
            Me.columnTradingNameCode = MyBase.Columns("TradingNameCode")
            Me.columnTradingNameDescription = MyBase.Columns("TradingNameDescription")
            Me.columnCompanyID = MyBase.Columns("CompanyID")
        End Sub

        Private Sub InitClass()
            ' Unique plus the primary key set at the end both keep TradingNameID to one row each.
            Me.columnTradingNameID = New DataColumn("TradingNameID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnTradingNameID.AllowDBNull = False
            Me.columnTradingNameID.Caption = "Trading Name ID"
            Me.columnTradingNameID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnTradingNameID.AutoIncrement = True
            Me.columnTradingNameID.AutoIncrementSeed = -1
            Me.columnTradingNameID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnTradingNameID)
            Me.columnTradingNameCode = New DataColumn("TradingNameCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnTradingNameCode.AllowDBNull = False
            Me.columnTradingNameCode.Caption = "Trading Name Code"
            ' Code and description are each capped at 50 characters, checked when a value is
            ' assigned.
            Me.columnTradingNameCode.MaxLength = 50
            Me.Columns.Add(Me.columnTradingNameCode)
            Me.columnTradingNameDescription = New DataColumn("TradingNameDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnTradingNameDescription.AllowDBNull = False
            Me.columnTradingNameDescription.Caption = "Trading Name Description"
            Me.columnTradingNameDescription.MaxLength = 50
            Me.Columns.Add(Me.columnTradingNameDescription)
            ' Every column of this table, CompanyID included, is required, so the row class has no
            ' Is...Null helpers.
            Me.columnCompanyID = New DataColumn("CompanyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCompanyID.AllowDBNull = False
            Me.columnCompanyID.Caption = "Company ID"
            Me.Columns.Add(Me.columnCompanyID)
            ' Added last since the key may only name columns already in the table.
            Me.PrimaryKey = New DataColumn() {Me.columnTradingNameID}
        End Sub
    End Class

    ''' <summary>
    ''' One row of the qTradingNames table.
    ''' </summary>
    Public Class qTradingNamesRow
        Inherits DataRow

        ''' <summary>
        ''' Owning table cached once at construction for the property accessors.
        ''' </summary>
        Private tableqTradingNames As qTradingNamesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqTradingNames = CType(Me.Table, qTradingNamesDataTable)
        End Sub

        Public Property TradingNameID() As Int64
            Get
                ' None of these getters catch InvalidCastException; reading a column still DBNull,
                ' as on a new row never filled, throws it directly instead of
                ' StrongTypingException.
                Return CType(Me(Me.tableqTradingNames.TradingNameIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqTradingNames.TradingNameIDColumn) = Value
            End Set
        End Property

        Public Property TradingNameCode() As String
            Get
                Return CType(Me(Me.tableqTradingNames.TradingNameCodeColumn), String)
            End Get
            Set(ByVal Value As String)
                ' Assigning to an attached row applies the 50-character length check at once.
                Me(Me.tableqTradingNames.TradingNameCodeColumn) = Value
            End Set
        End Property

        Public Property TradingNameDescription() As String
            Get
                Return CType(Me(Me.tableqTradingNames.TradingNameDescriptionColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqTradingNames.TradingNameDescriptionColumn) = Value
            End Set
        End Property

        Public Property CompanyID() As Int64
            Get
                Return CType(Me(Me.tableqTradingNames.CompanyIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                ' CompanyID is a plain Int64 with no relation defined in this set, so nothing here
                ' checks it against another table.
                Me(Me.tableqTradingNames.CompanyIDColumn) = Value
            End Set
        End Property
    End Class
End Class
