Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the read-only xAttachmentType rows of the vwAttachmentType view, filled by vwAttachmentTypeDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwAttachmentTypeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Built once in the constructor and added to Tables, so this property returns the table the
    ''' set serializes.
    ''' </summary>
    Private tablexAttachmentType As xAttachmentTypeDataTable

    Public ReadOnly Property xAttachmentType() As xAttachmentTypeDataTable
        Get
            Return tablexAttachmentType
        End Get
    End Property

    ''' <summary>
    ''' The set name and namespace label the XML written for this set. The single table is
    ''' registered in Tables so that cloning and serialization include it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwAttachmentTypeDataSet"
        Me.Namespace = "http://www.tempuri.org/vwAttachmentType"
        Me.tablexAttachmentType = New xAttachmentTypeDataTable()
        Me.Tables.Add(Me.tablexAttachmentType)
    End Sub

    ''' <summary>
    ''' The xAttachmentType table with typed columns.
    ''' </summary>
    <Serializable()> _
    Public Class xAttachmentTypeDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references cached for the row accessors. InitVars refreshes them from Columns by
        ''' name.
        ''' </summary>
        Private columnAttachmentTypeID As DataColumn
        Private columnAttachmentTypeDescription As DataColumn

        Public Sub New()
            Me.TableName = "xAttachmentType"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Same value as Rows.Count.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast succeeds for any row this table created. Out-of-range indexes throw from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xAttachmentTypeRow
            Get
                Return CType(MyBase.Rows(index), xAttachmentTypeRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the entries of Rows as Object, each an xAttachmentTypeRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' Base Clone builds a new xAttachmentTypeDataTable with copied columns and no rows.
            ' InitVars points the two fields at those copied columns.
            Dim cln As xAttachmentTypeDataTable = CType(MyBase.Clone, xAttachmentTypeDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Accepts a detached row from NewxAttachmentTypeRow on this table. A row that already
        ''' belongs to a table is rejected.
        ''' </summary>
        Public Sub AddxAttachmentTypeRow(ByVal row As xAttachmentTypeRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxAttachmentTypeRow() As xAttachmentTypeRow
            Return CType(Me.NewRow, xAttachmentTypeRow)
        End Function

        ''' <summary>
        ''' Every row that NewRow or a load creates passes through here, which is why the casts in
        ''' Item and in the row class hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xAttachmentTypeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xAttachmentTypeRow)
        End Function

        Public ReadOnly Property AttachmentTypeIDColumn() As DataColumn
            Get
                Return Me.columnAttachmentTypeID
            End Get
        End Property

        Public ReadOnly Property AttachmentTypeDescriptionColumn() As DataColumn
            Get
                Return Me.columnAttachmentTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' Uses the same names as InitClass, so renaming a column means changing both methods.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnAttachmentTypeID = MyBase.Columns("AttachmentTypeID")
            Me.columnAttachmentTypeDescription = MyBase.Columns("AttachmentTypeDescription")
        End Sub

        Private Sub InitClass()
            ' AttachmentTypeID is Int64, the same type as the AttachmentTypeID column in
            ' vwAttachmentDataSet.
            Me.columnAttachmentTypeID = New DataColumn("AttachmentTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnAttachmentTypeID.Caption = "Attachment Type ID"
            Me.Columns.Add(Me.columnAttachmentTypeID)
            Me.columnAttachmentTypeDescription = New DataColumn("AttachmentTypeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnAttachmentTypeDescription.Caption = "Attachment Type Description"
            ' Descriptions over 50 characters are rejected on assignment with ArgumentException.
            Me.columnAttachmentTypeDescription.MaxLength = 50
            Me.Columns.Add(Me.columnAttachmentTypeDescription)
        End Sub
    End Class

    ''' <summary>
    ''' One xAttachmentType row with typed column properties.
    ''' </summary>
    Public Class xAttachmentTypeRow
        Inherits DataRow

        Private tablexAttachmentType As xAttachmentTypeDataTable

        ''' <summary>
        ''' Stores the owning table once, so each property can read its cached column fields.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexAttachmentType = CType(Me.Table, xAttachmentTypeDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull ID makes the Int64 conversion throw. The getter rethrows it as
        ''' StrongTypingException naming the column.
        ''' </summary>
        Public Property AttachmentTypeID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablexAttachmentType.AttachmentTypeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AttachmentTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexAttachmentType.AttachmentTypeIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Same DBNull wrapping for the description. The setter is bound by MaxLength 50.
        ''' </summary>
        Public Property AttachmentTypeDescription() As String
            Get
                Try
                    Return CType(Me(Me.tablexAttachmentType.AttachmentTypeDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AttachmentTypeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexAttachmentType.AttachmentTypeDescriptionColumn) = Value
            End Set
        End Property

    End Class
End Class
