Option Strict On

Imports System.Collections
Imports WeldaTra

''' <summary>
''' Tests the quote and quote-followup data adapters, views and reader against a freshly created
''' test database. Each test seeds its own rows and checks counts, joined columns, paging, filters
''' and the adapters' typed exceptions.
''' </summary>
Public Class QuotesTests
    ''' <summary>
    ''' FromDate and ToDate span all of 2026, so quotes dated in 2025 are the ones the date-filtered
    ''' views must leave out.
    ''' </summary>
    Private Shared ReadOnly FromDate As New Date(2026, 1, 1)
    Private Shared ReadOnly ToDate As New Date(2026, 12, 31)

    ''' <summary>
    ''' Seeds the parent rows of other areas: stage, referral, payment, trading name 1; company 1
    ''' (Acme); contacts 1 Carol (customer), 2 Eve and 3 Bob (employees); item 1 for quote items.
    ''' </summary>
    Private Shared Sub SeedParents()
        ' The statements run in parent-first order: company type before company, then salutation
        ' and department, then contacts, and warranty and lead time before the item. The literal
        ' ID 1 and the employee IDs 2 and 3 used by the helpers rely on these being the first rows
        ' in each table after TestDatabase.Create.
        TestDatabase.Execute(
            "INSERT INTO [xCompanyTypes] ([CompanyTypeName], [CompanyTypeShow]) VALUES ('Customer', 1);" &
            "INSERT INTO [xCompanies] ([CompanyCode], [CompanyName], [CompanyIsActive], [CompanyTypeID]) VALUES ('AC', 'Acme', 1, 1);" &
            "INSERT INTO [xSalutation] ([SalutationName]) VALUES ('Ms');" &
            "INSERT INTO [xDepartment] ([DepartmentCode], [DepartmentName]) VALUES ('S', 'Sales');" &
            "INSERT INTO [xContacts] ([ContactCode], [ContactFirstName], [ContactLastName], [ContactEmail], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID]) VALUES " &
            "('C1', 'Carol', 'Cole', 'carol@acme.test', 1, 1, 1, 1), ('E1', 'Eve', 'Ng', 'eve@welda.test', 1, 1, 1, 1), ('E2', 'Bob', 'Ray', 'bob@welda.test', 1, 1, 1, 1);" &
            "INSERT INTO [qStage] ([StageDescription], [StageIsActive]) VALUES ('Open', 1);" &
            "INSERT INTO [qReferral] ([ReferralDescription], [ReferralIsActive]) VALUES ('Web', 1);" &
            "INSERT INTO [qPayment] ([PaymentDescription], [PaymentIsActive]) VALUES ('30 days', 1);" &
            "INSERT INTO [qTradingNames] ([TradingNameCode], [TradingNameDescription], [CompanyID]) VALUES ('W', 'Welda', 1);" &
            "INSERT INTO [qWarranty] ([WarrantyDescription], [WarrantyIsActive]) VALUES ('1 year', 1);" &
            "INSERT INTO [qLeadTime] ([LeadTimeDescription], [LeadTimeIsActive]) VALUES ('1 week', 1);" &
            "INSERT INTO [qItem] ([ItemCode], [ItemDescription], [ItemIsActive], [ItemIsTaxable], [CompanyID], [WarrantyID], [LeadTimeID]) VALUES ('I1', 'Bracket', 1, 1, 1, 1, 1);")
    End Sub

    ''' <summary>Saves a quote through qQuoteDataAdapter and returns its new QuoteID.</summary>
    Private Shared Function AddQuote(ByVal quoteNo As String, ByVal quoteDate As Date, Optional ByVal employeeID As Long = 2, Optional ByVal stageID As Long = 1) As Long
        ' Every column of the quote is set here, and the fixed 1s point at the seeded stage,
        ' referral, payment, trading name, company and customer Carol. The default employee 2 is
        ' Eve; passing 3 makes Bob the employee.
        Dim ds As New qQuoteDataSet()
        Dim row As qQuoteDataSet.qQuoteRow = ds.qQuote.NewqQuoteRow()
        row.QuoteNo = quoteNo
        row.QuoteDateTime = quoteDate
        row.QuoteEstSuccessRate = 50
        row.QuoteColourLetterHead = True
        row.QuotePrintTermsConditions = False
        row.QuoteIsVerbal = False
        row.QuoteIsActive = True
        row.StageID = stageID
        row.ReferralID = 1
        row.PaymentID = 1
        row.TradingNameID = 1
        row.qQuoteCustomerCompanyCompanyID = 1
        row.qCustomerContactContactID = 1
        row.qEmployeeContactContactID = employeeID
        ds.qQuote.AddqQuoteRow(row)
        ' Update inserts the row and must write the generated key back into it, because QuoteID is
        ' read from the same row on return. The first test checks that later quotes get larger
        ' IDs.
        Call New qQuoteDataAdapter().Update(ds)
        Return row.QuoteID
    End Function

    Private Shared Sub AddItem(ByVal quoteID As Long, ByVal qty As Integer, ByVal price As Decimal)
        ' The line is written with raw SQL instead of an adapter. The positional parameters @p0,
        ' @p1 and @p2 take price, qty and quoteID in that order, and every line points at seeded
        ' item 1.
        TestDatabase.Execute("INSERT INTO [qQuoteItem] ([QuoteItemDescription], [QuoteItemPrice], [QuoteItemQty], [ItemID], [QuoteID]) VALUES ('x', @p0, @p1, 1, @p2)", price, qty, quoteID)
    End Sub

    Private Shared Function AddFollowup(ByVal quoteID As Long, ByVal note As String) As Long
        Dim ds As New qQuoteFollowupDataSet()
        Dim row As qQuoteFollowupDataSet.qQuoteFollowupRow = ds.qQuoteFollowup.NewqQuoteFollowupRow()
        ' The followup date is given as a string and the person as a plain name. The generated
        ' QuoteFollowupID is read back from the row after Update.
        row.QuoteFollowupDate = "2026-03-02"
        row.QuoteFollowupNote = note
        row.QuoteFollowupPerson = "Eve"
        row.QuoteID = quoteID
        ds.qQuoteFollowup.AddqQuoteFollowupRow(row)
        Call New qQuoteFollowupDataAdapter().Update(ds)
        Return row.QuoteFollowupID
    End Function

    Private Shared Function Only(Of T)(ByVal rows As IEnumerable) As T
        ' Assert.Single fails the test unless exactly one row is present, so this checks that a
        ' filter or page narrowed to one row. The cast is needed because typed tables are passed
        ' as non-generic IEnumerable.
        Return CType(Assert.Single(rows), T)
    End Function

    <Fact>
    Public Sub QuoteRoundTripsWithItsTotal()
        TestDatabase.Create()
        SeedParents()
        Dim first As Long = AddQuote("Q-1", New Date(2026, 3, 1))
        Dim second As Long = AddQuote("Q-2", New Date(2026, 4, 1), employeeID:=3)
        Assert.True(first > 0 AndAlso second > first)
        ' The two lines give the total checked below: 2 × 10.5 + 1 × 4 = 25.
        AddItem(first, 2, 10.5D)
        AddItem(first, 1, 4D)

        Dim adapter As New qQuoteDataAdapter()
        Dim ds As New qQuoteDataSet()
        ' FillByQuoteID reports whether the key was found as a Boolean. Fill with a missing key
        ' throws instead, as MissingKeysAndForeignKeysThrow shows.
        Assert.True(adapter.FillByQuoteID(ds, first))
        Dim row As qQuoteDataSet.qQuoteRow = ds.qQuote(0)
        Assert.Equal("Q-1", row.QuoteNo)
        Assert.Equal(25D, row.QuoteTotalValue)
        ' The joined contact and company columns have no typed properties on this row, so they are
        ' read by column name.
        Assert.Equal("Carol", CStr(row("qCustomerContactContactFirstName")))
        Assert.Equal("Acme", CStr(row("qQuoteCustomerCompanyCompanyName")))

        Dim byEmployee As New qQuoteDataSet()
        ' Only the second quote has employee 3 (Bob), so exactly one row is expected.
        adapter.FillByqEmployeeContactContactID(byEmployee, 3)
        Assert.Equal(second, Only(Of qQuoteDataSet.qQuoteRow)(byEmployee.qQuote).QuoteID)
        Assert.Equal(2, adapter.GetRecordCountByStageID(1))
        Dim page As New qQuoteDataSet()
        ' The last two arguments act as a starting row and a row count. Skipping one of the two
        ' quotes and taking one leaves the second quote.
        adapter.FillPage(page, 1, 1)
        Assert.Equal(second, Only(Of qQuoteDataSet.qQuoteRow)(page.qQuote).QuoteID)
        Assert.Equal(2, adapter.GetRecordCount())

        row.QuoteNo = "Q-1b"
        adapter.Update(ds)
        Dim again As New qQuoteDataSet()
        ' Fill with a key reloads the quote from the database, so the new number is checked after
        ' the round trip rather than in memory.
        adapter.Fill(again, first)
        Assert.Equal("Q-1b", again.qQuote(0).QuoteNo)

        Dim all As New qQuoteDataSet()
        adapter.Fill(all)
        ' The second quote has no items or followups, so it can be deleted. The count then drops
        ' from 2 to 1.
        all.qQuote.Cast(Of qQuoteDataSet.qQuoteRow)().Single(Function(r) r.QuoteID = second).Delete()
        adapter.Update(all)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub QuoteViewFiltersAndPages()
        TestDatabase.Create()
        SeedParents()
        Dim first As Long = AddQuote("Q-1", New Date(2026, 3, 1))
        AddQuote("Q-2", New Date(2026, 4, 1))
        AddQuote("Q-3", New Date(2025, 4, 1))
        AddItem(first, 3, 2D)

        Dim adapter As New vwQuoteDataAdapter()
        ' The text arguments are fragments of the seeded quote number, company, contact first and
        ' last names (Carol Cole) and stage. Q-3 is dated 2025, so only Q-1 and Q-2 count.
        Assert.Equal(2, adapter.GetRecordCount("Q-", "Acme", "Car", "Co", "Open", FromDate, ToDate))
        Dim ds As New vwQuoteDataSet()
        ' Empty strings for every text argument still return the two 2026 quotes, so empty text
        ' does not narrow this view.
        adapter.Fill(ds, "", "", "", "", "", FromDate, ToDate)
        Assert.Equal(2, ds.qQuote.Count)
        Dim row As vwQuoteDataSet.qQuoteRow = ds.qQuote.Cast(Of vwQuoteDataSet.qQuoteRow)().Single(Function(r) r.QuoteNo = "Q-1")
        ' One line of 3 × 2 gives a total of 6.
        Assert.Equal(6D, row.QuoteTotalValue)
        Assert.Equal("Open", row.StageDescription)
        Dim page As New vwQuoteDataSet()
        ' Skipping one of the two matching rows and taking up to five leaves only Q-1. In this
        ' view's order Q-2 comes first.
        adapter.FillPage(page, "", "", "", "", "", FromDate, ToDate, 1, 5)
        Assert.Equal("Q-1", Only(Of vwQuoteDataSet.qQuoteRow)(page.qQuote).QuoteNo)
    End Sub

    <Fact>
    Public Sub QuoteIDsByNumberAndActive()
        TestDatabase.Create()
        SeedParents()
        Dim first As Long = AddQuote("Q-1", New Date(2026, 3, 1))
        AddQuote("Q-2", New Date(2026, 4, 1))

        Dim adapter As New qvwGetQuoteIDDataAdapter()
        Dim ds As New qvwGetQuoteIDDataSet()
        ' A plain number matches exactly. The count calls below pass "Q-%" with a % wildcard to
        ' match every quote number starting with Q-.
        adapter.Fill(ds, "Q-1", True)
        Assert.Equal(first, CLng(ds.qQuote.Rows(0)("QuoteID")))
        Assert.Equal(2, adapter.GetRecordCount("Q-%", True))
        ' AddQuote always sets QuoteIsActive to True, so asking for inactive quotes finds none.
        Assert.Equal(0, adapter.GetRecordCount("Q-%", False))
        ' No order is set, so the two pages are only checked to hold different quotes.
        Dim page As New qvwGetQuoteIDDataSet()
        ' Both pages are filled into the same data set, so it gathers one row from each page.
        adapter.FillPage(page, "Q-%", True, 0, 1)
        adapter.FillPage(page, "Q-%", True, 1, 1)
        Assert.Equal(2, page.qQuote.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("QuoteID"))).Distinct().Count())
    End Sub

    <Fact>
    Public Sub QuoteIDsByDateRange()
        TestDatabase.Create()
        SeedParents()
        Dim first As Long = AddQuote("Q-1", New Date(2026, 3, 1))
        Dim second As Long = AddQuote("Q-2", New Date(2026, 4, 1))
        Dim third As Long = AddQuote("Q-3", New Date(2026, 5, 1))
        AddQuote("Q-4", New Date(2025, 5, 1))

        Dim adapter As New vwQuoteGetQuoteIDDataAdapter()
        ' Three of the four quotes are dated in 2026. Q-4 is dated 2025 and falls outside the
        ' range.
        Assert.Equal(3, adapter.GetRecordCount(FromDate, ToDate))
        Dim ds As New vwQuoteGetQuoteIDDataSet()
        ' Starting on 15 March drops the first quote, dated 1 March, and keeps the April and May
        ' quotes.
        adapter.Fill(ds, New Date(2026, 3, 15), ToDate)
        ' The IDs are sorted here, so this check does not depend on the order the view returns
        ' rows in.
        Assert.Equal({second, third}, ds.qQuote.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("QuoteID"))).OrderBy(Function(id) id))
        Dim page As New vwQuoteGetQuoteIDDataSet()
        ' Starting at row 2 and taking up to 2 rows yields only the third of three rows.
        adapter.FillPage(page, FromDate, ToDate, 2, 2)
        Assert.Equal(1, page.qQuote.Rows.Count)
        ' This second page is added to the same data set, so its two rows join the one already
        ' loaded, giving all three quotes.
        adapter.FillPage(page, FromDate, ToDate, 0, 2)
        Assert.Equal({first, second, third}, page.qQuote.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("QuoteID"))).OrderBy(Function(id) id))
        Using reader As New vwQuoteGetQuoteIDDataReader()
            ' From 15 April only the May quote qualifies. Its QuoteID is read from column 0 as
            ' Int64, and a second Read must return False.
            Dim rows As IDataReader = reader.Open(New Date(2026, 4, 15), ToDate)
            Assert.True(rows.Read())
            Assert.Equal(third, rows.GetInt64(0))
            Assert.False(rows.Read())
        End Using
    End Sub

    <Fact>
    Public Sub QuoteByQuoteIDCarriesEmails()
        TestDatabase.Create()
        SeedParents()
        AddQuote("Q-1", New Date(2026, 3, 1))
        Dim second As Long = AddQuote("Q-2", New Date(2026, 4, 1))

        Dim adapter As New vwQuoteByQuoteIDDataAdapter()
        ' The view is keyed on one quote, so the count for the second quote is 1.
        Assert.Equal(1, adapter.GetRecordCount(second))
        Dim ds As New vwQuoteByQuoteIDDataSet()
        adapter.Fill(ds, second)
        Dim row As vwQuoteByQuoteIDDataSet.qQuoteRow = Only(Of vwQuoteByQuoteIDDataSet.qQuoteRow)(ds.qQuote)
        Assert.Equal("Q-2", row.QuoteNo)
        ' Both emails come through joins: customer contact 1 is Carol, and the default employee 2
        ' is Eve.
        Assert.Equal("carol@acme.test", row.qCustomerContactContactEmail)
        Assert.Equal("eve@welda.test", row.qEmployeeContactContactEmail)
        Assert.Equal("Welda", row.TradingNameDescription)
        Dim page As New vwQuoteByQuoteIDDataSet()
        ' The view holds a single row, so starting at row 1 leaves nothing.
        adapter.FillPage(page, second, 1, 5)
        Assert.Equal(0, page.qQuote.Count)
    End Sub

    <Fact>
    Public Sub QuotesOfAnEmployeeInARange()
        TestDatabase.Create()
        SeedParents()
        Dim first As Long = AddQuote("Q-1", New Date(2026, 3, 1))
        Dim second As Long = AddQuote("Q-2", New Date(2026, 4, 1))
        AddQuote("Q-3", New Date(2026, 4, 2), employeeID:=3)
        AddQuote("Q-4", New Date(2025, 4, 1))
        AddItem(second, 4, 2.5D)

        Dim adapter As New vwQuoteByEmployeeContactIDDataAdapter()
        ' The employee is selected by first name. Q-3 belongs to Bob and Q-4 is dated 2025, so Eve
        ' has two quotes in the range.
        Assert.Equal(2, adapter.GetRecordCount("Eve", FromDate, ToDate))
        Dim ds As New vwQuoteByEmployeeContactIDDataSet()
        adapter.Fill(ds, "Eve", FromDate, ToDate)
        ' The rows come back with the April quote before the March one, so the later date comes
        ' first.
        Assert.Equal({second, first}, ds.qQuote.Cast(Of vwQuoteByEmployeeContactIDDataSet.qQuoteRow)().Select(Function(r) r.QuoteID))
        ' One line of 4 × 2.5 gives the total of 10 on the first row, Q-2.
        Assert.Equal(10D, ds.qQuote(0).QuoteTotalValue)
        Assert.Equal("Carol", ds.qQuote(0).qCustomerContactContactFirstName)
        Dim page As New vwQuoteByEmployeeContactIDDataSet()
        ' Skipping the first row of Eve's two quotes leaves the March quote.
        adapter.FillPage(page, "Eve", FromDate, ToDate, 1, 1)
        Assert.Equal(first, Only(Of vwQuoteByEmployeeContactIDDataSet.qQuoteRow)(page.qQuote).QuoteID)
        ' Fill(dataSet) runs again with the last name and dates.
        Dim again As New vwQuoteByEmployeeContactIDDataSet()
        adapter.Fill(again)
        Assert.Equal(2, again.qQuote.Count)
    End Sub

    <Fact>
    Public Sub FollowupRoundTrips()
        TestDatabase.Create()
        SeedParents()
        Dim quote As Long = AddQuote("Q-1", New Date(2026, 3, 1))
        Dim other As Long = AddQuote("Q-2", New Date(2026, 4, 1))
        Dim id As Long = AddFollowup(quote, "Called")
        AddFollowup(quote, "Emailed")
        AddFollowup(other, "Visited")

        Dim adapter As New qQuoteFollowupDataAdapter()
        Dim ds As New qQuoteFollowupDataSet()
        ' FillByQuoteFollowupID returns True when the followup exists.
        Assert.True(adapter.FillByQuoteFollowupID(ds, id))
        Assert.Equal("Called", ds.qQuoteFollowup(0).QuoteFollowupNote)
        Assert.Equal(quote, ds.qQuoteFollowup(0).QuoteID)
        ' Two of the three followups belong to the first quote.
        Assert.Equal(2, adapter.GetRecordCountByQuoteID(quote))
        Dim byQuote As New qQuoteFollowupDataSet()
        adapter.FillByQuoteID(byQuote, other)
        Assert.Equal("Visited", byQuote.qQuoteFollowup(0).QuoteFollowupNote)
        Dim page As New qQuoteFollowupDataSet()
        ' Skipping two of the three followups leaves the one for the other quote.
        adapter.FillPage(page, 2, 5)
        Assert.Equal("Visited", Only(Of qQuoteFollowupDataSet.qQuoteFollowupRow)(page.qQuoteFollowup).QuoteFollowupNote)

        ds.qQuoteFollowup(0).QuoteFollowupNote = "Called back"
        adapter.Update(ds)
        Dim again As New qQuoteFollowupDataSet()
        adapter.Fill(again, id)
        Assert.Equal("Called back", again.qQuoteFollowup(0).QuoteFollowupNote)
        ' Deleting one of the three followups must leave two.
        again.qQuoteFollowup(0).Delete()
        adapter.Update(again)
        Assert.Equal(2, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub FollowupViewByQuote()
        TestDatabase.Create()
        SeedParents()
        Dim quote As Long = AddQuote("Q-1", New Date(2026, 3, 1))
        Dim other As Long = AddQuote("Q-2", New Date(2026, 4, 1))
        AddFollowup(quote, "Called")
        AddFollowup(quote, "Emailed")
        AddFollowup(other, "Visited")

        Dim adapter As New vwQuoteFollowupDataAdapter()
        ' This view's methods take an Integer quote ID, so the Long IDs are narrowed with CInt.
        ' CInt throws OverflowException for values above Integer.MaxValue.
        Assert.Equal(2, adapter.GetRecordCount(CInt(quote)))
        Dim ds As New vwQuoteFollowupDataSet()
        adapter.Fill(ds, CInt(other))
        Assert.Equal("Visited", Only(Of vwQuoteFollowupDataSet.qQuoteFollowupRow)(ds.qQuoteFollowup).QuoteFollowupNote)
        Dim page As New vwQuoteFollowupDataSet()
        ' The first quote has two followups. Skipping the first row in the view's order leaves
        ' "Called".
        adapter.FillPage(page, CInt(quote), 1, 5)
        Assert.Equal("Called", Only(Of vwQuoteFollowupDataSet.qQuoteFollowupRow)(page.qQuoteFollowup).QuoteFollowupNote)
    End Sub

    <Fact>
    Public Sub MissingKeysAndForeignKeysThrow()
        TestDatabase.Create()
        SeedParents()
        ' No quote or followup with ID 99 exists, so keyed Fill throws the adapter's not-found
        ' exception rather than returning an empty set.
        Assert.Throws(Of qQuoteDataAdapter.qQuoteNotFoundException)(Sub() Call New qQuoteDataAdapter().Fill(New qQuoteDataSet(), 99L))
        Assert.Throws(Of qQuoteFollowupDataAdapter.qQuoteFollowupNotFoundException)(Sub() Call New qQuoteFollowupDataAdapter().Fill(New qQuoteFollowupDataSet(), 99L))
        ' Stage 99 and quote 99 have no parent rows. The insert is turned into the adapter's
        ' foreign-key exception instead of a raw database error.
        Assert.Throws(Of qQuoteDataAdapter.qStageForeignKeyNotFoundException)(Sub() AddQuote("Q-9", New Date(2026, 3, 1), stageID:=99))
        Assert.Throws(Of qQuoteFollowupDataAdapter.qQuoteForeignKeyNotFoundException)(Sub() AddFollowup(99, "Lost"))
    End Sub

    <Fact>
    Public Sub DeleteWithFollowupsAndStaleRowsFail()
        TestDatabase.Create()
        SeedParents()
        Dim quote As Long = AddQuote("Q-1", New Date(2026, 3, 1))
        Dim followup As Long = AddFollowup(quote, "Called")
        Dim adapter As New qQuoteDataAdapter()

        Dim ds As New qQuoteDataSet()
        adapter.Fill(ds, quote)
        ds.qQuote(0).Delete()
        ' The quote still has a followup, so deleting it is refused with a typed exception.
        Assert.Throws(Of qQuoteDataAdapter.qQuoteFollowupInvalidDeleteException)(Sub() adapter.Update(ds))

        Dim stale As New qQuoteDataSet()
        adapter.Fill(stale, quote)
        ' The quote number is changed directly in the database after the fill, so the values the
        ' adapter loaded no longer match the stored row.
        TestDatabase.Execute("UPDATE [qQuote] SET [QuoteNo] = 'Q-X' WHERE [QuoteID] = @p0", quote)
        stale.qQuote(0).QuoteNo = "Q-1b"
        ' Updating from the stale copy must fail with the data-changed exception rather than
        ' overwrite the direct change.
        Assert.Throws(Of qQuoteDataAdapter.qQuoteDataChangedException)(Sub() adapter.Update(stale))

        Dim staleFollowup As New qQuoteFollowupDataSet()
        Dim followups As New qQuoteFollowupDataAdapter()
        followups.Fill(staleFollowup, followup)
        ' The same stale-row check applies to followups: the note changed under the loaded copy,
        ' so Update throws.
        TestDatabase.Execute("UPDATE [qQuoteFollowup] SET [QuoteFollowupNote] = 'Gone' WHERE [QuoteFollowupID] = @p0", followup)
        staleFollowup.qQuoteFollowup(0).QuoteFollowupNote = "Mine"
        Assert.Throws(Of qQuoteFollowupDataAdapter.qQuoteFollowupDataChangedException)(Sub() followups.Update(staleFollowup))
    End Sub

    <Fact>
    Public Sub FilterNarrowsQuoteViews()
        TestDatabase.Create()
        SeedParents()
        AddQuote("Q-1", New Date(2026, 3, 1))
        AddQuote("Q-2", New Date(2026, 4, 1))

        Dim quotes As New vwQuoteDataAdapter()
        ' Filter takes a SQL condition written against the TM1 alias. It narrows the two 2026
        ' quotes to Q-2 even though the other arguments match both.
        quotes.Filter = "TM1.[QuoteNo] = 'Q-2'"
        Dim ds As New vwQuoteDataSet()
        quotes.Fill(ds, "", "", "", "", "", FromDate, ToDate)
        Assert.Equal("Q-2", Only(Of vwQuoteDataSet.qQuoteRow)(ds.qQuote).QuoteNo)

        Dim byEmployee As New vwQuoteByEmployeeContactIDDataAdapter()
        byEmployee.Filter = "TM1.[QuoteNo] = 'Q-1'"
        Dim mine As New vwQuoteByEmployeeContactIDDataSet()
        byEmployee.Fill(mine, "Eve", FromDate, ToDate)
        Assert.Equal("Q-1", Only(Of vwQuoteByEmployeeContactIDDataSet.qQuoteRow)(mine.qQuote).QuoteNo)
        ' The filter also applies to the count, which gives 1 instead of Eve's 2.
        Assert.Equal(1, byEmployee.GetRecordCount("Eve", FromDate, ToDate))
    End Sub
End Class
