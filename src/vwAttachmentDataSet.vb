Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwAttachment view of xAttachment, filled by vwAttachmentDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwAttachmentDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in the constructor and also held in Tables, so the xAttachment property and
    ''' Tables("xAttachment") refer to the same instance.
    ''' </summary>
    Private tablexAttachment As xAttachmentDataTable

    Public ReadOnly Property xAttachment() As xAttachmentDataTable
        Get
            Return tablexAttachment
        End Get
    End Property

    ''' <summary>
    ''' DataSetName and Namespace name the root element and namespace used when the set is written
    ''' or read as XML. The table is created once and registered in Tables.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwAttachmentDataSet"
        Me.Namespace = "http://www.tempuri.org/vwAttachment"
        Me.tablexAttachment = New xAttachmentDataTable()
        Me.Tables.Add(Me.tablexAttachment)
    End Sub

    ''' <summary>
    ''' The xAttachment table with typed columns, rows and enumeration.
    ''' </summary>
    <Serializable()> _
    Public Class xAttachmentDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references let the row properties index by DataColumn instead of by name.
        ''' Clone must rebind them through InitVars.
        ''' </summary>
        Private columnAttachmentID As DataColumn
        Private columnForeignID As DataColumn
        Private columnAttachmentTypeID As DataColumn
        Private columnAttachmentFileName As DataColumn

        ''' <summary>
        ''' BeginInit and EndInit bracket the column setup, so the table is configured as one batch.
        ''' </summary>
        Public Sub New()
            Me.TableName = "xAttachment"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Row count of the table, the same value as Rows.Count.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Typed indexer. The cast holds because every row this table creates is an xAttachmentRow.
        ''' An index outside 0 to Count − 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xAttachmentRow
            Get
                Return CType(MyBase.Rows(index), xAttachmentRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the Rows collection, so For Each over the table yields xAttachmentRow objects
        ''' typed as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' The cast holds because the base Clone creates an instance of this derived type.
            ' InitVars then takes the column fields from the copy's own Columns collection.
            Dim cln As xAttachmentDataTable = CType(MyBase.Clone, xAttachmentDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must come from NewxAttachmentRow on this table. Rows.Add rejects a row that
        ''' already belongs to a table.
        ''' </summary>
        Public Sub AddxAttachmentRow(ByVal row As xAttachmentRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Returns a detached row with column defaults. It joins the table only when passed to
        ''' AddxAttachmentRow.
        ''' </summary>
        Public Function NewxAttachmentRow() As xAttachmentRow
            Return CType(Me.NewRow, xAttachmentRow)
        End Function

        ''' <summary>
        ''' NewRow and row loading both create rows through this hook, so every row of the table is
        ''' an xAttachmentRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xAttachmentRow(builder)
        End Function

        ''' <summary>
        ''' Tells the DataTable base which row type to use when it builds row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xAttachmentRow)
        End Function

        Public ReadOnly Property AttachmentIDColumn() As DataColumn
            Get
                Return Me.columnAttachmentID
            End Get
        End Property

        Public ReadOnly Property ForeignIDColumn() As DataColumn
            Get
                Return Me.columnForeignID
            End Get
        End Property

        Public ReadOnly Property AttachmentTypeIDColumn() As DataColumn
            Get
                Return Me.columnAttachmentTypeID
            End Get
        End Property

        Public ReadOnly Property AttachmentFileNameColumn() As DataColumn
            Get
                Return Me.columnAttachmentFileName
            End Get
        End Property

        ''' <summary>
        ''' Looks the columns up by name. A name that is not present leaves its field Nothing, so
        ''' these names must match InitClass exactly.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnAttachmentID = MyBase.Columns("AttachmentID")
            Me.columnForeignID = MyBase.Columns("ForeignID")
            Me.columnAttachmentTypeID = MyBase.Columns("AttachmentTypeID")
            Me.columnAttachmentFileName = MyBase.Columns("AttachmentFileName")
        End Sub

        Private Sub InitClass()
            ' View rows are filled as read: every column allows DBNull and no key is enforced,
            ' as in the other view DataSets.
            Me.columnAttachmentID = New DataColumn("AttachmentID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnAttachmentID.Caption = "Attachment ID"
            Me.Columns.Add(Me.columnAttachmentID)
            Me.columnForeignID = New DataColumn("ForeignID", GetType(System.Int16), "", System.Data.MappingType.Element)
            Me.columnForeignID.Caption = "Foreign ID"
            Me.Columns.Add(Me.columnForeignID)
            Me.columnAttachmentTypeID = New DataColumn("AttachmentTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnAttachmentTypeID.Caption = "Attachment Type ID"
            Me.Columns.Add(Me.columnAttachmentTypeID)
            Me.columnAttachmentFileName = New DataColumn("AttachmentFileName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnAttachmentFileName.Caption = "Attachment File Name"
            ' Assigning a string longer than 250 characters to this column throws
            ' ArgumentException.
            Me.columnAttachmentFileName.MaxLength = 250
            Me.Columns.Add(Me.columnAttachmentFileName)
        End Sub
    End Class

    ''' <summary>
    ''' One row of the xAttachment table.
    ''' </summary>
    Public Class xAttachmentRow
        Inherits DataRow

        Private tablexAttachment As xAttachmentDataTable

        ''' <summary>
        ''' Caches the owning table cast to its typed class, so the property accessors can reach the
        ''' column fields.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexAttachment = CType(Me.Table, xAttachmentDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull cell fails the Int64 conversion with InvalidCastException. The getter rethrows
        ''' it as StrongTypingException, with the original as inner exception. The setter stores the
        ''' value with no further check.
        ''' </summary>
        Public Property AttachmentID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablexAttachment.AttachmentIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AttachmentID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexAttachment.AttachmentIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Same get and set pattern as AttachmentID, with an Int16 value.
        ''' </summary>
        Public Property ForeignID() As Int16
            Get
                Try
                    Return CType(Me(Me.tablexAttachment.ForeignIDColumn), Int16)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ForeignID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int16)
                Me(Me.tablexAttachment.ForeignIDColumn) = Value
            End Set
        End Property

        Public Property AttachmentTypeID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablexAttachment.AttachmentTypeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AttachmentTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexAttachment.AttachmentTypeIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Same DBNull wrapping as the numeric properties. The setter is bound by the column's
        ''' 250-character limit.
        ''' </summary>
        Public Property AttachmentFileName() As String
            Get
                Try
                    Return CType(Me(Me.tablexAttachment.AttachmentFileNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AttachmentFileName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexAttachment.AttachmentFileNameColumn) = Value
            End Set
        End Property
    End Class
End Class
