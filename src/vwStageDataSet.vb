Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwStage view rows (stage IDs and descriptions), filled by vwStageDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwStageDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in the constructor and then only read, so qStage always returns the table held
    ''' in Tables.
    ''' </summary>
    Private tableqStage As qStageDataTable

    Public ReadOnly Property qStage() As qStageDataTable
        Get
            Return tableqStage
        End Get
    End Property

    ''' <summary>
    ''' Adds one qStage table to Tables; DataSetName and Namespace set the root element and XML
    ''' namespace for XML reads and writes.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwStageDataSet"
        Me.Namespace = "http://www.tempuri.org/vwStage"
        Me.tableqStage = New qStageDataTable()
        Me.Tables.Add(Me.tableqStage)
    End Sub

    ''' <summary>
    ''' Typed table for the qStage rows with two columns, StageID and StageDescription; neither sets
    ''' AllowDBNull to False, so both accept DBNull.
    ''' </summary>
    <Serializable()> _
    Public Class qStageDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnStageID As DataColumn
        Private columnStageDescription As DataColumn

        ''' <summary>
        ''' InitClass adds the columns between BeginInit and EndInit so the schema is complete
        ''' before the table is used.
        ''' </summary>
        Public Sub New()
            Me.TableName = "qStage"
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
        ''' Index is a position in Rows and throws when outside 0 to Count - 1; the cast works
        ''' because this table only makes qStageRow rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qStageRow
            Get
                Return CType(MyBase.Rows(index), qStageRow)
            End Get
        End Property

        ''' <summary>
        ''' Returns the Rows enumerator as is, so each item is Object and needs a cast to qStageRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qStageDataTable = CType(MyBase.Clone, qStageDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add throws for a row already attached to this or another table; use a fresh row
        ''' from NewqStageRow.
        ''' </summary>
        Public Sub AddqStageRow(ByVal row As qStageRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The row is detached until AddqStageRow adds it to Rows.
        ''' </summary>
        Public Function NewqStageRow() As qStageRow
            Return CType(Me.NewRow, qStageRow)
        End Function

        ''' <summary>
        ''' Called by DataTable for each row it creates, which guarantees every row here is a
        ''' qStageRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qStageRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qStageRow)
        End Function

        Public ReadOnly Property StageIDColumn() As DataColumn
            Get
                Return Me.columnStageID
            End Get
        End Property

        Public ReadOnly Property StageDescriptionColumn() As DataColumn
            Get
                Return Me.columnStageDescription
            End Get
        End Property

        ''' <summary>
        ''' Looks the columns up by name in an existing table, as Clone needs; a name not matching
        ''' InitClass leaves the field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnStageID = MyBase.Columns("StageID")
            Me.columnStageDescription = MyBase.Columns("StageDescription")
        End Sub

        Private Sub InitClass()
            Me.columnStageID = New DataColumn("StageID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnStageID.Caption = "Stage ID"
            Me.Columns.Add(Me.columnStageID)
            Me.columnStageDescription = New DataColumn("StageDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnStageDescription.Caption = "Stage Description"
            ' StageDescription values longer than 50 characters throw when written to a row.
            Me.columnStageDescription.MaxLength = 50
            Me.Columns.Add(Me.columnStageDescription)
        End Sub
    End Class

    ''' <summary>
    ''' Row of qStage whose properties read and write the two columns through the typed table cached
    ''' in the constructor.
    ''' </summary>
    Public Class qStageRow
        Inherits DataRow

        Private tableqStage As qStageDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqStage = CType(Me.Table, qStageDataTable)
        End Sub

        ''' <summary>
        ''' DBNull makes the Int64 cast fail, and the failure is rethrown as StrongTypingException;
        ''' check IsNull on StageIDColumn first.
        ''' </summary>
        Public Property StageID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqStage.StageIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StageID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqStage.StageIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' A missing description throws instead of returning Nothing or an empty string, because
        ''' DBNull does not convert to String.
        ''' </summary>
        Public Property StageDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqStage.StageDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StageDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqStage.StageDescriptionColumn) = Value
            End Set
        End Property
    End Class
End Class
