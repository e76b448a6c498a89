Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xContacts table, filled and updated by xContactsDataAdapter.
''' </summary>
<Serializable()> _
Public Class xContactsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created in the constructor and added to Tables. The xContacts property hands back this same
    ''' instance every time.
    ''' </summary>
    Private tablexContacts As xContactsDataTable

    Public ReadOnly Property xContacts() As xContactsDataTable
        Get
            Return tablexContacts
        End Get
    End Property

    ''' <summary>
    ''' Sets the DataSet name and XML namespace, then creates the single table and adds it to
    ''' Tables, so xContacts is never Nothing after construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xContactsDataSet"
        Me.Namespace = "http://www.tempuri.org/xContacts"
        Me.tablexContacts = New xContactsDataTable()
        ' Registering the table with Tables makes it part of this DataSet, so DataSet operations
        ' such as AcceptChanges or GetChanges include its rows.
        Me.Tables.Add(Me.tablexContacts)
    End Sub

    ''' <summary>The xContacts table: one typed column per field the adapter reads.</summary>
    <Serializable()> _
    Public Class xContactsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Each column field is assigned in two places. InitClass sets it when the table is built,
        ''' and InitVars sets it after a clone by looking the column up by name.
        ''' </summary>
        Private columnContactID As DataColumn
        Private columnContactCode As DataColumn
        Private columnContactPosition As DataColumn
        Private columnContactFirstName As DataColumn
        Private columnContactLastName As DataColumn
        Private columnContactInitials As DataColumn
        Private columnContactPhone1 As DataColumn
        Private columnContactPhone2 As DataColumn
        Private columnContactMobile As DataColumn
        Private columnContactFax As DataColumn
        Private columnContactEmail As DataColumn
        Private columnContactNote As DataColumn
        Private columnContactIsActive As DataColumn
        Private columnSalutationID As DataColumn
        Private columnCompanyID As DataColumn
        Private columnDepartmentID As DataColumn
        ''' <summary>
        ''' Byte array column for the picture. It has no MaxLength, so the table puts no limit on
        ''' the array's size.
        ''' </summary>
        Private columnContactPicture As DataColumn

        Public Sub New()
            Me.TableName = "xContacts"
            ' BeginInit and EndInit bracket InitClass so that all seventeen columns and the
            ' primary key are set up as one ISupportInitialize initialization.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Counts every row in Rows, including rows marked Deleted whose deletion has not yet been
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row an xContactsRow. For Count = 3,
        ''' indexes 0, 1 and 2 are valid, and 3 throws IndexOutOfRangeException.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xContactsRow
            Get
                Return CType(MyBase.Rows(index), xContactsRow)
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table yields each row as Object. Cast each item to xContactsRow to use
        ''' the typed properties.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' MyBase.Clone copies the schema only, not the rows, so the returned table starts
            ' empty.
            Dim cln As xContactsDataTable = CType(MyBase.Clone, xContactsDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add enforces the rules from InitClass. ContactCode, both names, ContactIsActive and
        ''' the three ID columns must be set, or NoNullAllowedException is raised. A repeated
        ''' ContactID raises ConstraintException.
        ''' </summary>
        Public Sub AddxContactsRow(ByVal row As xContactsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached but already holds the next temporary ContactID, while its other
        ''' columns hold DBNull until set. For example, two calls give -1 and then -2, even if the
        ''' first row is never added.
        ''' </summary>
        Public Function NewxContactsRow() As xContactsRow
            Return CType(Me.NewRow, xContactsRow)
        End Function

        ''' <summary>
        ''' Every row the base table creates, whether from NewRow or from loading data, passes
        ''' through here. This is what makes the casts in Item and NewxContactsRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xContactsRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base DataTable the row class, which it uses when it builds arrays of rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xContactsRow)
        End Function

        ''' <summary>
        ''' The column properties return the fields set by InitClass or InitVars. The row properties
        ''' read and write their values through them.
        ''' </summary>
        Public ReadOnly Property ContactIDColumn() As DataColumn
            Get
                Return Me.columnContactID
            End Get
        End Property

        Public ReadOnly Property ContactCodeColumn() As DataColumn
            Get
                Return Me.columnContactCode
            End Get
        End Property

        Public ReadOnly Property ContactPositionColumn() As DataColumn
            Get
                Return Me.columnContactPosition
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

        Public ReadOnly Property ContactInitialsColumn() As DataColumn
            Get
                Return Me.columnContactInitials
            End Get
        End Property

        Public ReadOnly Property ContactPhone1Column() As DataColumn
            Get
                Return Me.columnContactPhone1
            End Get
        End Property

        Public ReadOnly Property ContactPhone2Column() As DataColumn
            Get
                Return Me.columnContactPhone2
            End Get
        End Property

        Public ReadOnly Property ContactMobileColumn() As DataColumn
            Get
                Return Me.columnContactMobile
            End Get
        End Property

        Public ReadOnly Property ContactFaxColumn() As DataColumn
            Get
                Return Me.columnContactFax
            End Get
        End Property

        Public ReadOnly Property ContactEmailColumn() As DataColumn
            Get
                Return Me.columnContactEmail
            End Get
        End Property

        Public ReadOnly Property ContactNoteColumn() As DataColumn
            Get
                Return Me.columnContactNote
            End Get
        End Property

        Public ReadOnly Property ContactIsActiveColumn() As DataColumn
            Get
                Return Me.columnContactIsActive
            End Get
        End Property

        Public ReadOnly Property SalutationIDColumn() As DataColumn
            Get
                Return Me.columnSalutationID
            End Get
        End Property

        Public ReadOnly Property CompanyIDColumn() As DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

        Public ReadOnly Property DepartmentIDColumn() As DataColumn
            Get
                Return Me.columnDepartmentID
            End Get
        End Property

        Public ReadOnly Property ContactPictureColumn() As DataColumn
            Get
                Return Me.columnContactPicture
            End Get
        End Property

        ''' <summary>
        ''' Each column is looked up by name, so every name here must match the one given in
        ''' InitClass. A mismatch leaves that field Nothing, and the matching row property then
        ''' fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnContactID = MyBase.Columns("ContactID")
            Me.columnContactCode = MyBase.Columns("ContactCode")
            Me.columnContactPosition = MyBase.Columns("ContactPosition")
            Me.columnContactFirstName = MyBase.Columns("ContactFirstName")
            Me.columnContactLastName = MyBase.Columns("ContactLastName")
            Me.columnContactInitials = MyBase.Columns("ContactInitials")
            Me.columnContactPhone1 = MyBase.Columns("ContactPhone1")
            Me.columnContactPhone2 = MyBase.Columns("ContactPhone2")
            Me.columnContactMobile = MyBase.Columns("ContactMobile")
            Me.columnContactFax = MyBase.Columns("ContactFax")
            Me.columnContactEmail = MyBase.Columns("ContactEmail")
            Me.columnContactNote = MyBase.Columns("ContactNote")
            Me.columnContactIsActive = MyBase.Columns("ContactIsActive")
            Me.columnSalutationID = MyBase.Columns("SalutationID")
            Me.columnCompanyID = MyBase.Columns("CompanyID")
            Me.columnDepartmentID = MyBase.Columns("DepartmentID")
            Me.columnContactPicture = MyBase.Columns("ContactPicture")
        End Sub

        Private Sub InitClass()
            ' ContactID is a required, unique Int64 and the primary key, so Rows.Find with an id
            ' locates a contact.
            Me.columnContactID = New DataColumn("ContactID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnContactID.AllowDBNull = False
            Me.columnContactID.Caption = "Contact ID"
            Me.columnContactID.Unique = True
            ' Rows added in memory get temporary keys -1, -2, ... until the insert reads the identity back.
            Me.columnContactID.AutoIncrement = True
            ' Because the count runs downward from -1, a temporary key can never equal a stored
            ' key of zero or above.
            Me.columnContactID.AutoIncrementSeed = -1
            Me.columnContactID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnContactID)
            ' ContactCode is required and limited to 50 characters but is not Unique, so two
            ' contacts may share a code in this table.
            Me.columnContactCode = New DataColumn("ContactCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactCode.AllowDBNull = False
            Me.columnContactCode.Caption = "Contact Code"
            Me.columnContactCode.MaxLength = 50
            Me.Columns.Add(Me.columnContactCode)
            ' Position, initials, both phones, mobile, fax, email and note are all optional
            ' strings, each capped at 50 characters.
            Me.columnContactPosition = New DataColumn("ContactPosition", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactPosition.Caption = "Contact Position"
            Me.columnContactPosition.MaxLength = 50
            Me.Columns.Add(Me.columnContactPosition)
            ' First and last name are both required, so a row missing either one is rejected when
            ' it is added.
            Me.columnContactFirstName = New DataColumn("ContactFirstName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactFirstName.AllowDBNull = False
            Me.columnContactFirstName.Caption = "Contact First Name"
            Me.columnContactFirstName.MaxLength = 50
            Me.Columns.Add(Me.columnContactFirstName)
            Me.columnContactLastName = New DataColumn("ContactLastName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactLastName.AllowDBNull = False
            Me.columnContactLastName.Caption = "Contact Last Name"
            Me.columnContactLastName.MaxLength = 50
            Me.Columns.Add(Me.columnContactLastName)
            Me.columnContactInitials = New DataColumn("ContactInitials", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactInitials.Caption = "Contact Initials"
            Me.columnContactInitials.MaxLength = 50
            Me.Columns.Add(Me.columnContactInitials)
            Me.columnContactPhone1 = New DataColumn("ContactPhone1", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactPhone1.Caption = "Contact Phone1"
            Me.columnContactPhone1.MaxLength = 50
            Me.Columns.Add(Me.columnContactPhone1)
            Me.columnContactPhone2 = New DataColumn("ContactPhone2", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactPhone2.Caption = "Contact Phone2"
            Me.columnContactPhone2.MaxLength = 50
            Me.Columns.Add(Me.columnContactPhone2)
            Me.columnContactMobile = New DataColumn("ContactMobile", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactMobile.Caption = "Contact Mobile"
            Me.columnContactMobile.MaxLength = 50
            Me.Columns.Add(Me.columnContactMobile)
            Me.columnContactFax = New DataColumn("ContactFax", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactFax.Caption = "Contact Fax"
            Me.columnContactFax.MaxLength = 50
            Me.Columns.Add(Me.columnContactFax)
            Me.columnContactEmail = New DataColumn("ContactEmail", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactEmail.Caption = "Contact Email"
            Me.columnContactEmail.MaxLength = 50
            Me.Columns.Add(Me.columnContactEmail)
            ' The note shares the 50-character cap, so a 60-character note is rejected by the
            ' column.
            Me.columnContactNote = New DataColumn("ContactNote", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnContactNote.Caption = "Contact Note"
            Me.columnContactNote.MaxLength = 50
            Me.Columns.Add(Me.columnContactNote)
            ' ContactIsActive is a required Boolean with no default value, so it must be set
            ' explicitly before the row is added.
            Me.columnContactIsActive = New DataColumn("ContactIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnContactIsActive.AllowDBNull = False
            Me.columnContactIsActive.Caption = "Contact Is Active"
            Me.Columns.Add(Me.columnContactIsActive)
            ' The three ID columns are required Int64 values with no default, so each must be
            ' assigned before the row is added.
            Me.columnSalutationID = New DataColumn("SalutationID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnSalutationID.AllowDBNull = False
            Me.columnSalutationID.Caption = "Salutation ID"
            Me.Columns.Add(Me.columnSalutationID)
            Me.columnCompanyID = New DataColumn("CompanyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnCompanyID.AllowDBNull = False
            Me.columnCompanyID.Caption = "Company ID"
            Me.Columns.Add(Me.columnCompanyID)
            Me.columnDepartmentID = New DataColumn("DepartmentID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnDepartmentID.AllowDBNull = False
            Me.columnDepartmentID.Caption = "Department ID"
            Me.Columns.Add(Me.columnDepartmentID)
            ' The picture holds raw bytes as a Byte() and may be DBNull.
            Me.columnContactPicture = New DataColumn("ContactPicture", GetType(System.Byte()), "", System.Data.MappingType.Element)
            Me.columnContactPicture.Caption = "Contact Picture"
            Me.Columns.Add(Me.columnContactPicture)
            ' ContactID alone forms the key, so Find and DataSet merges match contact rows by it.
            Me.PrimaryKey = New DataColumn() {Me.columnContactID}
        End Sub
    End Class

    ''' <summary>A row of the xContacts table, with typed access to its columns.</summary>
    Public Class xContactsRow
        Inherits DataRow

        ''' <summary>
        ''' Cached by the constructor from Me.Table, so each property reaches its column without a
        ''' lookup by name.
        ''' </summary>
        Private tablexContacts As xContactsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table is the xContactsDataTable that built the row through NewRowFromBuilder, so
            ' this cast succeeds.
            Me.tablexContacts = CType(Me.Table, xContactsDataTable)
        End Sub

        ''' <summary>
        ''' Returns the key without a DBNull wrapper. The column is AutoIncrement, so a row from
        ''' NewxContactsRow already holds a value here.
        ''' </summary>
        Public Property ContactID() As Int64
            Get
                Return CType(Me(Me.tablexContacts.ContactIDColumn), Int64)
            End Get
            Set(ByVal Value As Int64)
                ' Assigning a value replaces the temporary key. A value already used by another
                ' row breaks the Unique constraint.
                Me(Me.tablexContacts.ContactIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Each getter below catches the InvalidCastException that the cast raises on DBNull. It
        ''' rethrows it as a StrongTypingException that names the column and keeps the original as
        ''' the inner exception.
        ''' </summary>
        Public Property ContactCode() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactCodeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Optional column: read it only after IsNull(ContactPositionColumn) returns False, or the
        ''' getter throws.
        ''' </summary>
        Public Property ContactPosition() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactPositionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactPosition because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactPositionColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Required column: a fresh row holds DBNull here until the name is set, so reading it
        ''' first throws StrongTypingException.
        ''' </summary>
        Public Property ContactFirstName() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactFirstNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactFirstName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactFirstNameColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Last name is required like first name. With MaxLength 50, a 50-character name is
        ''' accepted and a 51-character one is rejected.
        ''' </summary>
        Public Property ContactLastName() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactLastNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactLastName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactLastNameColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Initials are optional, like Position, and have the same 50-character limit.
        ''' </summary>
        Public Property ContactInitials() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactInitialsColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactInitials because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactInitialsColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Phone1 and Phone2 are independent optional strings, so either can be DBNull while the
        ''' other is set.
        ''' </summary>
        Public Property ContactPhone1() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactPhone1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactPhone1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactPhone1Column) = Value
            End Set
        End Property

        Public Property ContactPhone2() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactPhone2Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactPhone2 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactPhone2Column) = Value
            End Set
        End Property

        ''' <summary>
        ''' Mobile and fax are optional, so guard reads with IsNull on their columns to avoid
        ''' StrongTypingException.
        ''' </summary>
        Public Property ContactMobile() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactMobileColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactMobile because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactMobileColumn) = Value
            End Set
        End Property

        Public Property ContactFax() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactFaxColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactFax because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactFaxColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Email is stored as a plain optional string of at most 50 characters.
        ''' </summary>
        Public Property ContactEmail() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactEmailColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactEmail because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactEmailColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The note is optional and limited to 50 characters, like the other text columns.
        ''' </summary>
        Public Property ContactNote() As String
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactNoteColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactNote because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexContacts.ContactNoteColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The stored Boolean converts directly. On DBNull the conversion fails, and the failure
        ''' surfaces as StrongTypingException.
        ''' </summary>
        Public Property ContactIsActive() As Boolean
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tablexContacts.ContactIsActiveColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The SalutationID, CompanyID and DepartmentID getters follow the same pattern with Int64.
        ''' Each must be assigned before Rows.Add accepts the row.
        ''' </summary>
        Public Property SalutationID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablexContacts.SalutationIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SalutationID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexContacts.SalutationIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' As with SalutationID, a fresh row holds DBNull here, so reading before assignment throws
        ''' StrongTypingException rather than returning 0.
        ''' </summary>
        Public Property CompanyID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablexContacts.CompanyIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexContacts.CompanyIDColumn) = Value
            End Set
        End Property

        Public Property DepartmentID() As Int64
            Get
                Try
                    Return CType(Me(Me.tablexContacts.DepartmentIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value DepartmentID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexContacts.DepartmentIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored Byte(). A contact without a picture holds DBNull, and reading it
        ''' throws StrongTypingException, so test IsNull(ContactPictureColumn) first.
        ''' </summary>
        Public Property ContactPicture() As Byte()
            Get
                Try
                    Return CType(Me(Me.tablexContacts.ContactPictureColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ContactPicture because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                ' This setter takes only a Byte(), so DBNull.Value cannot pass through it.
                ' Clearing a picture goes through the row's indexer with DBNull.Value.
                Me(Me.tablexContacts.ContactPictureColumn) = Value
            End Set
        End Property
    End Class
End Class
