Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the follow-ups of a quote, filled by vwQuoteFollowupDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwQuoteFollowupDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds the set's only table. The constructor creates it once and the code never replaces it,
    ''' so the qQuoteFollowup property always returns the same instance that sits in Tables.
    ''' </summary>
    Private tableqQuoteFollowup As qQuoteFollowupDataTable

    Public ReadOnly Property qQuoteFollowup() As qQuoteFollowupDataTable
        Get
            Return tableqQuoteFollowup
        End Get
    End Property

    ''' <summary>
    ''' Builds the set with its table already created and attached, so callers can add or read
    ''' follow-up rows straight after construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' DataSetName and Namespace become the root element name and namespace when the set is
        ' written to or read from XML, so changing either changes the XML shape that readers of
        ' that output expect.
        Me.DataSetName = "vwQuoteFollowupDataSet"
        Me.Namespace = "http://www.tempuri.org/vwQuoteFollowup"
        Me.tableqQuoteFollowup = New qQuoteFollowupDataTable()
        ' Adding the table to Tables is what makes it part of the set's XML, Clone and merge
        ' operations under the name qQuoteFollowup.
        Me.Tables.Add(Me.tableqQuoteFollowup)
    End Sub

    ''' <summary>
    ''' The qQuoteFollowup table with one typed column per field.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteFollowupDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' InitClass sets these fields in a new table and InitVars sets them in a clone. Every
        ''' typed column property, and through them every row accessor, reads its column from here.
        ''' </summary>
        Private columnQuoteFollowupID As DataColumn
        Private columnQuoteFollowupDate As DataColumn
        Private columnQuoteFollowupTime As DataColumn
        Private columnQuoteFollowupNote As DataColumn
        Private columnQuoteFollowupPerson As DataColumn
        Private columnQuoteID As DataColumn

        Public Sub New()
            ' The table name is set before the columns are built because the set and its XML
            ' identify the table by that name. BeginInit and EndInit bracket InitClass so that the
            ' columns are added as one initialization step.
            Me.TableName = "qQuoteFollowup"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count also counts rows marked deleted until changes are accepted, so this
                ' is not always the number of live follow-ups.
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteFollowupRow
            Get
                ' The cast works because NewRowFromBuilder makes every row created by this table a
                ' qQuoteFollowupRow. An index outside 0 to Count-1 throws from Rows.
                Return CType(MyBase.Rows(index), qQuoteFollowupRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the Rows enumerator, so For Each over the table yields the rows typed as
            ' Object, and each must be cast to qQuoteFollowupRow to use its properties.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qQuoteFollowupDataTable = CType(MyBase.Clone, qQuoteFollowupDataTable)
            ' InitVars points the copy's column fields at the columns in the copy's own Columns
            ' collection. Without it, the clone's typed accessors could be left pointing at
            ' columns that belong to this table.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddqQuoteFollowupRow(ByVal row As qQuoteFollowupRow)
            ' Rows.Add throws if the row already belongs to a table or was created by a different
            ' table, so pass only rows from NewqQuoteFollowupRow of this table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewqQuoteFollowupRow() As qQuoteFollowupRow
            ' NewRow goes through NewRowFromBuilder below, so the cast cannot fail. The row stays
            ' detached until it is passed to AddqQuoteFollowupRow.
            Return CType(Me.NewRow, qQuoteFollowupRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qQuoteFollowupRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Tells DataTable which row class it holds. DataTable uses this when it builds row
            ' arrays, for example the results of Select.
            Return GetType(qQuoteFollowupRow)
        End Function

        Public ReadOnly Property QuoteFollowupIDColumn() As DataColumn
            Get
                Return Me.columnQuoteFollowupID
            End Get
        End Property

        Public ReadOnly Property QuoteFollowupDateColumn() As DataColumn
            Get
                Return Me.columnQuoteFollowupDate
            End Get
        End Property

        Public ReadOnly Property QuoteFollowupTimeColumn() As DataColumn
            Get
                Return Me.columnQuoteFollowupTime
            End Get
        End Property

        Public ReadOnly Property QuoteFollowupNoteColumn() As DataColumn
            Get
                Return Me.columnQuoteFollowupNote
            End Get
        End Property

        Public ReadOnly Property QuoteFollowupPersonColumn() As DataColumn
            Get
                Return Me.columnQuoteFollowupPerson
            End Get
        End Property

        Public ReadOnly Property QuoteIDColumn() As DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

        Friend Sub InitVars()
            ' Looks up each column by name in the current Columns collection. The names must match
            ' InitClass exactly, because the collection returns Nothing for an unknown name and
            ' the matching typed property would then fail on use.
            Me.columnQuoteFollowupID = MyBase.Columns("QuoteFollowupID")
            Me.columnQuoteFollowupDate = MyBase.Columns("QuoteFollowupDate")
            Me.columnQuoteFollowupTime = MyBase.Columns("QuoteFollowupTime")
            Me.columnQuoteFollowupNote = MyBase.Columns("QuoteFollowupNote")
            Me.columnQuoteFollowupPerson = MyBase.Columns("QuoteFollowupPerson")
            Me.columnQuoteID = MyBase.Columns("QuoteID")
        End Sub

        Private Sub InitClass()
            ' The order of the Columns.Add calls fixes the ordinals, from QuoteFollowupID at 0 to
            ' QuoteID at 5. The empty expression keeps each column stored rather than computed,
            ' and Element writes it as a child element in XML.
            Me.columnQuoteFollowupID = New DataColumn("QuoteFollowupID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteFollowupID.Caption = "Quote Followup ID"
            Me.Columns.Add(Me.columnQuoteFollowupID)
            Me.columnQuoteFollowupDate = New DataColumn("QuoteFollowupDate", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteFollowupDate.Caption = "Quote Followup Date"
            ' MaxLength 50 makes the table throw when a longer string is stored. A 51-character
            ' date text fails at assignment, and the same limit applies to the time, note and
            ' person columns.
            Me.columnQuoteFollowupDate.MaxLength = 50
            Me.Columns.Add(Me.columnQuoteFollowupDate)
            Me.columnQuoteFollowupTime = New DataColumn("QuoteFollowupTime", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteFollowupTime.Caption = "Quote Followup Time"
            Me.columnQuoteFollowupTime.MaxLength = 50
            Me.Columns.Add(Me.columnQuoteFollowupTime)
            Me.columnQuoteFollowupNote = New DataColumn("QuoteFollowupNote", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteFollowupNote.Caption = "Quote Followup Note"
            Me.columnQuoteFollowupNote.MaxLength = 50
            Me.Columns.Add(Me.columnQuoteFollowupNote)
            Me.columnQuoteFollowupPerson = New DataColumn("QuoteFollowupPerson", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteFollowupPerson.Caption = "Quote Followup Person"
            Me.columnQuoteFollowupPerson.MaxLength = 50
            Me.Columns.Add(Me.columnQuoteFollowupPerson)
            ' The numeric QuoteID column has no length limit. Like the other columns it accepts
            ' DBNull, and reading that through the typed row property throws.
            Me.columnQuoteID = New DataColumn("QuoteID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteID.Caption = "Quote ID"
            Me.Columns.Add(Me.columnQuoteID)
        End Sub
    End Class

    ''' <summary>
    ''' One row of the qQuoteFollowup table.
    ''' </summary>
    Public Class qQuoteFollowupRow
        Inherits DataRow

        ''' <summary>
        ''' Cached typed parent, so each property reaches its column through the typed column
        ''' properties without casting Table on every access.
        ''' </summary>
        Private tableqQuoteFollowup As qQuoteFollowupDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The DataRowBuilder comes from a qQuoteFollowupDataTable through NewRowFromBuilder,
            ' which is why Table can be cast to the typed class here.
            Me.tableqQuoteFollowup = CType(Me.Table, qQuoteFollowupDataTable)
        End Sub

        Public Property QuoteFollowupID() As Int64
            Get
                ' DBNull cannot convert to Int64, so the InvalidCastException is rewrapped as
                ' StrongTypingException with the original kept as the inner exception. Check the
                ' row's IsNull with QuoteFollowupIDColumn before reading a value that may be
                ' missing.
                Try
                    Return CType(Me(Me.tableqQuoteFollowup.QuoteFollowupIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFollowupID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteFollowup.QuoteFollowupIDColumn) = Value
            End Set
        End Property

        Public Property QuoteFollowupDate() As String
            Get
                Try
                    ' String getters throw as well. The Visual Basic conversion from DBNull to
                    ' String raises InvalidCastException instead of giving Nothing or an empty
                    ' string.
                    Return CType(Me(Me.tableqQuoteFollowup.QuoteFollowupDateColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFollowupDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteFollowup.QuoteFollowupDateColumn) = Value
            End Set
        End Property

        Public Property QuoteFollowupTime() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteFollowup.QuoteFollowupTimeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFollowupTime because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteFollowup.QuoteFollowupTimeColumn) = Value
            End Set
        End Property

        Public Property QuoteFollowupNote() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteFollowup.QuoteFollowupNoteColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFollowupNote because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteFollowup.QuoteFollowupNoteColumn) = Value
            End Set
        End Property

        Public Property QuoteFollowupPerson() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteFollowup.QuoteFollowupPersonColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFollowupPerson because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteFollowup.QuoteFollowupPersonColumn) = Value
            End Set
        End Property

        Public Property QuoteID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqQuoteFollowup.QuoteIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                ' The setter writes the row's current value. For a row already in the table, that
                ' change shows up in the row state until the changes are accepted or rejected.
                Me(Me.tableqQuoteFollowup.QuoteIDColumn) = Value
            End Set
        End Property
    End Class
End Class
