Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the vwAddress view (addresses with their type, suburb, postcode, state and country names), filled by vwAddressDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwAddressDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in the constructor; the xAddresses property returns this same instance every
    ''' time.
    ''' </summary>
    Private tablexAddresses As xAddressesDataTable

    Public ReadOnly Property xAddresses() As xAddressesDataTable
        Get
            Return tablexAddresses
        End Get
    End Property

    ''' <summary>
    ''' Builds the dataset with its single table; adding it to Tables is what lets DataSet members
    ''' such as Merge, Clone and XML writing see it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwAddressDataSet"
        Me.Namespace = "http://www.tempuri.org/vwAddress"
        Me.tablexAddresses = New xAddressesDataTable()
        Me.Tables.Add(Me.tablexAddresses)
    End Sub

    ''' <summary>
    ''' The xAddresses table with typed columns, rows and enumeration.
    ''' </summary>
    <Serializable()> _
    Public Class xAddressesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' These fields are set by InitClass when the table is built and by InitVars on a clone.
        ''' The column properties and every row accessor in xAddressesRow read columns through them.
        ''' </summary>
        Private columnAddressID As DataColumn
        Private columnAddressTypeName As DataColumn
        Private columnAddressLine1 As DataColumn
        Private columnAddressLine2 As DataColumn
        Private columnSuburbName As DataColumn
        Private columnPostcodeNumber As DataColumn
        Private columnStateName As DataColumn
        Private columnCountryName As DataColumn
        Private columnAddressTypeID As DataColumn

        ''' <summary>
        ''' InitClass runs between BeginInit and EndInit, so the columns are set up inside the
        ''' table's initialization phase.
        ''' </summary>
        Public Sub New()
            Me.TableName = "xAddresses"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Counts all rows in Rows, whatever their state.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast cannot fail for rows of this table, since NewRowFromBuilder makes each of them
        ''' an xAddressesRow. An index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xAddressesRow
            Get
                Return CType(MyBase.Rows(index), xAddressesRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates Rows directly, so For Each yields the row objects, which can be cast to
        ''' xAddressesRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xAddressesDataTable = CType(MyBase.Clone, xAddressesDataTable)
            ' InitVars finds columns by name in the copy; a name missing from the copy leaves that
            ' field Nothing.
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row should come from NewxAddressesRow on this table; DataRowCollection.Add rejects a
        ''' row that already belongs to a table.
        ''' </summary>
        Public Sub AddxAddressesRow(ByVal row As xAddressesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached and holds column defaults until it is passed to
        ''' AddxAddressesRow.
        ''' </summary>
        Public Function NewxAddressesRow() As xAddressesRow
            Return CType(Me.NewRow, xAddressesRow)
        End Function

        ''' <summary>
        ''' The framework calls this for every row it creates here, which makes each row an
        ''' xAddressesRow and keeps the casts in Item and NewxAddressesRow valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xAddressesRow(builder)
        End Function

        ''' <summary>
        ''' Tells DataTable which row class it holds.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xAddressesRow)
        End Function

        Public ReadOnly Property AddressIDColumn() As DataColumn
            Get
                Return Me.columnAddressID
            End Get
        End Property

        Public ReadOnly Property AddressTypeNameColumn() As DataColumn
            Get
                Return Me.columnAddressTypeName
            End Get
        End Property

        Public ReadOnly Property AddressLine1Column() As DataColumn
            Get
                Return Me.columnAddressLine1
            End Get
        End Property

        Public ReadOnly Property AddressLine2Column() As DataColumn
            Get
                Return Me.columnAddressLine2
            End Get
        End Property

        Public ReadOnly Property SuburbNameColumn() As DataColumn
            Get
                Return Me.columnSuburbName
            End Get
        End Property

        Public ReadOnly Property PostcodeNumberColumn() As DataColumn
            Get
                Return Me.columnPostcodeNumber
            End Get
        End Property

        Public ReadOnly Property StateNameColumn() As DataColumn
            Get
                Return Me.columnStateName
            End Get
        End Property

        Public ReadOnly Property CountryNameColumn() As DataColumn
            Get
                Return Me.columnCountryName
            End Get
        End Property

        Public ReadOnly Property AddressTypeIDColumn() As DataColumn
            Get
                Return Me.columnAddressTypeID
            End Get
        End Property

        ''' <summary>
        ''' Looks up the nine columns by name instead of creating them. Clone calls this so the
        ''' fields point at the copy's own columns, not the source table's.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnAddressID = MyBase.Columns("AddressID")
            Me.columnAddressTypeName = MyBase.Columns("AddressTypeName")
            Me.columnAddressLine1 = MyBase.Columns("AddressLine1")
            Me.columnAddressLine2 = MyBase.Columns("AddressLine2")
            Me.columnSuburbName = MyBase.Columns("SuburbName")
            Me.columnPostcodeNumber = MyBase.Columns("PostcodeNumber")
            Me.columnStateName = MyBase.Columns("StateName")
            Me.columnCountryName = MyBase.Columns("CountryName")
            Me.columnAddressTypeID = MyBase.Columns("AddressTypeID")
        End Sub

        ''' <summary>
        ''' Columns are added in this order, so their ordinals run from AddressID = 0 to
        ''' AddressTypeID = 8. No column sets AllowDBNull, Unique or a default, so a row may hold
        ''' DBNull in any column.
        ''' </summary>
        Private Sub InitClass()
            ' View rows are filled as read: every column allows DBNull and no key is enforced,
            ' as in the other view DataSets.
            Me.columnAddressID = New DataColumn("AddressID", GetType(System.Int64), "", System.Data.MappingType.Element)
            ' Caption is the display text; ColumnName stays AddressID, and InitVars looks columns
            ' up by that name.
            Me.columnAddressID.Caption = "Address ID"
            Me.Columns.Add(Me.columnAddressID)
            Me.columnAddressTypeName = New DataColumn("AddressTypeName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnAddressTypeName.Caption = "Address Type Name"
            ' MaxLength makes the table reject longer text. A 51-character type name fails when
            ' assigned; 50 characters are accepted.
            Me.columnAddressTypeName.MaxLength = 50
            Me.Columns.Add(Me.columnAddressTypeName)
            Me.columnAddressLine1 = New DataColumn("AddressLine1", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnAddressLine1.Caption = "Address Line1"
            ' The two address lines allow 250 characters, more than the 50 used for the name
            ' columns.
            Me.columnAddressLine1.MaxLength = 250
            Me.Columns.Add(Me.columnAddressLine1)
            Me.columnAddressLine2 = New DataColumn("AddressLine2", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnAddressLine2.Caption = "Address Line2"
            Me.columnAddressLine2.MaxLength = 250
            Me.Columns.Add(Me.columnAddressLine2)
            Me.columnSuburbName = New DataColumn("SuburbName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnSuburbName.Caption = "Suburb Name"
            Me.columnSuburbName.MaxLength = 50
            Me.Columns.Add(Me.columnSuburbName)
            ' The postcode is kept as text, not a number, so any characters up to 50 are stored as
            ' given.
            Me.columnPostcodeNumber = New DataColumn("PostcodeNumber", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPostcodeNumber.Caption = "Postcode Number"
            Me.columnPostcodeNumber.MaxLength = 50
            Me.Columns.Add(Me.columnPostcodeNumber)
            Me.columnStateName = New DataColumn("StateName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnStateName.Caption = "State Name"
            Me.columnStateName.MaxLength = 50
            Me.Columns.Add(Me.columnStateName)
            Me.columnCountryName = New DataColumn("CountryName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnCountryName.Caption = "Country Name"
            Me.columnCountryName.MaxLength = 50
            Me.Columns.Add(Me.columnCountryName)
            ' Like AddressID this key is Int64, matching the Int64 properties on xAddressesRow.
            Me.columnAddressTypeID = New DataColumn("AddressTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnAddressTypeID.Caption = "Address Type ID"
            Me.Columns.Add(Me.columnAddressTypeID)
        End Sub
    End Class

    ''' <summary>
    ''' One row of the xAddresses table.
    ''' </summary>
    Public Class xAddressesRow
        Inherits DataRow

        ''' <summary>
        ''' Typed reference to the owning table, cached once so each property can reach its
        ''' DataColumn without casting Me.Table again.
        ''' </summary>
        Private tablexAddresses As xAddressesDataTable

        ''' <summary>
        ''' Called only from NewRowFromBuilder, at which point Me.Table is already the
        ''' xAddressesDataTable creating the row.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexAddresses = CType(Me.Table, xAddressesDataTable)
        End Sub

        Public Property AddressID() As Int64
            Get
                ' A DBNull AddressID makes the CType conversion throw InvalidCastException. That
                ' error is rethrown as StrongTypingException with the original as inner exception,
                ' so callers must catch it or avoid reading empty columns.
                Try
                    Return CType(Me(Me.tablexAddresses.AddressIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                ' The assigned value is stored in the current version of the row; the row's state
                ' changes as for any DataRow edit.
                Me(Me.tablexAddresses.AddressIDColumn) = Value
            End Set
        End Property

        Public Property AddressTypeName() As String
            Get
                ' The same DBNull check as AddressID applies to every string property below: VB's
                ' conversion of DBNull to String throws, so a missing name surfaces as
                ' StrongTypingException, not as an empty string.
                Try
                    Return CType(Me(Me.tablexAddresses.AddressTypeNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressTypeName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexAddresses.AddressTypeNameColumn) = Value
            End Set
        End Property

        Public Property AddressLine1() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.AddressLine1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressLine1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Text longer than 250 characters is rejected here by the column's MaxLength.
                Me(Me.tablexAddresses.AddressLine1Column) = Value
            End Set
        End Property

        Public Property AddressLine2() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.AddressLine2Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressLine2 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexAddresses.AddressLine2Column) = Value
            End Set
        End Property

        Public Property SuburbName() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.SuburbNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value SuburbName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexAddresses.SuburbNameColumn) = Value
            End Set
        End Property

        Public Property PostcodeNumber() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.PostcodeNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PostcodeNumber because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Values over 50 characters are refused by the MaxLength set in InitClass.
                Me(Me.tablexAddresses.PostcodeNumberColumn) = Value
            End Set
        End Property

        Public Property StateName() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.StateNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StateName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexAddresses.StateNameColumn) = Value
            End Set
        End Property

        Public Property CountryName() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddresses.CountryNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value CountryName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexAddresses.CountryNameColumn) = Value
            End Set
        End Property

        Public Property AddressTypeID() As Int64
            Get
                ' Reads column ordinal 8; DBNull again becomes StrongTypingException.
                Try
                    Return CType(Me(Me.tablexAddresses.AddressTypeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tablexAddresses.AddressTypeIDColumn) = Value
            End Set
        End Property
    End Class
End Class
