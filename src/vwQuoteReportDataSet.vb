Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the quote report lines read by vwQuoteReportDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwQuoteReportDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds the set's only table. The constructor creates it once and the qQuoteItem property
    ''' hands out that same instance.
    ''' </summary>
    Private tableqQuoteItem As qQuoteItemDataTable

    Public ReadOnly Property qQuoteItem() As qQuoteItemDataTable
        Get
            Return tableqQuoteItem
        End Get
    End Property

    ''' <summary>
    ''' Creates the set with the qQuoteItem table already built and added, so a new instance is
    ''' ready to receive report lines.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwQuoteReportDataSet"
        ' DataSetName and Namespace give the root element name and namespace of the set's XML
        ' form. Any code that reads or writes that XML depends on these staying as they are.
        Me.Namespace = "http://www.tempuri.org/vwQuoteReport"
        Me.tableqQuoteItem = New qQuoteItemDataTable()
        ' Adding the table to Tables puts it under the set's XML, Clone and merge handling by the
        ' name qQuoteItem.
        Me.Tables.Add(Me.tableqQuoteItem)
    End Sub

    ''' <summary>
    ''' One line per quote item with its quote, customer, section and lead time; every column allows DBNull.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteItemDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' There are 23 column fields. InitClass fills them when the table is built and InitVars
        ''' refills them from Columns after Clone; the typed column properties and every
        ''' qQuoteItemRow accessor read through them.
        ''' </summary>
        Private columnQuoteNo As DataColumn
        Private columnQuoteDateTime As DataColumn
        Private columnQuoteMessage As DataColumn
        Private columnQuoteItemID As DataColumn
        Private columnItemCode As DataColumn
        Private columnQuoteItemDescription As DataColumn
        Private columnQuoteItemQty As DataColumn
        Private columnQuoteItemPrice As DataColumn
        Private columnqQuoteCustomerCompanyCompanyName As DataColumn
        Private columnqCustomerContactContactFirstName As DataColumn
        Private columnqCustomerContactContactLastName As DataColumn
        Private columnqCustomerContactContactEmail As DataColumn
        Private columnqCustomerContactContactPhone1 As DataColumn
        Private columnqCustomerContactContactFax As DataColumn
        Private columnqEmployeeContactContactFirstName As DataColumn
        Private columnqEmployeeContactContactLastName As DataColumn
        Private columnPaymentDescription As DataColumn
        Private columnQuoteFreight As DataColumn
        Private columnQuoteSectionDesc As DataColumn
        Private columnQuoteSectionID As DataColumn
        Private columnqLeadLeadTimeID As DataColumn
        Private columnqLeadLeadTimeDescription As DataColumn
        Private columnQuoteItemTotalPrice As DataColumn

        Public Sub New()
            ' The name is assigned before InitClass so the table is already identified as
            ' qQuoteItem when its columns are added between BeginInit and EndInit.
            Me.TableName = "qQuoteItem"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts every row in Rows, including rows marked deleted but not yet accepted.
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteItemRow
            Get
                ' The cast depends on NewRowFromBuilder making each row of this table a
                ' qQuoteItemRow. An index below 0 or at or above Count throws from Rows.
                Return CType(MyBase.Rows(index), qQuoteItemRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Delegates to Rows, so For Each hands out each line as Object, to be cast to
            ' qQuoteItemRow for typed access.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qQuoteItemDataTable = CType(MyBase.Clone, qQuoteItemDataTable)
            ' InitVars rebinds the clone's column fields to the clone's own columns by name, so
            ' reading or writing through the clone's typed accessors affects the clone and not
            ' this table.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddqQuoteItemRow(ByVal row As qQuoteItemRow)
            ' Rows.Add throws for a row that already belongs to a table or came from another
            ' table. Rows from NewqQuoteItemRow of this table that are not yet added are accepted.
            Me.Rows.Add(row)
        End Sub

        Public Function NewqQuoteItemRow() As qQuoteItemRow
            ' NewRow calls NewRowFromBuilder below, so the result is always a qQuoteItemRow. It is
            ' detached, and every column holds its default until set.
            Return CType(Me.NewRow, qQuoteItemRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' This override is what makes the table hold qQuoteItemRow instead of plain DataRow,
            ' both for rows created through NewRow and for rows the table builds itself.
            Return New qQuoteItemRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Reports qQuoteItemRow as the row class, which DataTable uses when it creates typed
            ' row arrays, for example the result of Select.
            Return GetType(qQuoteItemRow)
        End Function

        Public ReadOnly Property QuoteNoColumn() As DataColumn
            Get
                Return Me.columnQuoteNo
            End Get
        End Property

        Public ReadOnly Property QuoteDateTimeColumn() As DataColumn
            Get
                Return Me.columnQuoteDateTime
            End Get
        End Property

        Public ReadOnly Property QuoteMessageColumn() As DataColumn
            Get
                Return Me.columnQuoteMessage
            End Get
        End Property

        Public ReadOnly Property QuoteItemIDColumn() As DataColumn
            Get
                Return Me.columnQuoteItemID
            End Get
        End Property

        Public ReadOnly Property ItemCodeColumn() As DataColumn
            Get
                Return Me.columnItemCode
            End Get
        End Property

        Public ReadOnly Property QuoteItemDescriptionColumn() As DataColumn
            Get
                Return Me.columnQuoteItemDescription
            End Get
        End Property

        Public ReadOnly Property QuoteItemQtyColumn() As DataColumn
            Get
                Return Me.columnQuoteItemQty
            End Get
        End Property

        Public ReadOnly Property QuoteItemPriceColumn() As DataColumn
            Get
                Return Me.columnQuoteItemPrice
            End Get
        End Property

        ''' <summary>
        ''' The property and column names keep the q prefix as they stand. Code that looks columns
        ''' up by string must use qQuoteCustomerCompanyCompanyName exactly, or it gets no column.
        ''' </summary>
        Public ReadOnly Property qQuoteCustomerCompanyCompanyNameColumn() As DataColumn
            Get
                Return Me.columnqQuoteCustomerCompanyCompanyName
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactFirstNameColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactFirstName
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactLastNameColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactLastName
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactEmailColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactEmail
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactPhone1Column() As DataColumn
            Get
                Return Me.columnqCustomerContactContactPhone1
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactFaxColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactFax
            End Get
        End Property

        ''' <summary>
        ''' The employee name columns sit beside the customer contact columns in the same row, so
        ''' one line carries both sides of the quote without a second table.
        ''' </summary>
        Public ReadOnly Property qEmployeeContactContactFirstNameColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactFirstName
            End Get
        End Property

        Public ReadOnly Property qEmployeeContactContactLastNameColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactLastName
            End Get
        End Property

        Public ReadOnly Property PaymentDescriptionColumn() As DataColumn
            Get
                Return Me.columnPaymentDescription
            End Get
        End Property

        Public ReadOnly Property QuoteFreightColumn() As DataColumn
            Get
                Return Me.columnQuoteFreight
            End Get
        End Property

        Public ReadOnly Property QuoteSectionDescColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionDesc
            End Get
        End Property

        Public ReadOnly Property QuoteSectionIDColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionID
            End Get
        End Property

        Public ReadOnly Property qLeadLeadTimeIDColumn() As DataColumn
            Get
                Return Me.columnqLeadLeadTimeID
            End Get
        End Property

        Public ReadOnly Property qLeadLeadTimeDescriptionColumn() As DataColumn
            Get
                Return Me.columnqLeadLeadTimeDescription
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored total column. It is a plain column, not an expression, so it never
        ''' recalculates itself from QuoteItemQtyColumn and QuoteItemPriceColumn.
        ''' </summary>
        Public ReadOnly Property QuoteItemTotalPriceColumn() As DataColumn
            Get
                Return Me.columnQuoteItemTotalPrice
            End Get
        End Property

        Friend Sub InitVars()
            ' Each field is looked up by the exact name used in InitClass. Renaming a column in
            ' one place but not the other leaves the field Nothing after Clone, and the typed
            ' accessors of the clone then fail.
            Me.columnQuoteNo = MyBase.Columns("QuoteNo")
            Me.columnQuoteDateTime = MyBase.Columns("QuoteDateTime")
            Me.columnQuoteMessage = MyBase.Columns("QuoteMessage")
            Me.columnQuoteItemID = MyBase.Columns("QuoteItemID")
            Me.columnItemCode = MyBase.Columns("ItemCode")
            Me.columnQuoteItemDescription = MyBase.Columns("QuoteItemDescription")
            Me.columnQuoteItemQty = MyBase.Columns("QuoteItemQty")
            Me.columnQuoteItemPrice = MyBase.Columns("QuoteItemPrice")
            Me.columnqQuoteCustomerCompanyCompanyName = MyBase.Columns("qQuoteCustomerCompanyCompanyName")
            Me.columnqCustomerContactContactFirstName = MyBase.Columns("qCustomerContactContactFirstName")
            Me.columnqCustomerContactContactLastName = MyBase.Columns("qCustomerContactContactLastName")
            Me.columnqCustomerContactContactEmail = MyBase.Columns("qCustomerContactContactEmail")
            Me.columnqCustomerContactContactPhone1 = MyBase.Columns("qCustomerContactContactPhone1")
            Me.columnqCustomerContactContactFax = MyBase.Columns("qCustomerContactContactFax")
            Me.columnqEmployeeContactContactFirstName = MyBase.Columns("qEmployeeContactContactFirstName")
            Me.columnqEmployeeContactContactLastName = MyBase.Columns("qEmployeeContactContactLastName")
            Me.columnPaymentDescription = MyBase.Columns("PaymentDescription")
            Me.columnQuoteFreight = MyBase.Columns("QuoteFreight")
            Me.columnQuoteSectionDesc = MyBase.Columns("QuoteSectionDesc")
            Me.columnQuoteSectionID = MyBase.Columns("QuoteSectionID")
            Me.columnqLeadLeadTimeID = MyBase.Columns("qLeadLeadTimeID")
            Me.columnqLeadLeadTimeDescription = MyBase.Columns("qLeadLeadTimeDescription")
            Me.columnQuoteItemTotalPrice = MyBase.Columns("QuoteItemTotalPrice")
        End Sub

        Private Sub InitClass()
            ' The Add calls fix the ordinals: QuoteNo is 0, QuoteDateTime 1, and so on up to
            ' QuoteItemTotalPrice at 22. Code that reads by index depends on this order.
            Me.columnQuoteNo = New DataColumn("QuoteNo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteNo.Caption = "Quote No"
            Me.Columns.Add(Me.columnQuoteNo)
            ' QuoteDateTime stores a DateTime, so any string put into it has to be convertible to
            ' a date or the assignment fails.
            Me.columnQuoteDateTime = New DataColumn("QuoteDateTime", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnQuoteDateTime.Caption = "Quote Date Time"
            Me.Columns.Add(Me.columnQuoteDateTime)
            Me.columnQuoteMessage = New DataColumn("QuoteMessage", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteMessage.Caption = "Quote Message"
            Me.Columns.Add(Me.columnQuoteMessage)
            ' The identifier columns QuoteItemID, QuoteSectionID and qLeadLeadTimeID are Int64,
            ' while QuoteItemQty below is Int32. An Int32 column cannot hold a quantity above
            ' 2147483647.
            Me.columnQuoteItemID = New DataColumn("QuoteItemID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteItemID.Caption = "Quote Item ID"
            Me.Columns.Add(Me.columnQuoteItemID)
            Me.columnItemCode = New DataColumn("ItemCode", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnItemCode.Caption = "Item Code"
            Me.Columns.Add(Me.columnItemCode)
            Me.columnQuoteItemDescription = New DataColumn("QuoteItemDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteItemDescription.Caption = "Quote Item Description"
            Me.Columns.Add(Me.columnQuoteItemDescription)
            Me.columnQuoteItemQty = New DataColumn("QuoteItemQty", GetType(System.Int32), "", System.Data.MappingType.Element)
            Me.columnQuoteItemQty.Caption = "Quote Item Qty"
            Me.Columns.Add(Me.columnQuoteItemQty)
            ' Prices, freight and the total use Decimal, which stores amounts such as 19.99
            ' exactly instead of as a binary fraction.
            Me.columnQuoteItemPrice = New DataColumn("QuoteItemPrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteItemPrice.Caption = "Quote Item Price"
            Me.Columns.Add(Me.columnQuoteItemPrice)
            Me.columnqQuoteCustomerCompanyCompanyName = New DataColumn("qQuoteCustomerCompanyCompanyName", GetType(System.String), "", System.Data.MappingType.Element)
            ' The Caption is the header text that bound controls show for the column. Unlike the
            ' column name it may contain spaces, and changing it does not affect lookups by name.
            Me.columnqQuoteCustomerCompanyCompanyName.Caption = "q Quote Customer Company Company Name"
            Me.Columns.Add(Me.columnqQuoteCustomerCompanyCompanyName)
            Me.columnqCustomerContactContactFirstName = New DataColumn("qCustomerContactContactFirstName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactFirstName.Caption = "q Customer Contact Contact First Name"
            Me.Columns.Add(Me.columnqCustomerContactContactFirstName)
            Me.columnqCustomerContactContactLastName = New DataColumn("qCustomerContactContactLastName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactLastName.Caption = "q Customer Contact Contact Last Name"
            Me.Columns.Add(Me.columnqCustomerContactContactLastName)
            ' None of the string columns in this table sets MaxLength, so they keep the unlimited
            ' default and accept text of any length. This differs from the 50-character limit on
            ' the follow-up table.
            Me.columnqCustomerContactContactEmail = New DataColumn("qCustomerContactContactEmail", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactEmail.Caption = "q Customer Contact Contact Email"
            Me.Columns.Add(Me.columnqCustomerContactContactEmail)
            Me.columnqCustomerContactContactPhone1 = New DataColumn("qCustomerContactContactPhone1", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactPhone1.Caption = "q Customer Contact Contact Phone1"
            Me.Columns.Add(Me.columnqCustomerContactContactPhone1)
            Me.columnqCustomerContactContactFax = New DataColumn("qCustomerContactContactFax", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactFax.Caption = "q Customer Contact Contact Fax"
            Me.Columns.Add(Me.columnqCustomerContactContactFax)
            Me.columnqEmployeeContactContactFirstName = New DataColumn("qEmployeeContactContactFirstName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactFirstName.Caption = "q Employee Contact Contact First Name"
            Me.Columns.Add(Me.columnqEmployeeContactContactFirstName)
            Me.columnqEmployeeContactContactLastName = New DataColumn("qEmployeeContactContactLastName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactLastName.Caption = "q Employee Contact Contact Last Name"
            Me.Columns.Add(Me.columnqEmployeeContactContactLastName)
            Me.columnPaymentDescription = New DataColumn("PaymentDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPaymentDescription.Caption = "Payment Description"
            Me.Columns.Add(Me.columnPaymentDescription)
            ' Quote-level values such as QuoteFreight are stored in every row that carries them.
            ' Adding QuoteFreight over three lines of one quote with freight 10 gives 30, not 10,
            ' so totals must take it once per quote.
            Me.columnQuoteFreight = New DataColumn("QuoteFreight", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteFreight.Caption = "Quote Freight"
            Me.Columns.Add(Me.columnQuoteFreight)
            Me.columnQuoteSectionDesc = New DataColumn("QuoteSectionDesc", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionDesc.Caption = "Quote Section Desc"
            Me.Columns.Add(Me.columnQuoteSectionDesc)
            ' QuoteSectionID sits next to QuoteSectionDesc so that lines can be grouped or sorted
            ' by section number rather than by the description text.
            Me.columnQuoteSectionID = New DataColumn("QuoteSectionID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteSectionID.Caption = "Quote Section ID"
            Me.Columns.Add(Me.columnQuoteSectionID)
            Me.columnqLeadLeadTimeID = New DataColumn("qLeadLeadTimeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnqLeadLeadTimeID.Caption = "q Lead Lead Time ID"
            Me.Columns.Add(Me.columnqLeadLeadTimeID)
            Me.columnqLeadLeadTimeDescription = New DataColumn("qLeadLeadTimeDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqLeadLeadTimeDescription.Caption = "q Lead Lead Time Description"
            Me.Columns.Add(Me.columnqLeadLeadTimeDescription)
            ' The empty expression makes QuoteItemTotalPrice a stored value. A line with Qty 3 and
            ' Price 2.50 keeps whatever total was written, even if it is not 7.50, and changing
            ' Qty afterwards leaves the total unchanged.
            Me.columnQuoteItemTotalPrice = New DataColumn("QuoteItemTotalPrice", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteItemTotalPrice.Caption = "Quote Item Total Price"
            Me.Columns.Add(Me.columnQuoteItemTotalPrice)
        End Sub
    End Class

    ''' <summary>
    ''' One report line.
    ''' </summary>
    Public Class qQuoteItemRow
        Inherits DataRow

        ''' <summary>
        ''' Typed parent, cached once in the constructor so that every property reaches its column
        ''' through the typed column properties.
        ''' </summary>
        Private tableqQuoteItem As qQuoteItemDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table can be cast here because the DataRowBuilder comes from
            ' qQuoteItemDataTable.NewRowFromBuilder.
            Me.tableqQuoteItem = CType(Me.Table, qQuoteItemDataTable)
        End Sub

        Public Property QuoteNo() As String
            Get
                Try
                    ' Every column in this table allows DBNull, and each getter throws
                    ' StrongTypingException for it. Call the row's IsNull with the matching column
                    ' property first whenever a value may be missing.
                    Return CType(Me(Me.tableqQuoteItem.QuoteNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.QuoteNoColumn) = Value
            End Set
        End Property

        Public Property QuoteDateTime() As DateTime
            Get
                Try
                    ' DBNull cannot convert to DateTime, so reading an empty QuoteDateTime throws
                    ' instead of returning DateTime.MinValue.
                    Return CType(Me(Me.tableqQuoteItem.QuoteDateTimeColumn), DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteDateTime because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As DateTime)
                Me(Me.tableqQuoteItem.QuoteDateTimeColumn) = Value
            End Set
        End Property

        Public Property QuoteMessage() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.QuoteMessageColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteMessage because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.QuoteMessageColumn) = Value
            End Set
        End Property

        Public Property QuoteItemID() As Int64
            Get
                Try
                    ' Reading an empty QuoteItemID throws rather than returning 0, so 0 and "no
                    ' value" never get mixed up.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.QuoteItemIDColumn) = Value
            End Set
        End Property

        Public Property ItemCode() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.ItemCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ItemCode because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.ItemCodeColumn) = Value
            End Set
        End Property

        Public Property QuoteItemDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.QuoteItemDescriptionColumn) = Value
            End Set
        End Property

        Public Property QuoteItemQty() As Int32
            Get
                Try
                    ' The Visual Basic conversion to Int32 raises InvalidCastException on DBNull,
                    ' and that is the exception the Catch turns into StrongTypingException.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemQtyColumn), Int32)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemQty because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int32)
                ' The setter takes only a non-null Int32, so this property can never put DBNull
                ' back into the column. Clearing the value needs the untyped row indexer.
                Me(Me.tableqQuoteItem.QuoteItemQtyColumn) = Value
            End Set
        End Property

        Public Property QuoteItemPrice() As Decimal
            Get
                Try
                    ' Reading an empty price throws instead of giving 0, so a calculation that
                    ' multiplies QuoteItemQty by QuoteItemPrice must check both columns for DBNull
                    ' first.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemPriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemPrice because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableqQuoteItem.QuoteItemPriceColumn) = Value
            End Set
        End Property

        Public Property qQuoteCustomerCompanyCompanyName() As String
            Get
                Try
                    ' For string columns DBNull also throws, because the conversion from DBNull to
                    ' String is not allowed; an empty company name never comes back as "".
                    Return CType(Me(Me.tableqQuoteItem.qQuoteCustomerCompanyCompanyNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qQuoteCustomerCompanyCompanyName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qQuoteCustomerCompanyCompanyNameColumn) = Value
            End Set
        End Property

        Public Property qCustomerContactContactFirstName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.qCustomerContactContactFirstNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactFirstName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qCustomerContactContactFirstNameColumn) = Value
            End Set
        End Property

        Public Property qCustomerContactContactLastName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.qCustomerContactContactLastNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactLastName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qCustomerContactContactLastNameColumn) = Value
            End Set
        End Property

        Public Property qCustomerContactContactEmail() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.qCustomerContactContactEmailColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactEmail because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qCustomerContactContactEmailColumn) = Value
            End Set
        End Property

        Public Property qCustomerContactContactPhone1() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.qCustomerContactContactPhone1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactPhone1 because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qCustomerContactContactPhone1Column) = Value
            End Set
        End Property

        Public Property qCustomerContactContactFax() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.qCustomerContactContactFaxColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactFax because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qCustomerContactContactFaxColumn) = Value
            End Set
        End Property

        Public Property qEmployeeContactContactFirstName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.qEmployeeContactContactFirstNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactFirstName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qEmployeeContactContactFirstNameColumn) = Value
            End Set
        End Property

        Public Property qEmployeeContactContactLastName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.qEmployeeContactContactLastNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactLastName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qEmployeeContactContactLastNameColumn) = Value
            End Set
        End Property

        Public Property PaymentDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.PaymentDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PaymentDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.PaymentDescriptionColumn) = Value
            End Set
        End Property

        Public Property QuoteFreight() As Decimal
            Get
                Try
                    ' An empty freight throws here. A report that treats a missing freight as 0
                    ' must test IsNull with QuoteFreightColumn and supply the 0 itself.
                    Return CType(Me(Me.tableqQuoteItem.QuoteFreightColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFreight because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableqQuoteItem.QuoteFreightColumn) = Value
            End Set
        End Property

        Public Property QuoteSectionDesc() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.QuoteSectionDescColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionDesc because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.QuoteSectionDescColumn) = Value
            End Set
        End Property

        Public Property QuoteSectionID() As Int64
            Get
                Try
                    ' Grouping lines by QuoteSectionID through this property throws at the first
                    ' line whose section is DBNull.
                    Return CType(Me(Me.tableqQuoteItem.QuoteSectionIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteSectionID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.QuoteSectionIDColumn) = Value
            End Set
        End Property

        Public Property qLeadLeadTimeID() As Int64
            Get
                Try
                    ' qLeadLeadTimeID is read as Int64 like the other identifiers. A missing lead
                    ' time throws here rather than returning 0.
                    Return CType(Me(Me.tableqQuoteItem.qLeadLeadTimeIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qLeadLeadTimeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuoteItem.qLeadLeadTimeIDColumn) = Value
            End Set
        End Property

        Public Property qLeadLeadTimeDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuoteItem.qLeadLeadTimeDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qLeadLeadTimeDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuoteItem.qLeadLeadTimeDescriptionColumn) = Value
            End Set
        End Property

        Public Property QuoteItemTotalPrice() As Decimal
            Get
                Try
                    ' Returns the stored total unchanged. Nothing in the row checks it against
                    ' quantity times price, so both can be read and compared by the caller.
                    Return CType(Me(Me.tableqQuoteItem.QuoteItemTotalPriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteItemTotalPrice because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                ' Writing the total does not change QuoteItemQty or QuoteItemPrice, and writing
                ' either of those does not change the total, so a caller that edits one must
                ' update the others itself.
                Me(Me.tableqQuoteItem.QuoteItemTotalPriceColumn) = Value
            End Set
        End Property
    End Class
End Class
