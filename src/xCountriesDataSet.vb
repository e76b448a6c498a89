Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xCountries table, filled and updated by xCountriesDataAdapter.
''' </summary>
<Serializable()> _
Public Class xCountriesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in the constructor and returned by the xCountries property, so callers always reach
    ''' the same table instance that sits in Tables.
    ''' </summary>
    Private tablexCountries As xCountriesDataTable

    Public ReadOnly Property xCountries() As xCountriesDataTable
        Get
            Return tablexCountries
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' DataSetName and Namespace give the root element name and the XML namespace used when the
        ' set is written or read as XML.
        Me.DataSetName = "xCountriesDataSet"
        Me.Namespace = "http://www.tempuri.org/xCountries"
        Me.tablexCountries = New xCountriesDataTable()
        ' Adding the table to Tables makes this DataSet its owner, and a DataTable can belong to
        ' only one DataSet at a time.
        Me.Tables.Add(Me.tablexCountries)
    End Sub

    ''' <summary>
    ''' The xCountries table of xCountriesDataSet, typed rows xCountriesRow.
    ''' </summary>
    <Serializable()> _
    Public Class xCountriesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnCountryID As DataColumn
        Private columnCountryCode As DataColumn
        Private columnCountryName As DataColumn

        Public Sub New()
            Me.TableName = "xCountries"
            ' InitClass runs between BeginInit and EndInit, so the columns and the primary key are
            ' set up as one initialization step before the table is used.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xCountriesRow
            Get
                ' The cast succeeds because NewRowFromBuilder makes every row of this table an
                ' xCountriesRow; an index outside 0 to Count - 1 throws from Rows.
                Return CType(MyBase.Rows(index), xCountriesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields the rows typed as Object, so a For Each loop with an xCountriesRow loop
            ' variable casts each one.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xCountriesDataTable = CType(MyBase.Clone, xCountriesDataTable)
            ' InitVars looks the columns up by name, so the copy's fields point at its own columns
            ' rather than the source table's; a name not found would leave that field Nothing.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxCountriesRow(ByVal row As xCountriesRow)
            ' The row should come from NewxCountriesRow on this table and not be added yet; Add
            ' checks constraints, so a row whose CountryCode or CountryName is still DBNull throws
            ' NoNullAllowedException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxCountriesRow() As xCountriesRow
            ' The row stays detached until it is passed to AddxCountriesRow; its CountryID already
            ' holds the next temporary negative key, while both string columns start as DBNull.
            Return CType(Me.NewRow, xCountriesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The table calls this for every row it creates, from NewRow or while loading data,
            ' which is what lets Item, NewxCountriesRow and the row constructor cast without
            ' failing.
            Return New xCountriesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' DataTable uses this type when it builds row arrays, so arrays such as those returned
            ' by Select hold xCountriesRow elements.
            Return GetType(xCountriesRow)
        End Function

        Public ReadOnly Property CountryIDColumn() As DataColumn
            Get
                Return Me.columnCountryID
            End Get
        End Property

        Public ReadOnly Property CountryCodeColumn() As DataColumn
            Get
                Return Me.columnCountryCode
            End Get
        End Property

        Public ReadOnly Property CountryNameColumn() As DataColumn
            Get
                Return Me.columnCountryName
            End Get
        End Property

        Friend Sub InitVars()
            ' Called from Clone; unlike InitClass it creates no columns and only rebinds the three
            ' fields to columns that already exist.
            Me.columnCountryID = MyBase.Columns("CountryID")
            Me.columnCountryCode = MyBase.Columns("CountryCode")
            Me.columnCountryName = MyBase.Columns("CountryName")
        End Sub

        Private Sub InitClass()
            ' Unique, together with the PrimaryKey set at the end, means that a second row
            ' carrying an existing CountryID raises ConstraintException.
            Me.columnCountryID = New DataColumn("CountryID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCountryID.AllowDBNull = False
            Me.columnCountryID.Caption = "Country ID"
            Me.columnCountryID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnCountryID.AutoIncrement = True
            Me.columnCountryID.AutoIncrementSeed = -1
            Me.columnCountryID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnCountryID)
            Me.columnCountryCode = New DataColumn("CountryCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCountryCode.AllowDBNull = False
            Me.columnCountryCode.Caption = "Country Code"
            ' MaxLength is checked on assignment: a 50-character code is accepted and a
            ' 51-character one throws ArgumentException.
            Me.columnCountryCode.MaxLength = 50
            Me.Columns.Add(Me.columnCountryCode)
            Me.columnCountryName = New DataColumn("CountryName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCountryName.AllowDBNull = False
            Me.columnCountryName.Caption = "Country Name"
            Me.columnCountryName.MaxLength = 50
            Me.Columns.Add(Me.columnCountryName)
            ' The primary key lets Rows.Find locate a row by CountryID and is used to match rows
            ' when data is merged into the table.
            Me.PrimaryKey = New DataColumn() {Me.columnCountryID}
        End Sub
    End Class

    ''' <summary>
    ''' A row of the xCountries table with typed column properties.
    ''' </summary>
    Public Class xCountriesRow
        Inherits DataRow

        Private tablexCountries As xCountriesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the typed table so the properties can reach its column fields without casting
            ' Me.Table on every access.
            Me.tablexCountries = CType(Me.Table, xCountriesDataTable)
        End Sub

        Public Property CountryID() As Int64
            Get
                ' The column stores a boxed Int64, so CType unboxes it directly; a DBNull value
                ' here would surface as a plain InvalidCastException.
                Return CType(Me(Me.tablexCountries.CountryIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexCountries.CountryIDColumn) = Value
            End Set
        End Property

        Public Property CountryCode() As String
            Get
                Try
                    Return CType(Me(Me.tablexCountries.CountryCodeColumn), String)
                Catch e As InvalidCastException
                    ' CType of DBNull to String throws InvalidCastException; rewrapping it names
                    ' the column and keeps the original as the inner exception.
                    Throw New StrongTypingException("Cannot get value CountryCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' A value longer than 50 characters throws ArgumentException here, before the row
                ' is saved anywhere.
                Me(Me.tablexCountries.CountryCodeColumn) = Value
            End Set
        End Property

        Public Property CountryName() As String
            Get
                Try
                    Return CType(Me(Me.tablexCountries.CountryNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CountryName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexCountries.CountryNameColumn) = Value
            End Set
        End Property
    End Class
End Class
