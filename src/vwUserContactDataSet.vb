Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet of the vwUserContact view (user-contact links with the contact names), filled by vwUserContactDataAdapter; every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class vwUserContactDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created in the constructor and shared with the Tables collection, so it is the same
    ''' qUserContact table either way.
    ''' </summary>
    Private tableqUserContact As qUserContactDataTable

    Public ReadOnly Property qUserContact() As qUserContactDataTable
        Get
            Return tableqUserContact
        End Get
    End Property

    ''' <summary>
    ''' Builds the four-column schema in code. DataSetName and Namespace name the root element and
    ''' its namespace in XML written from this DataSet.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwUserContactDataSet"
        Me.Namespace = "http://www.tempuri.org/vwUserContact"
        Me.tableqUserContact = New qUserContactDataTable()
        Me.Tables.Add(Me.tableqUserContact)
    End Sub

    ''' <summary>The qUserContact table: one typed column per field the adapter reads.</summary>
    <Serializable()> _
    Public Class qUserContactDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' UserContactID and ContactID are two separate Int64 columns. A row's UserContactID and
        ''' ContactID are read and set independently.
        ''' </summary>
        Private columnUserContactID As DataColumn
        Private columnContactID As DataColumn
        Private columnContactFirstName As DataColumn
        Private columnContactLastName As DataColumn

        ''' <summary>
        ''' Names the table and then creates its columns inside BeginInit and EndInit.
        ''' </summary>
        Public Sub New()
            Me.TableName = "qUserContact"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Number of rows in Rows, deleted rows included until changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the row at this position in Rows; it does not search by UserContactID or
        ''' ContactID. An index of Count or more throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qUserContactRow
            Get
                Return CType(MyBase.Rows(index), qUserContactRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows in order. Deleted rows are included, and reading their values throws.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' DataTable.Clone creates the copy through the parameterless constructor and carries
            ' over the schema, not the rows. InitVars then rebinds the four column fields.
            Dim cln As qUserContactDataTable = CType(MyBase.Clone, qUserContactDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row has to be detached; Rows.Add throws ArgumentException if it already belongs to
        ''' this or another table.
        ''' </summary>
        Public Sub AddqUserContactRow(ByVal row As qUserContactRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached and all four columns hold DBNull until set, so reading any typed
        ''' property first throws StrongTypingException.
        ''' </summary>
        Public Function NewqUserContactRow() As qUserContactRow
            Return CType(Me.NewRow, qUserContactRow)
        End Function

        ''' <summary>
        ''' The override through which DataTable makes every row, so rows reached through Rows, Item
        ''' or the enumerator are qUserContactRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qUserContactRow(builder)
        End Function

        ''' <summary>
        ''' Lets DataTable create correctly typed arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qUserContactRow)
        End Function

        Public ReadOnly Property UserContactIDColumn() As DataColumn
            Get
                Return Me.columnUserContactID
            End Get
        End Property

        Public ReadOnly Property ContactIDColumn() As DataColumn
            Get
                Return Me.columnContactID
            End Get
        End Property

        Public ReadOnly Property ContactFirstNameColumn() As DataColumn
            Get
                Return Me.columnContactFirstName
            End Get
        End Property

        Public ReadOnly Property ContactLastNameColumn() As DataColumn
            Get
                Return Me.columnContactLastName
            End Get
        End Property

        ''' <summary>
        ''' Finds each of the four columns by the name given in InitClass. If a name does not match,
        ''' the field becomes Nothing and the row property for it fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnUserContactID = MyBase.Columns("UserContactID")
            Me.columnContactID = MyBase.Columns("ContactID")
            Me.columnContactFirstName = MyBase.Columns("ContactFirstName")
            Me.columnContactLastName = MyBase.Columns("ContactLastName")
        End Sub

        Private Sub InitClass()
            ' A stored Int64 element column. AllowDBNull keeps its default of True, and nothing
            ' makes UserContactID unique, so duplicates are accepted.
            Me.columnUserContactID = New DataColumn("UserContactID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnUserContactID.Caption = "User Contact ID"
            Me.Columns.Add(Me.columnUserContactID)
            ' ContactID is a separate column with the same type and settings. No relation or
            ' constraint ties it to another table.
            Me.columnContactID = New DataColumn("ContactID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnContactID.Caption = "Contact ID"
            Me.Columns.Add(Me.columnContactID)
            Me.columnContactFirstName = New DataColumn("ContactFirstName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactFirstName.Caption = "Contact First Name"
            ' The first name is limited to 50 characters. Assigning 51 or more raises an exception
            ' instead of truncating.
            Me.columnContactFirstName.MaxLength = 50
            Me.Columns.Add(Me.columnContactFirstName)
            Me.columnContactLastName = New DataColumn("ContactLastName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactLastName.Caption = "Contact Last Name"
            ' The last name has the same 50-character limit.
            Me.columnContactLastName.MaxLength = 50
            Me.Columns.Add(Me.columnContactLastName)
        End Sub
    End Class

    ''' <summary>A row of the qUserContact table, with typed access to its columns.</summary>
    Public Class qUserContactRow
        Inherits DataRow

        Private tableqUserContact As qUserContactDataTable

        ''' <summary>
        ''' Only NewRowFromBuilder can call this constructor. It caches the typed table that the
        ''' four properties use.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqUserContact = CType(Me.Table, qUserContactDataTable)
        End Sub

        Public Property UserContactID() As Int64
            Get
                Try
                    ' The Int64 conversion fails on DBNull, and the error is rethrown as
                    ' StrongTypingException with the cause attached. Use
                    ' IsNull(UserContactIDColumn) to test before reading.
                    Return CType(Me(Me.tableqUserContact.UserContactIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value UserContactID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqUserContact.UserContactIDColumn) = Value
            End Set
        End Property

        Public Property ContactID() As Int64
            Get
                Try
                    ' Same DBNull rule as UserContactID. A row can hold a ContactID and no
                    ' UserContactID, or the reverse, because each column allows DBNull.
                    Return CType(Me(Me.tableqUserContact.ContactIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqUserContact.ContactIDColumn) = Value
            End Set
        End Property

        Public Property ContactFirstName() As String
            Get
                Try
                    ' A DBNull first name gives StrongTypingException, not Nothing, so display
                    ' code has to check IsNull before reading.
                    Return CType(Me(Me.tableqUserContact.ContactFirstNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactFirstName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqUserContact.ContactFirstNameColumn) = Value
            End Set
        End Property

        Public Property ContactLastName() As String
            Get
                Try
                    ' Reads the same way as ContactFirstName, and a missing last name throws in
                    ' the same way.
                    Return CType(Me(Me.tableqUserContact.ContactLastNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactLastName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Setting a value marks the row as modified, and the 50-character limit is checked
                ' on this assignment.
                Me(Me.tableqUserContact.ContactLastNameColumn) = Value
            End Set
        End Property
    End Class
End Class
