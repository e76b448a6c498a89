Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xDefaults table, filled and updated by xDefaultsDataAdapter.
''' </summary>
<Serializable()> _
Public Class xDefaultsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned only in the constructor; the xDefaults property hands out this same instance, which
    ''' is also the one held in Tables.
    ''' </summary>
    Private tablexDefaults As xDefaultsDataTable

    Public ReadOnly Property xDefaults() As xDefaultsDataTable
        Get
            Return tablexDefaults
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xDefaultsDataSet"
        ' These names are used as the root element and XML namespace when the set is serialized to
        ' XML.
        Me.Namespace = "http://www.tempuri.org/xDefaults"
        Me.tablexDefaults = New xDefaultsDataTable()
        ' Once the table is added, the DataSet owns it, so the table cannot also be added to
        ' another DataSet.
        Me.Tables.Add(Me.tablexDefaults)
    End Sub

    ''' <summary>
    ''' The xDefaults table with typed columns.
    ''' </summary>
    <Serializable()> _
    Public Class xDefaultsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnDefaultID As DataColumn
        Private columnDefaultKey As DataColumn
        Private columnDefaultValue As DataColumn

        Public Sub New()
            Me.TableName = "xDefaults"
            Me.BeginInit()
            ' The column and key setup in InitClass is bracketed by BeginInit and EndInit so it
            ' completes as a single initialization before any rows exist.
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xDefaultsRow
            Get
                ' Every row here is created through NewRowFromBuilder as an xDefaultsRow, so the
                ' cast holds; an index outside 0 to Count - 1 throws from Rows.
                Return CType(MyBase.Rows(index), xDefaultsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' The base row enumerator returns Object items, which a For Each loop with an
            ' xDefaultsRow variable casts one by one.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xDefaultsDataTable = CType(MyBase.Clone, xDefaultsDataTable)
            ' The copy's column fields must be rebound by name to its own columns; without this
            ' step, the typed accessors on the copy would use the original table's column objects.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxDefaultsRow(ByVal row As xDefaultsRow)
            ' Rows.Add enforces AllowDBNull and uniqueness, so DefaultKey and DefaultValue must be
            ' set before the call or NoNullAllowedException is thrown.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxDefaultsRow() As xDefaultsRow
            ' The new row is detached; DefaultID is already filled with the next temporary key,
            ' and the two string columns are DBNull until assigned.
            Return CType(Me.NewRow, xDefaultsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Called by DataTable for every row it constructs, including rows loaded from data, so
            ' every row of this table is an xDefaultsRow.
            Return New xDefaultsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Lets DataTable allocate row arrays of type xDefaultsRow, for example the result of
            ' Select.
            Return GetType(xDefaultsRow)
        End Function

        Public ReadOnly Property DefaultIDColumn() As DataColumn
            Get
                Return Me.columnDefaultID
            End Get
        End Property

        Public ReadOnly Property DefaultKeyColumn() As DataColumn
            Get
                Return Me.columnDefaultKey
            End Get
        End Property

        Public ReadOnly Property DefaultValueColumn() As DataColumn
            Get
                Return Me.columnDefaultValue
            End Get
        End Property

        Friend Sub InitVars()
            ' Rebinding works by column name: if a name were missing, Columns returns Nothing for
            ' it and the matching field becomes Nothing.
            Me.columnDefaultID = MyBase.Columns("DefaultID")
            Me.columnDefaultKey = MyBase.Columns("DefaultKey")
            Me.columnDefaultValue = MyBase.Columns("DefaultValue")
        End Sub

        Private Sub InitClass()
            Me.columnDefaultID = New DataColumn("DefaultID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnDefaultID.AllowDBNull = False
            Me.columnDefaultID.Caption = "Default ID"
            ' With Unique and the primary key set below, adding a row whose DefaultID already
            ' exists raises ConstraintException.
            Me.columnDefaultID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnDefaultID.AutoIncrement = True
            Me.columnDefaultID.AutoIncrementSeed = -1
            Me.columnDefaultID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnDefaultID)
            Me.columnDefaultKey = New DataColumn("DefaultKey", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnDefaultKey.AllowDBNull = False
            Me.columnDefaultKey.Caption = "Default Key"
            ' Assigning a 51-character key throws ArgumentException, while 50 characters still
            ' fit.
            Me.columnDefaultKey.MaxLength = 50
            Me.Columns.Add(Me.columnDefaultKey)
            Me.columnDefaultValue = New DataColumn("DefaultValue", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnDefaultValue.AllowDBNull = False
            Me.columnDefaultValue.Caption = "Default Value"
            Me.columnDefaultValue.MaxLength = 50
            Me.Columns.Add(Me.columnDefaultValue)
            ' DefaultID becomes the key that Rows.Find searches on and that rows are matched by
            ' when data is merged.
            Me.PrimaryKey = New DataColumn() {Me.columnDefaultID}
        End Sub
    End Class

    ''' <summary>
    ''' One xDefaults row with typed column properties.
    ''' </summary>
    Public Class xDefaultsRow
        Inherits DataRow

        Private tablexDefaults As xDefaultsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Keeps a typed reference to the owning table so the properties can read its column
            ' fields directly.
            Me.tablexDefaults = CType(Me.Table, xDefaultsDataTable)
        End Sub

        Public Property DefaultID() As Int64
            Get
                Return CType(Me(Me.tablexDefaults.DefaultIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexDefaults.DefaultIDColumn) = Value
            End Set
        End Property

        Public Property DefaultKey() As String
            Get
                ' No Try wraps this cast, so a DBNull value surfaces as the InvalidCastException
                ' from CType itself rather than as a StrongTypingException.
                Return CType(Me(Me.tablexDefaults.DefaultKeyColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexDefaults.DefaultKeyColumn) = Value
            End Set
        End Property

        Public Property DefaultValue() As String
            Get
                ' As with DefaultKey, reading DBNull here throws InvalidCastException directly.
                Return CType(Me(Me.tablexDefaults.DefaultValueColumn), String)
            End Get
            Set(ByVal Value As String)
                ' Values over 50 characters are rejected with ArgumentException on assignment.
                Me(Me.tablexDefaults.DefaultValueColumn) = Value
            End Set
        End Property

    End Class
End Class
