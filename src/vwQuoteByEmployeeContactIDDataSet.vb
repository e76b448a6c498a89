Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the quotes of one employee contact in a date range, filled by vwQuoteByEmployeeContactIDDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwQuoteByEmployeeContactIDDataSet
    Inherits DataSet

    ''' <summary>
    ''' The only table of this DataSet. It is assigned once in the constructor, before being added
    ''' to Tables, and the qQuote property hands out this same instance, so rows added through it
    ''' are rows of this DataSet.
    ''' </summary>
    Private tableqQuote As qQuoteDataTable

    ''' <summary>
    ''' Gives typed access to the table. Looking the table up in Tables by name would return a plain
    ''' DataTable that needs a cast before its typed members can be used.
    ''' </summary>
    Public ReadOnly Property qQuote() As qQuoteDataTable
        Get
            Return tableqQuote
        End Get
    End Property

    ''' <summary>
    ''' The DataSet is named first, then the table is created and registered. The table's own
    ''' constructor has already built all 28 columns by the time it is added.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' DataSetName becomes the root element name when the DataSet is written or read as XML, so
        ' changing it changes the shape of any XML saved from it.
        Me.DataSetName = "vwQuoteByEmployeeContactIDDataSet"
        ' The Namespace qualifies the elements when the DataSet is written as XML. XML read back
        ' must use the same namespace for its elements to match this schema.
        Me.Namespace = "http://www.tempuri.org/vwQuoteByEmployeeContactID"
        Me.tableqQuote = New qQuoteDataTable()
        ' Adding the table to Tables makes it part of the DataSet. It is then included in XML
        ' output, in Clear and AcceptChanges on the DataSet, and its DataSet property points back
        ' here. A table created but not added would be skipped by all of those.
        Me.Tables.Add(Me.tableqQuote)
    End Sub

    ''' <summary>
    ''' The qQuote table with one typed column per field.
    ''' </summary>
    <Serializable()> _
    Public Class qQuoteDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' These fields are set in two places: by InitClass when a table is constructed, and by
        ''' InitVars after Clone, where they are looked up again by name. Every typed property of
        ''' qQuoteRow reads and writes its value through one of these fields.
        ''' </summary>
        Private columnQuoteID As DataColumn
        Private columnQuoteNo As DataColumn
        Private columnQuoteDateTime As DataColumn
        Private columnQuoteEstConversionDate As DataColumn
        Private columnQuoteEstSuccessRate As DataColumn
        Private columnQuoteActConversionDate As DataColumn
        Private columnqQuoteCustomerCompanyCompanyName As DataColumn
        Private columnqCustomerContactContactFirstName As DataColumn
        Private columnqCustomerContactContactLastName As DataColumn
        Private columnQuoteDescription As DataColumn
        Private columnQuoteTotalValue As DataColumn
        Private columnStageDescription As DataColumn
        Private columnQuoteMessage As DataColumn
        Private columnQuoteColourLetterHead As DataColumn
        Private columnQuotePrintTermsConditions As DataColumn
        Private columnQuoteIsVerbal As DataColumn
        Private columnQuoteGST As DataColumn
        Private columnQuoteFreight As DataColumn
        Private columnQuoteProfIndemnity As DataColumn
        Private columnQuoteCurrencyVariation As DataColumn
        Private columnPaymentDescription As DataColumn
        Private columnReferralDescription As DataColumn
        Private columnQuoteLostTo As DataColumn
        Private columnqQuoteCustomerCompanyCompanyID As DataColumn
        Private columnqCustomerContactContactID As DataColumn
        Private columnqEmployeeContactContactID As DataColumn
        Private columnQuoteIsActive As DataColumn
        Private columnTradingNameDescription As DataColumn

        ''' <summary>
        ''' TableName must stay "qQuote". DataAdapter.Fill loads into the table whose name matches
        ''' its source table name or table mapping. A fill that targets any other name creates a
        ''' separate untyped table and leaves this one empty.
        ''' </summary>
        Public Sub New()
            Me.TableName = "qQuote"
            ' BeginInit and EndInit bracket the column setup, so InitClass runs while the table is
            ' marked as initializing. All columns exist before EndInit completes.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Shortcut for Rows.Count. It is 0 for an empty table, including right after Clear, and it
        ''' counts rows whose state is Deleted until AcceptChanges removes them.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Valid indexes run from 0 to Count - 1; any other index makes Rows throw
        ''' IndexOutOfRangeException. The cast succeeds because every row this table creates, by
        ''' NewRow or during a fill, comes from NewRowFromBuilder.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qQuoteRow
            Get
                Return CType(MyBase.Rows(index), qQuoteRow)
            End Get
        End Property

        ''' <summary>
        ''' DataTable itself is not enumerable. Implementing IEnumerable here lets a For Each run
        ''' directly over the table, yielding the rows in Rows order as Object. A loop variable
        ''' typed qQuoteRow casts each one.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            ' The copy must end up with fields pointing at its own DataColumn objects. InitVars
            ' looks every column up by name in the copy. A typed row property that indexed a row
            ' with a column belonging to another table would be rejected by DataRow.
            Dim cln As qQuoteDataTable = CType(MyBase.Clone, qQuoteDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must come from this table's NewqQuoteRow and must not be attached yet. A row of
        ''' another table, or one already added, makes Rows.Add throw. InitClass defines no primary
        ''' key or unique constraint, so two rows with the same QuoteID are both accepted.
        ''' </summary>
        Public Sub AddqQuoteRow(ByVal row As qQuoteRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast holds. The new row is detached until
        ''' AddqQuoteRow. No column sets a DefaultValue, so every field starts as DBNull and each
        ''' typed getter throws until its value is set.
        ''' </summary>
        Public Function NewqQuoteRow() As qQuoteRow
            Return CType(Me.NewRow, qQuoteRow)
        End Function

        ''' <summary>
        ''' DataTable calls this for each row it creates, both through NewRow and while an adapter
        ''' fills the table. That is what makes every row of this table a qQuoteRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qQuoteRow(builder)
        End Function

        ''' <summary>
        ''' Reports the row class to DataTable. It must name the same type that NewRowFromBuilder
        ''' returns, so the two change together.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qQuoteRow)
        End Function

        ''' <summary>
        ''' Each Column property below returns the field as last set by InitClass or InitVars.
        ''' qQuoteRow uses these as indexers, so a field left Nothing makes the matching row
        ''' property fail.
        ''' </summary>
        Public ReadOnly Property QuoteIDColumn() As DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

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

        Public ReadOnly Property QuoteEstConversionDateColumn() As DataColumn
            Get
                Return Me.columnQuoteEstConversionDate
            End Get
        End Property

        Public ReadOnly Property QuoteEstSuccessRateColumn() As DataColumn
            Get
                Return Me.columnQuoteEstSuccessRate
            End Get
        End Property

        Public ReadOnly Property QuoteActConversionDateColumn() As DataColumn
            Get
                Return Me.columnQuoteActConversionDate
            End Get
        End Property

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

        Public ReadOnly Property QuoteDescriptionColumn() As DataColumn
            Get
                Return Me.columnQuoteDescription
            End Get
        End Property

        ''' <summary>
        ''' Only the column object is returned here. Aggregates such as a sum of QuoteTotalValue
        ''' over all rows are left to the caller, for example through the table's Compute.
        ''' </summary>
        Public ReadOnly Property QuoteTotalValueColumn() As DataColumn
            Get
                Return Me.columnQuoteTotalValue
            End Get
        End Property

        Public ReadOnly Property StageDescriptionColumn() As DataColumn
            Get
                Return Me.columnStageDescription
            End Get
        End Property

        Public ReadOnly Property QuoteMessageColumn() As DataColumn
            Get
                Return Me.columnQuoteMessage
            End Get
        End Property

        Public ReadOnly Property QuoteColourLetterHeadColumn() As DataColumn
            Get
                Return Me.columnQuoteColourLetterHead
            End Get
        End Property

        Public ReadOnly Property QuotePrintTermsConditionsColumn() As DataColumn
            Get
                Return Me.columnQuotePrintTermsConditions
            End Get
        End Property

        Public ReadOnly Property QuoteIsVerbalColumn() As DataColumn
            Get
                Return Me.columnQuoteIsVerbal
            End Get
        End Property

        Public ReadOnly Property QuoteGSTColumn() As DataColumn
            Get
                Return Me.columnQuoteGST
            End Get
        End Property

        Public ReadOnly Property QuoteFreightColumn() As DataColumn
            Get
                Return Me.columnQuoteFreight
            End Get
        End Property

        Public ReadOnly Property QuoteProfIndemnityColumn() As DataColumn
            Get
                Return Me.columnQuoteProfIndemnity
            End Get
        End Property

        Public ReadOnly Property QuoteCurrencyVariationColumn() As DataColumn
            Get
                Return Me.columnQuoteCurrencyVariation
            End Get
        End Property

        Public ReadOnly Property PaymentDescriptionColumn() As DataColumn
            Get
                Return Me.columnPaymentDescription
            End Get
        End Property

        Public ReadOnly Property ReferralDescriptionColumn() As DataColumn
            Get
                Return Me.columnReferralDescription
            End Get
        End Property

        Public ReadOnly Property QuoteLostToColumn() As DataColumn
            Get
                Return Me.columnQuoteLostTo
            End Get
        End Property

        Public ReadOnly Property qQuoteCustomerCompanyCompanyIDColumn() As DataColumn
            Get
                Return Me.columnqQuoteCustomerCompanyCompanyID
            End Get
        End Property

        Public ReadOnly Property qCustomerContactContactIDColumn() As DataColumn
            Get
                Return Me.columnqCustomerContactContactID
            End Get
        End Property

        ''' <summary>
        ''' Exposed like the other columns. Nothing in this table filters or checks rows by this
        ''' value; all rows handed to the table are kept whatever their employee contact ID is.
        ''' </summary>
        Public ReadOnly Property qEmployeeContactContactIDColumn() As DataColumn
            Get
                Return Me.columnqEmployeeContactContactID
            End Get
        End Property

        Public ReadOnly Property QuoteIsActiveColumn() As DataColumn
            Get
                Return Me.columnQuoteIsActive
            End Get
        End Property

        Public ReadOnly Property TradingNameDescriptionColumn() As DataColumn
            Get
                Return Me.columnTradingNameDescription
            End Get
        End Property

        ''' <summary>
        ''' Columns(name) returns Nothing for a name that is not present instead of throwing. A name
        ''' spelled differently here than in InitClass therefore goes unnoticed until the matching
        ''' row property is used. Each string here must equal the ColumnName given in InitClass.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnQuoteID = MyBase.Columns("QuoteID")
            Me.columnQuoteNo = MyBase.Columns("QuoteNo")
            Me.columnQuoteDateTime = MyBase.Columns("QuoteDateTime")
            Me.columnQuoteEstConversionDate = MyBase.Columns("QuoteEstConversionDate")
            Me.columnQuoteEstSuccessRate = MyBase.Columns("QuoteEstSuccessRate")
            Me.columnQuoteActConversionDate = MyBase.Columns("QuoteActConversionDate")
            Me.columnqQuoteCustomerCompanyCompanyName = MyBase.Columns("qQuoteCustomerCompanyCompanyName")
            Me.columnqCustomerContactContactFirstName = MyBase.Columns("qCustomerContactContactFirstName")
            Me.columnqCustomerContactContactLastName = MyBase.Columns("qCustomerContactContactLastName")
            Me.columnQuoteDescription = MyBase.Columns("QuoteDescription")
            Me.columnQuoteTotalValue = MyBase.Columns("QuoteTotalValue")
            Me.columnStageDescription = MyBase.Columns("StageDescription")
            Me.columnQuoteMessage = MyBase.Columns("QuoteMessage")
            Me.columnQuoteColourLetterHead = MyBase.Columns("QuoteColourLetterHead")
            Me.columnQuotePrintTermsConditions = MyBase.Columns("QuotePrintTermsConditions")
            Me.columnQuoteIsVerbal = MyBase.Columns("QuoteIsVerbal")
            Me.columnQuoteGST = MyBase.Columns("QuoteGST")
            Me.columnQuoteFreight = MyBase.Columns("QuoteFreight")
            Me.columnQuoteProfIndemnity = MyBase.Columns("QuoteProfIndemnity")
            Me.columnQuoteCurrencyVariation = MyBase.Columns("QuoteCurrencyVariation")
            Me.columnPaymentDescription = MyBase.Columns("PaymentDescription")
            Me.columnReferralDescription = MyBase.Columns("ReferralDescription")
            Me.columnQuoteLostTo = MyBase.Columns("QuoteLostTo")
            Me.columnqQuoteCustomerCompanyCompanyID = MyBase.Columns("qQuoteCustomerCompanyCompanyID")
            Me.columnqCustomerContactContactID = MyBase.Columns("qCustomerContactContactID")
            Me.columnqEmployeeContactContactID = MyBase.Columns("qEmployeeContactContactID")
            Me.columnQuoteIsActive = MyBase.Columns("QuoteIsActive")
            Me.columnTradingNameDescription = MyBase.Columns("TradingNameDescription")
        End Sub

        ''' <summary>
        ''' Builds the 28 columns in a fixed order, which gives them ordinals 0 to 27 and sets the
        ''' order for positional access and for output. Each column gets a name, a type, an empty
        ''' expression (so values are stored, not computed) and Element mapping, so it is written as
        ''' a child element in XML. A fill matches query columns against ColumnName; Caption only
        ''' changes display text.
        ''' </summary>
        Private Sub InitClass()
            ' For an Int64 column, a value of another type set through the untyped indexer is
            ' converted when possible. Otherwise the set throws ArgumentException naming the
            ' expected type.
            Me.columnQuoteID = New DataColumn("QuoteID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnQuoteID.Caption = "Quote ID"
            Me.Columns.Add(Me.columnQuoteID)
            Me.columnQuoteNo = New DataColumn("QuoteNo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteNo.Caption = "Quote No"
            ' MaxLength applies only to String columns. A 51-character QuoteNo is rejected with an
            ' ArgumentException when set, whether through the typed property, the indexer or a
            ' fill.
            Me.columnQuoteNo.MaxLength = 50
            Me.Columns.Add(Me.columnQuoteNo)
            Me.columnQuoteDateTime = New DataColumn("QuoteDateTime", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnQuoteDateTime.Caption = "Quote Date Time"
            Me.Columns.Add(Me.columnQuoteDateTime)
            Me.columnQuoteEstConversionDate = New DataColumn("QuoteEstConversionDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnQuoteEstConversionDate.Caption = "Quote Est Conversion Date"
            Me.Columns.Add(Me.columnQuoteEstConversionDate)
            ' Int16 holds -32768 to 32767. The typed setter's Int16 parameter already bounds what
            ' can be written through the row.
            Me.columnQuoteEstSuccessRate = New DataColumn("QuoteEstSuccessRate", GetType(System.Int16), "", System.Data.MappingType.Element)
            Me.columnQuoteEstSuccessRate.Caption = "Quote Est Success Rate"
            Me.Columns.Add(Me.columnQuoteEstSuccessRate)
            Me.columnQuoteActConversionDate = New DataColumn("QuoteActConversionDate", GetType(System.DateTime), "", System.Data.MappingType.Element)
            Me.columnQuoteActConversionDate.Caption = "Quote Act Conversion Date"
            Me.Columns.Add(Me.columnQuoteActConversionDate)
            Me.columnqQuoteCustomerCompanyCompanyName = New DataColumn("qQuoteCustomerCompanyCompanyName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqQuoteCustomerCompanyCompanyName.Caption = "q Quote Customer Company Company Name"
            Me.columnqQuoteCustomerCompanyCompanyName.MaxLength = 50
            Me.Columns.Add(Me.columnqQuoteCustomerCompanyCompanyName)
            Me.columnqCustomerContactContactFirstName = New DataColumn("qCustomerContactContactFirstName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactFirstName.Caption = "q Customer Contact Contact First Name"
            Me.columnqCustomerContactContactFirstName.MaxLength = 50
            Me.Columns.Add(Me.columnqCustomerContactContactFirstName)
            Me.columnqCustomerContactContactLastName = New DataColumn("qCustomerContactContactLastName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactLastName.Caption = "q Customer Contact Contact Last Name"
            Me.columnqCustomerContactContactLastName.MaxLength = 50
            Me.Columns.Add(Me.columnqCustomerContactContactLastName)
            ' No MaxLength is set, so QuoteDescription keeps the default of -1, which means no
            ' length limit. QuoteMessage below is the same.
            Me.columnQuoteDescription = New DataColumn("QuoteDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteDescription.Caption = "Quote Description"
            Me.Columns.Add(Me.columnQuoteDescription)
            ' Decimal stores exact base-10 values, so an amount such as 1234.56 is kept without
            ' binary rounding. QuoteGST and QuoteFreight use the same type.
            Me.columnQuoteTotalValue = New DataColumn("QuoteTotalValue", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteTotalValue.Caption = "Quote Total Value"
            Me.Columns.Add(Me.columnQuoteTotalValue)
            Me.columnStageDescription = New DataColumn("StageDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnStageDescription.Caption = "Stage Description"
            Me.columnStageDescription.MaxLength = 50
            Me.Columns.Add(Me.columnStageDescription)
            Me.columnQuoteMessage = New DataColumn("QuoteMessage", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteMessage.Caption = "Quote Message"
            Me.Columns.Add(Me.columnQuoteMessage)
            ' Boolean columns can still hold DBNull alongside True and False, and the typed getter
            ' throws for DBNull.
            Me.columnQuoteColourLetterHead = New DataColumn("QuoteColourLetterHead", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteColourLetterHead.Caption = "Quote Colour Letter Head"
            Me.Columns.Add(Me.columnQuoteColourLetterHead)
            Me.columnQuotePrintTermsConditions = New DataColumn("QuotePrintTermsConditions", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnQuotePrintTermsConditions.Caption = "Quote Print Terms Conditions"
            Me.Columns.Add(Me.columnQuotePrintTermsConditions)
            Me.columnQuoteIsVerbal = New DataColumn("QuoteIsVerbal", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteIsVerbal.Caption = "Quote Is Verbal"
            Me.Columns.Add(Me.columnQuoteIsVerbal)
            Me.columnQuoteGST = New DataColumn("QuoteGST", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteGST.Caption = "Quote GST"
            Me.Columns.Add(Me.columnQuoteGST)
            Me.columnQuoteFreight = New DataColumn("QuoteFreight", GetType(System.Decimal), "", System.Data.MappingType.Element)
            Me.columnQuoteFreight.Caption = "Quote Freight"
            Me.Columns.Add(Me.columnQuoteFreight)
            Me.columnQuoteProfIndemnity = New DataColumn("QuoteProfIndemnity", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteProfIndemnity.Caption = "Quote Prof Indemnity"
            ' The limit here is 250, as for QuoteCurrencyVariation, PaymentDescription and
            ' QuoteLostTo. The other length-limited strings allow 50.
            Me.columnQuoteProfIndemnity.MaxLength = 250
            Me.Columns.Add(Me.columnQuoteProfIndemnity)
            Me.columnQuoteCurrencyVariation = New DataColumn("QuoteCurrencyVariation", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteCurrencyVariation.Caption = "Quote Currency Variation"
            Me.columnQuoteCurrencyVariation.MaxLength = 250
            Me.Columns.Add(Me.columnQuoteCurrencyVariation)
            Me.columnPaymentDescription = New DataColumn("PaymentDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnPaymentDescription.Caption = "Payment Description"
            Me.columnPaymentDescription.MaxLength = 250
            Me.Columns.Add(Me.columnPaymentDescription)
            Me.columnReferralDescription = New DataColumn("ReferralDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnReferralDescription.Caption = "Referral Description"
            Me.columnReferralDescription.MaxLength = 50
            Me.Columns.Add(Me.columnReferralDescription)
            Me.columnQuoteLostTo = New DataColumn("QuoteLostTo", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnQuoteLostTo.Caption = "Quote Lost To"
            Me.columnQuoteLostTo.MaxLength = 250
            Me.Columns.Add(Me.columnQuoteLostTo)
            ' The ID columns share the Int64 type of QuoteID. No relation or foreign-key
            ' constraint ties them to any other table here, so any value is accepted.
            Me.columnqQuoteCustomerCompanyCompanyID = New DataColumn("qQuoteCustomerCompanyCompanyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnqQuoteCustomerCompanyCompanyID.Caption = "q Quote Customer Company Company ID"
            Me.Columns.Add(Me.columnqQuoteCustomerCompanyCompanyID)
            Me.columnqCustomerContactContactID = New DataColumn("qCustomerContactContactID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnqCustomerContactContactID.Caption = "q Customer Contact Contact ID"
            Me.Columns.Add(Me.columnqCustomerContactContactID)
            Me.columnqEmployeeContactContactID = New DataColumn("qEmployeeContactContactID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnqEmployeeContactContactID.Caption = "q Employee Contact Contact ID"
            Me.Columns.Add(Me.columnqEmployeeContactContactID)
            Me.columnQuoteIsActive = New DataColumn("QuoteIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnQuoteIsActive.Caption = "Quote Is Active"
            Me.Columns.Add(Me.columnQuoteIsActive)
            Me.columnTradingNameDescription = New DataColumn("TradingNameDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnTradingNameDescription.Caption = "Trading Name Description"
            Me.columnTradingNameDescription.MaxLength = 50
            Me.Columns.Add(Me.columnTradingNameDescription)
        End Sub
    End Class

    ''' <summary>
    ''' One row of the qQuote table.
    ''' </summary>
    Public Class qQuoteRow
        Inherits DataRow

        ''' <summary>
        ''' Cached once in the constructor, so each property reaches its column without casting
        ''' Table on every call. It stays valid because a row never moves to another table.
        ''' </summary>
        Private tableqQuote As qQuoteDataTable

        ''' <summary>
        ''' Friend, so outside code in other assemblies cannot create rows directly; rows come from
        ''' the table's NewRowFromBuilder. Table is already set from the builder when MyBase.New
        ''' returns, which is why the cast can follow it.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqQuote = CType(Me.Table, qQuoteDataTable)
        End Sub

        ''' <summary>
        ''' All the getters below share this pattern. The getter reads the Current version of the
        ''' value. DBNull cannot be converted by CType and raises InvalidCastException, which is
        ''' rethrown as StrongTypingException with the original as its inner exception. The row has
        ''' no IsNull helpers, so callers check IsNull with the table's column before reading.
        ''' </summary>
        Public Property QuoteID() As Int64
            Get
                Try
                    ' For a row in Deleted state, the indexer throws
                    ' DeletedRowInaccessibleException instead. That exception is not an
                    ' InvalidCastException, so it passes through uncaught.
                    Return CType(Me(Me.tableqQuote.QuoteIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                ' Writing marks an Unchanged row as Modified and raises the table's ColumnChanging
                ' and ColumnChanged events. The typed parameter cannot carry DBNull, so clearing a
                ' value needs the indexer with DBNull.Value.
                Me(Me.tableqQuote.QuoteIDColumn) = Value
            End Set
        End Property

        Public Property QuoteNo() As String
            Get
                Try
                    ' This getter fails only on DBNull. An empty string is a valid value and is
                    ' returned unchanged.
                    Return CType(Me(Me.tableqQuote.QuoteNoColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteNo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' A value longer than 50 characters throws here because of the column's MaxLength,
                ' not because of any check in this property.
                Me(Me.tableqQuote.QuoteNoColumn) = Value
            End Set
        End Property

        Public Property QuoteDateTime() As DateTime
            Get
                Try
                    ' The DateTime is returned as the column holds it. No time zone or Kind
                    ' adjustment happens in this row.
                    Return CType(Me(Me.tableqQuote.QuoteDateTimeColumn), DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteDateTime because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As DateTime)
                Me(Me.tableqQuote.QuoteDateTimeColumn) = Value
            End Set
        End Property

        Public Property QuoteEstConversionDate() As DateTime
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteEstConversionDateColumn), DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteEstConversionDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As DateTime)
                ' The setter accepts any DateTime. Nothing here orders this date against
                ' QuoteDateTime or QuoteActConversionDate.
                Me(Me.tableqQuote.QuoteEstConversionDateColumn) = Value
            End Set
        End Property

        Public Property QuoteEstSuccessRate() As Int16
            Get
                Try
                    ' The boxed value is already Int16 because the column is typed, so the
                    ' conversion only fails for DBNull.
                    Return CType(Me(Me.tableqQuote.QuoteEstSuccessRateColumn), Int16)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteEstSuccessRate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int16)
                ' Beyond the Int16 type, no range check is made, so a negative value or one above
                ' 100 is stored as given.
                Me(Me.tableqQuote.QuoteEstSuccessRateColumn) = Value
            End Set
        End Property

        Public Property QuoteActConversionDate() As DateTime
            Get
                Try
                    ' An unset value throws like every other getter here, so an absent date has to
                    ' be detected with IsNull before reading rather than by comparing against a
                    ' sentinel.
                    Return CType(Me(Me.tableqQuote.QuoteActConversionDateColumn), DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteActConversionDate because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As DateTime)
                Me(Me.tableqQuote.QuoteActConversionDateColumn) = Value
            End Set
        End Property

        Public Property qQuoteCustomerCompanyCompanyName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qQuoteCustomerCompanyCompanyName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyNameColumn) = Value
            End Set
        End Property

        Public Property qCustomerContactContactFirstName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactFirstNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactFirstName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Limited to 50 characters by its column. First and last names are stored
                ' separately; no combined value is derived in this row.
                Me(Me.tableqQuote.qCustomerContactContactFirstNameColumn) = Value
            End Set
        End Property

        Public Property qCustomerContactContactLastName() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactLastNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactLastName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuote.qCustomerContactContactLastNameColumn) = Value
            End Set
        End Property

        Public Property QuoteDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuote.QuoteDescriptionColumn) = Value
            End Set
        End Property

        Public Property QuoteTotalValue() As Decimal
            Get
                Try
                    ' Nothing in the row derives this from QuoteGST or QuoteFreight. The three
                    ' decimals are stored and read independently, so keeping them consistent is up
                    ' to the caller.
                    Return CType(Me(Me.tableqQuote.QuoteTotalValueColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteTotalValue because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableqQuote.QuoteTotalValueColumn) = Value
            End Set
        End Property

        Public Property StageDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.StageDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StageDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuote.StageDescriptionColumn) = Value
            End Set
        End Property

        Public Property QuoteMessage() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteMessageColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteMessage because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuote.QuoteMessageColumn) = Value
            End Set
        End Property

        Public Property QuoteColourLetterHead() As Boolean
            Get
                Try
                    ' DBNull does not read as False here; it throws like the other getters. A
                    ' caller wanting False for a missing value must test IsNull first.
                    Return CType(Me(Me.tableqQuote.QuoteColourLetterHeadColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteColourLetterHead because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqQuote.QuoteColourLetterHeadColumn) = Value
            End Set
        End Property

        Public Property QuotePrintTermsConditions() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuotePrintTermsConditionsColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuotePrintTermsConditions because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqQuote.QuotePrintTermsConditionsColumn) = Value
            End Set
        End Property

        Public Property QuoteIsVerbal() As Boolean
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteIsVerbalColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteIsVerbal because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqQuote.QuoteIsVerbalColumn) = Value
            End Set
        End Property

        Public Property QuoteGST() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteGSTColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteGST because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                ' Any Decimal is accepted, including zero and negative amounts; the column sets no
                ' bounds.
                Me(Me.tableqQuote.QuoteGSTColumn) = Value
            End Set
        End Property

        Public Property QuoteFreight() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteFreightColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteFreight because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableqQuote.QuoteFreightColumn) = Value
            End Set
        End Property

        Public Property QuoteProfIndemnity() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteProfIndemnityColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteProfIndemnity because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Limited to 250 characters by the column; a longer string throws
                ' ArgumentException on this set.
                Me(Me.tableqQuote.QuoteProfIndemnityColumn) = Value
            End Set
        End Property

        Public Property QuoteCurrencyVariation() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteCurrencyVariationColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteCurrencyVariation because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuote.QuoteCurrencyVariationColumn) = Value
            End Set
        End Property

        Public Property PaymentDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.PaymentDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value PaymentDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuote.PaymentDescriptionColumn) = Value
            End Set
        End Property

        Public Property ReferralDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.ReferralDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ReferralDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqQuote.ReferralDescriptionColumn) = Value
            End Set
        End Property

        Public Property QuoteLostTo() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.QuoteLostToColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteLostTo because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Limited to 250 characters by its column, like the other long text fields.
                Me(Me.tableqQuote.QuoteLostToColumn) = Value
            End Set
        End Property

        Public Property qQuoteCustomerCompanyCompanyID() As Int64
            Get
                Try
                    ' Reads an Int64 like QuoteID. A customer company ID of DBNull throws
                    ' StrongTypingException rather than returning 0.
                    Return CType(Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qQuoteCustomerCompanyCompanyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuote.qQuoteCustomerCompanyCompanyIDColumn) = Value
            End Set
        End Property

        Public Property qCustomerContactContactID() As Int64
            Get
                Try
                    Return CType(Me(Me.tableqQuote.qCustomerContactContactIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qCustomerContactContactID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuote.qCustomerContactContactIDColumn) = Value
            End Set
        End Property

        Public Property qEmployeeContactContactID() As Int64
            Get
                Try
                    ' Read like the other IDs. The row does not check this value against any
                    ' particular employee contact.
                    Return CType(Me(Me.tableqQuote.qEmployeeContactContactIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value qEmployeeContactContactID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Int64)
                Me(Me.tableqQuote.qEmployeeContactContactIDColumn) = Value
            End Set
        End Property

        Public Property QuoteIsActive() As Boolean
            Get
                Try
                    ' The table keeps inactive rows just like active ones. Any filtering on this
                    ' flag, for example through the table's Select, is left to the caller.
                    Return CType(Me(Me.tableqQuote.QuoteIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value QuoteIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Boolean)
                Me(Me.tableqQuote.QuoteIsActiveColumn) = Value
            End Set
        End Property

        Public Property TradingNameDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqQuote.TradingNameDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value TradingNameDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Limited to 50 characters by its column. Like every setter here, it raises the
                ' column change events and marks an Unchanged row as Modified.
                Me(Me.tableqQuote.TradingNameDescriptionColumn) = Value
            End Set
        End Property
    End Class
End Class
