Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xAddressTypes table, filled and updated by xAddressTypesDataAdapter.
''' </summary>
<Serializable()> _
Public Class xAddressTypesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once by the constructor and never replaced, so the xAddressTypes property always
    ''' returns the same table for the life of the set.
    ''' </summary>
    Private tablexAddressTypes As xAddressTypesDataTable

    Public ReadOnly Property xAddressTypes() As xAddressTypesDataTable
        Get
            Return tablexAddressTypes
        End Get
    End Property

    ''' <summary>
    ''' Builds the only table of the set and adds it to Tables, which makes this set its owner. A
    ''' DataTable can belong to one DataSet at a time, so this table can't also be added to another
    ''' set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xAddressTypesDataSet"
        ' DataSetName and Namespace become the root element name and namespace of the XML this set
        ' writes, so changing either changes the XML it writes and expects to read back.
        Me.Namespace = "http://www.tempuri.org/xAddressTypes"
        Me.tablexAddressTypes = New xAddressTypesDataTable()
        Me.Tables.Add(Me.tablexAddressTypes)
    End Sub

    ''' <summary>
    ''' The xAddressTypes table of xAddressTypesDataSet, typed rows xAddressTypesRow.
    ''' </summary>
    <Serializable()> _
    Public Class xAddressTypesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnAddressTypeID As DataColumn
        Private columnAddressTypeName As DataColumn
        Private columnAddressTypeShow As DataColumn

        ''' <summary>
        ''' BeginInit and EndInit wrap InitClass so constraint checks wait until all three columns
        ''' and the primary key exist. A new table therefore starts with its full schema and no
        ''' rows.
        ''' </summary>
        Public Sub New()
            Me.TableName = "xAddressTypes"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Counts every entry in Rows, including rows deleted but not yet accepted. Such rows stay
        ''' until AcceptChanges, and reading their values throws DeletedRowInaccessibleException.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast can't fail for rows of this table because NewRowFromBuilder creates each of
        ''' them as xAddressTypesRow. An index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xAddressTypesRow
            Get
                Return CType(MyBase.Rows(index), xAddressTypesRow)
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each run over the table itself; each item comes back as Object and needs a cast
        ''' to xAddressTypesRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xAddressTypesDataTable = CType(MyBase.Clone, xAddressTypesDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add enforces the rules from InitClass. A DBNull name or show flag throws
        ''' NoNullAllowedException, and a duplicate AddressTypeID throws ConstraintException. The
        ''' row must come from NewxAddressTypesRow of this same table.
        ''' </summary>
        Public Sub AddxAddressTypesRow(ByVal row As xAddressTypesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The row stays detached until passed to AddxAddressTypesRow. Its AddressTypeID already
        ''' holds the next negative key, while the name and show flag hold DBNull until set.
        ''' </summary>
        Public Function NewxAddressTypesRow() As xAddressTypesRow
            Return CType(Me.NewRow, xAddressTypesRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for every row it creates, whether through NewRow or an adapter
        ''' fill, which is why every row of this table is xAddressTypesRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xAddressTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xAddressTypesRow)
        End Function

        Public ReadOnly Property AddressTypeIDColumn() As DataColumn
            Get
                Return Me.columnAddressTypeID
            End Get
        End Property

        Public ReadOnly Property AddressTypeNameColumn() As DataColumn
            Get
                Return Me.columnAddressTypeName
            End Get
        End Property

        Public ReadOnly Property AddressTypeShowColumn() As DataColumn
            Get
                Return Me.columnAddressTypeShow
            End Get
        End Property

        ''' <summary>
        ''' Looks the columns up by name, so it only works on a table whose Columns already hold
        ''' these three names, as a clone does; a missing name leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnAddressTypeID = MyBase.Columns("AddressTypeID")
            Me.columnAddressTypeName = MyBase.Columns("AddressTypeName")
            Me.columnAddressTypeShow = MyBase.Columns("AddressTypeShow")
        End Sub

        Private Sub InitClass()
            Me.columnAddressTypeID = New DataColumn("AddressTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnAddressTypeID.AllowDBNull = False
            Me.columnAddressTypeID.Caption = "Address Type ID"
            Me.columnAddressTypeID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnAddressTypeID.AutoIncrement = True
            Me.columnAddressTypeID.AutoIncrementSeed = -1
            Me.columnAddressTypeID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnAddressTypeID)
            Me.columnAddressTypeName = New DataColumn("AddressTypeName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnAddressTypeName.AllowDBNull = False
            Me.columnAddressTypeName.Caption = "Address Type Name"
            ' A name longer than 50 characters, for example 60, is rejected with
            ' ArgumentException.
            Me.columnAddressTypeName.MaxLength = 50
            Me.Columns.Add(Me.columnAddressTypeName)
            Me.columnAddressTypeShow = New DataColumn("AddressTypeShow", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnAddressTypeShow.AllowDBNull = False
            Me.columnAddressTypeShow.Caption = "Address Type Show"
            Me.Columns.Add(Me.columnAddressTypeShow)
            ' The primary key lets Rows.Find(id) return the row for an AddressTypeID and lets
            ' merges match rows by that key.
            Me.PrimaryKey = New DataColumn() {Me.columnAddressTypeID}
        End Sub
    End Class

    ''' <summary>
    ''' A row of the xAddressTypes table with typed column properties.
    ''' </summary>
    Public Class xAddressTypesRow
        Inherits DataRow

        Private tablexAddressTypes As xAddressTypesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table, cast to the typed class, so each property reaches its
            ' DataColumn field without a name lookup.
            Me.tablexAddressTypes = CType(Me.Table, xAddressTypesDataTable)
        End Sub

        Public Property AddressTypeID() As Int64
            Get
                ' Auto-increment fills the ID when the row is created, so this cast has no DBNull
                ' guard.
                Return CType(Me(Me.tablexAddressTypes.AddressTypeIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                ' Changing the ID of a row already in the table is checked against the unique
                ' constraint at once; reusing another row's ID throws ConstraintException.
                Me(Me.tablexAddressTypes.AddressTypeIDColumn) = Value
            End Set
        End Property

        Public Property AddressTypeName() As String
            Get
                Try
                    ' Casting DBNull to String throws InvalidCastException, which is rethrown as
                    ' StrongTypingException. This happens on a new row whose name hasn't been set
                    ' yet.
                    Return CType(Me(Me.tablexAddressTypes.AddressTypeNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressTypeName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexAddressTypes.AddressTypeNameColumn) = Value
            End Set
        End Property

        Public Property AddressTypeShow() As Boolean
            Get
                Try
                    ' The show flag has no default value, so a fresh row reads as DBNull here and
                    ' throws StrongTypingException until a value is assigned.
                    Return CType(Me(Me.tablexAddressTypes.AddressTypeShowColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressTypeShow because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tablexAddressTypes.AddressTypeShowColumn) = Value
            End Set
        End Property
    End Class
End Class
