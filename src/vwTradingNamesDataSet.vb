Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwTradingNames view of qTradingNames, filled by vwTradingNamesDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwTradingNamesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in the constructor and also added to Tables, so both give the same table.
    ''' </summary>
    Private tableqTradingNames As qTradingNamesDataTable

    Public ReadOnly Property qTradingNames() As qTradingNamesDataTable
        Get
            Return tableqTradingNames
        End Get
    End Property

    ''' <summary>
    ''' Builds the DataSet and its single table in code. DataSetName and Namespace are written as
    ''' the root element name and namespace when the DataSet is saved as XML.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwTradingNamesDataSet"
        Me.Namespace = "http://www.tempuri.org/vwTradingNames"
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
        ''' Column objects for the three columns, created in InitClass and re-found by name in
        ''' InitVars; the typed row properties index through them.
        ''' </summary>
        Private columnTradingNameID As DataColumn
        Private columnTradingNameCode As DataColumn
        Private columnTradingNameDescription As DataColumn

        ''' <summary>
        ''' The table name is assigned before InitClass creates the columns. BeginInit and EndInit
        ''' bracket that column setup.
        ''' </summary>
        Public Sub New()
            Me.TableName = "qTradingNames"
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
        ''' Positional access into Rows: Item(0) is the first row in Rows, whatever its
        ''' TradingNameID. An out-of-range index throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qTradingNamesRow
            Get
                Return CType(MyBase.Rows(index), qTradingNamesRow)
            End Get
        End Property

        ''' <summary>
        ''' Gives For Each the same sequence as Rows. Every element is a qTradingNamesRow, created
        ''' through NewRowFromBuilder.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' Relies on the public parameterless constructor, which DataTable.Clone needs to
            ' create the new table. InitVars then points the copy's column fields at its own
            ' columns.
            Dim cln As qTradingNamesDataTable = CType(MyBase.Clone, qTradingNamesDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Takes a row made by NewqTradingNamesRow on this table. Rows.Add throws ArgumentException
        ''' for a row that already belongs to a table.
        ''' </summary>
        Public Sub AddqTradingNamesRow(ByVal row As qTradingNamesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row whose fields are all DBNull until they are set, because the
        ''' columns have no default values.
        ''' </summary>
        Public Function NewqTradingNamesRow() As qTradingNamesRow
            Return CType(Me.NewRow, qTradingNamesRow)
        End Function

        ''' <summary>
        ''' Called by NewRow and during loading, so each row of this table is a qTradingNamesRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qTradingNamesRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which row class it holds, for the typed row arrays that DataTable
        ''' builds.
        ''' </summary>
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

        ''' <summary>
        ''' Matches columns by name. Renaming a column in InitClass without renaming it here leaves
        ''' that field Nothing in a cloned table.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnTradingNameID = MyBase.Columns("TradingNameID")
            Me.columnTradingNameCode = MyBase.Columns("TradingNameCode")
            Me.columnTradingNameDescription = MyBase.Columns("TradingNameDescription")
        End Sub

        Private Sub InitClass()
            ' View rows are filled as read: every column allows DBNull and no key is enforced,
            ' as in the other view DataSets.
            Me.columnTradingNameID = New DataColumn("TradingNameID", GetType(System.Int64), "", System.Data.MappingType.Element)
            ' The caption is only display text. The column name is what InitVars looks up.
            Me.columnTradingNameID.Caption = "Trading Name ID"
            Me.Columns.Add(Me.columnTradingNameID)
            Me.columnTradingNameCode = New DataColumn("TradingNameCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnTradingNameCode.Caption = "Trading Name Code"
            ' Codes longer than 50 characters are refused when assigned to the column, and the row
            ' keeps its earlier value.
            Me.columnTradingNameCode.MaxLength = 50
            Me.Columns.Add(Me.columnTradingNameCode)
            Me.columnTradingNameDescription = New DataColumn("TradingNameDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnTradingNameDescription.Caption = "Trading Name Description"
            ' The description has the same 50-character limit as the code.
            Me.columnTradingNameDescription.MaxLength = 50
            Me.Columns.Add(Me.columnTradingNameDescription)
        End Sub
    End Class

    ''' <summary>
    ''' One row of the qTradingNames table.
    ''' </summary>
    Public Class qTradingNamesRow
        Inherits DataRow

        Private tableqTradingNames As qTradingNamesDataTable

        ''' <summary>
        ''' The table passes the builder in. The constructor caches the typed table so the
        ''' properties can reach its column objects.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqTradingNames = CType(Me.Table, qTradingNamesDataTable)
        End Sub

        Public Property TradingNameID() As Int64
            Get
                ' A row whose TradingNameID is DBNull throws StrongTypingException here. Check
                ' IsNull(TradingNameIDColumn) first when the view may return rows without an ID.
                Try
                    Return CType(Me(Me.tableqTradingNames.TradingNameIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TradingNameID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqTradingNames.TradingNameIDColumn) = Value
            End Set
        End Property

        Public Property TradingNameCode() As String
            Get
                Try
                    ' DBNull cannot be converted to String, so a missing code raises
                    ' StrongTypingException instead of returning Nothing.
                    Return CType(Me(Me.tableqTradingNames.TradingNameCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TradingNameCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqTradingNames.TradingNameCodeColumn) = Value
            End Set
        End Property

        Public Property TradingNameDescription() As String
            Get
                Try
                    ' Works the same way as TradingNameCode. Exceptions other than
                    ' InvalidCastException, for example from a deleted row, are not wrapped.
                    Return CType(Me(Me.tableqTradingNames.TradingNameDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TradingNameDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Setting a description over 50 characters raises an exception from the column's
                ' MaxLength check.
                Me(Me.tableqTradingNames.TradingNameDescriptionColumn) = Value
            End Set
        End Property
    End Class
End Class
