Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xSalutation rows read by vwSaluteDataAdapter. As a view it has no key, and
''' every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class vwSaluteDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in the constructor and never reassigned, so the xSalutation property always returns
    ''' the same table object that sits in Tables.
    ''' </summary>
    Private tablexSalutation As xSalutationDataTable

    Public ReadOnly Property xSalutation() As xSalutationDataTable
        Get
            Return tablexSalutation
        End Get
    End Property

    ''' <summary>
    ''' Builds the one xSalutation table and adds it to Tables, so Tables("xSalutation") and the
    ''' xSalutation property reach the same object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' DataSetName and Namespace give the root element name and the XML namespace used when the
        ' set is written to or read from XML.
        Me.DataSetName = "vwSaluteDataSet"
        Me.Namespace = "http://www.tempuri.org/vwSalute"
        Me.tablexSalutation = New xSalutationDataTable()
        Me.Tables.Add(Me.tablexSalutation)
    End Sub

    ''' <summary>
    ''' The xSalutation table of vwSaluteDataSet, typed rows xSalutationRow.
    ''' </summary>
    <Serializable()> _
    Public Class xSalutationDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnSalutationID As DataColumn
        Private columnSalutationName As DataColumn

        ''' <summary>
        ''' InitClass runs between BeginInit and EndInit, so both columns are added as one
        ''' initialization step before the table is used.
        ''' </summary>
        Public Sub New()
            Me.TableName = "xSalutation"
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
        ''' The index is a position in Rows; a value outside 0 to Count - 1 throws from the row
        ''' collection. The cast succeeds because NewRowFromBuilder makes each row of this table an
        ''' xSalutationRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xSalutationRow
            Get
                Return CType(MyBase.Rows(index), xSalutationRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows directly, so each item comes back as Object and must be cast to
        ''' xSalutationRow by the caller.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xSalutationDataTable = CType(MyBase.Clone, xSalutationDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add rejects a row that already belongs to this or another table, so pass a row from
        ''' NewxSalutationRow that has not yet been added.
        ''' </summary>
        Public Sub AddxSalutationRow(ByVal row As xSalutationRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow gives a detached row with this table's columns; it does not appear in Rows or
        ''' Count until AddxSalutationRow is called.
        ''' </summary>
        Public Function NewxSalutationRow() As xSalutationRow
            Return CType(Me.NewRow, xSalutationRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for each row it creates, which is why the casts to xSalutationRow
        ''' in Item and NewxSalutationRow hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xSalutationRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xSalutationRow)
        End Function

        Public ReadOnly Property SalutationIDColumn() As DataColumn
            Get
                Return Me.columnSalutationID
            End Get
        End Property

        Public ReadOnly Property SalutationNameColumn() As DataColumn
            Get
                Return Me.columnSalutationName
            End Get
        End Property

        ''' <summary>
        ''' Finds existing columns by name instead of creating them, as Clone needs; the names must
        ''' match those given in InitClass, or the fields become Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSalutationID = MyBase.Columns("SalutationID")
            Me.columnSalutationName = MyBase.Columns("SalutationName")
        End Sub

        Private Sub InitClass()
            ' An empty expression makes a stored column, not a computed one. Element maps the
            ' value to a child element in XML, and Caption is only the display header.
            Me.columnSalutationID = New DataColumn("SalutationID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnSalutationID.Caption = "Salutation ID"
            Me.Columns.Add(Me.columnSalutationID)
            Me.columnSalutationName = New DataColumn("SalutationName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnSalutationName.Caption = "Salutation Name"
            ' Writing a SalutationName longer than 50 characters to a row throws, so callers must
            ' trim or check the length first.
            Me.columnSalutationName.MaxLength = 50
            Me.Columns.Add(Me.columnSalutationName)
        End Sub
    End Class

    ''' <summary>
    ''' A row of the xSalutation table with typed column properties.
    ''' </summary>
    Public Class xSalutationRow
        Inherits DataRow

        ''' <summary>
        ''' Cached in the constructor so the accessors reach the typed column fields without casting
        ''' Table on each call.
        ''' </summary>
        Private tablexSalutation As xSalutationDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexSalutation = CType(Me.Table, xSalutationDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value makes the cast throw InvalidCastException, which is rethrown as
        ''' StrongTypingException; check row.IsNull(table.SalutationIDColumn) first when the value
        ''' may be missing.
        ''' </summary>
        Public Property SalutationID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablexSalutation.SalutationIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SalutationID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                ' This setter cannot store DBNull; to clear the field, assign DBNull.Value through
                ' the DataRow indexer instead.
                Me(Me.tablexSalutation.SalutationIDColumn) = Value
            End Set
        End Property

        Public Property SalutationName() As String
            Get
                Try
                    ' Conversion of DBNull to String also fails, so a missing name throws rather
                    ' than coming back as Nothing or an empty string.
                    Return CType(Me(Me.tablexSalutation.SalutationNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SalutationName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexSalutation.SalutationNameColumn) = Value
            End Set
        End Property
    End Class
End Class
