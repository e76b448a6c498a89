Imports WeldaTra

''' <summary>
''' Every test starts from TestDatabase.Create, and the IDs used throughout come from insertion
''' order in that empty database: quote 1, item 1, contacts 1 and 2, lead times 1 and 2, and
''' sections 1 and 2.
''' </summary>
Public Class QuoteItemsTests
    ''' <summary>
    ''' Seeds the rows other areas own: quote 1 (customer contact 1, employee contact 2, payment "30 days"),
    ''' item 1 (code "PIPE", warranty "1 year", lead time 1 "2 weeks") and lead time 2 "4 weeks".
    ''' </summary>
    Private Shared Sub SeedQuoteAndItem()
        ' The quote points at customer contact 1 and employee contact 2, sets freight to 40 and
        ' leaves QuoteGST unset. The item gets no price and no item type. Later tests rely on
        ' those columns being stored as NULL.
        TestDatabase.Execute(
            "INSERT INTO [xCompanyTypes] ([CompanyTypeName], [CompanyTypeShow]) VALUES ('Customer', 1);" &
            "INSERT INTO [xCompanies] ([CompanyCode], [CompanyName], [CompanyIsActive], [CompanyTypeID]) VALUES ('AC', 'Acme', 1, 1);" &
            "INSERT INTO [xSalutation] ([SalutationName]) VALUES ('Mr');" &
            "INSERT INTO [xDepartment] ([DepartmentCode], [DepartmentName]) VALUES ('S', 'Sales');" &
            "INSERT INTO [xContacts] ([ContactCode], [ContactFirstName], [ContactLastName], [ContactEmail], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID]) VALUES ('C1', 'Carl', 'Customer', 'carl@acme', 1, 1, 1, 1);" &
            "INSERT INTO [xContacts] ([ContactCode], [ContactFirstName], [ContactLastName], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID]) VALUES ('C2', 'Emma', 'Employee', 1, 1, 1, 1);" &
            "INSERT INTO [qStage] ([StageDescription], [StageIsActive]) VALUES ('Open', 1);" &
            "INSERT INTO [qReferral] ([ReferralDescription], [ReferralIsActive]) VALUES ('Web', 1);" &
            "INSERT INTO [qPayment] ([PaymentDescription], [PaymentIsActive]) VALUES ('30 days', 1);" &
            "INSERT INTO [qTradingNames] ([TradingNameCode], [TradingNameDescription], [CompanyID]) VALUES ('W', 'Welda', 1);" &
            "INSERT INTO [qQuote] ([QuoteNo], [QuoteDateTime], [QuoteEstSuccessRate], [QuoteMessage], [QuoteColourLetterHead], [QuotePrintTermsConditions], [QuoteIsVerbal], [QuoteFreight], [QuoteIsActive], [StageID], [ReferralID], [PaymentID], [TradingNameID], [qQuoteCustomerCompanyCompanyID], [qCustomerContactContactID], [qEmployeeContactContactID]) VALUES ('Q-1', '2024-05-01 10:00:00', 50, 'Thanks', 0, 0, 0, 40, 1, 1, 1, 1, 1, 1, 1, 2);" &
            "INSERT INTO [qWarranty] ([WarrantyDescription], [WarrantyIsActive]) VALUES ('1 year', 1);" &
            "INSERT INTO [qLeadTime] ([LeadTimeDescription], [LeadTimeIsActive]) VALUES ('2 weeks', 1);" &
            "INSERT INTO [qLeadTime] ([LeadTimeDescription], [LeadTimeIsActive]) VALUES ('4 weeks', 1);" &
            "INSERT INTO [qItem] ([ItemCode], [ItemDescription], [ItemIsActive], [ItemIsTaxable], [CompanyID], [WarrantyID], [LeadTimeID]) VALUES ('PIPE', 'Pipe', 1, 1, 1, 1, 1);")
    End Sub

    ''' <summary>
    ''' Inserts one section through the typed DataSet and adapter. It returns the ID read from the
    ''' row after Update, so it relies on Update writing the generated key back into the row,
    ''' because the row is never refetched.
    ''' </summary>
    Private Shared Function AddSection(ByVal code As String, ByVal desc As String, ByVal subTotal As Object) As Long
        Dim ds As New qQuoteSectionDataSet()
        Dim row As qQuoteSectionDataSet.qQuoteSectionRow = ds.qQuoteSection.NewqQuoteSectionRow()
        row.QuoteSectionCode = code
        row.QuoteSectionDesc = desc
        ' Set through the indexer because the subtotal may be DBNull.Value, which a Decimal
        ' property cannot take.
        row("QuoteSectionSubTotal") = subTotal
        ds.qQuoteSection.AddqQuoteSectionRow(row)
        Call New qQuoteSectionDataAdapter().Update(ds)
        Return row.QuoteSectionID
    End Function

    ''' <summary>Adds a quote item of item 1 to quote 1; section and lead time may be DBNull.</summary>
    Private Shared Function AddItem(ByVal desc As String, ByVal price As Decimal, ByVal qty As Integer, ByVal sectionID As Object, ByVal leadTimeID As Object, Optional ByVal itemID As Long = 1) As Long
        ' QuoteID is set to 1 on every row, so quote 1 must already exist. Passing an itemID with
        ' no matching item makes the Update fail, as the missing-keys test expects.
        Dim ds As New qQuoteItemDataSet()
        Dim row As qQuoteItemDataSet.qQuoteItemRow = ds.qQuoteItem.NewqQuoteItemRow()
        row.QuoteItemDescription = desc
        row.QuoteItemPrice = price
        row.QuoteItemQty = qty
        row.ItemID = itemID
        row.QuoteID = 1
        ' Section and lead time go through the indexer so DBNull.Value can be stored for either.
        row("QuoteSectionID") = sectionID
        row("qLeadLeadTimeID") = leadTimeID
        ds.qQuoteItem.AddqQuoteItemRow(row)
        Call New qQuoteItemDataAdapter().Update(ds)
        ' As in AddSection, the returned ID is whatever Update wrote back into the row.
        Return row.QuoteItemID
    End Function

    ''' <summary>Quote 1 with section A (two items, lead time 2 on the first) and section B (one item).</summary>
    Private Shared Sub SeedQuoteWithTwoSections()
        ' On a fresh database section A gets ID 1 and B gets ID 2; A has a subtotal of 100 and B a
        ' NULL subtotal. The items are Beam (10 x 3 = 30, lead time 2), Bolt (2.5 x 4 = 10, no
        ' lead time) and Crane (50 x 1 = 50, no lead time). The view tests assert exactly these
        ' products.
        SeedQuoteAndItem()
        Dim a As Long = AddSection("A", "Frame", 100D)
        Dim b As Long = AddSection("B", "Install", DBNull.Value)
        AddItem("Beam", 10D, 3, a, 2L)
        AddItem("Bolt", 2.5D, 4, a, DBNull.Value)
        AddItem("Crane", 50D, 1, b, DBNull.Value)
    End Sub

    ''' <summary>The values of one column over all rows of an opened reader, as text.</summary>
    Private Shared Function Column(ByVal reader As IDataReader, ByVal name As String) As String()
        Dim values As New List(Of String)
        ' Reads to the end, so the reader is exhausted on return. The caller's Using block
        ' disposes it.
        While reader.Read()
            ' Convert.ToString turns DBNull into an empty string, and the invariant culture
            ' formats decimals with a period. A NULL column therefore reads as "".
            values.Add(Convert.ToString(reader(name), Globalization.CultureInfo.InvariantCulture))
        End While
        Return values.ToArray()
    End Function

    <Fact>
    Public Sub QuoteSectionRoundTripsWithSubtotal()
        TestDatabase.Create()
        Dim id As Long = AddSection("A", "Frame", 123.45D)
        AddSection("B", "Install", DBNull.Value)
        Assert.True(id > 0)
        Dim adapter As New qQuoteSectionDataAdapter()

        Dim one As New qQuoteSectionDataSet()
        ' FillByQuoteSectionID returns whether a row was found, so the True also confirms the
        ' returned ID can be read back.
        Assert.True(adapter.FillByQuoteSectionID(one, id))
        Assert.Equal("Frame", one.qQuoteSection(0).QuoteSectionDesc)
        Assert.Equal(123.45D, one.qQuoteSection(0).QuoteSectionSubTotal)
        Dim page As New qQuoteSectionDataSet()
        ' FillPage takes a zero-based start row and a row count. Start 1 with count 1 on two
        ' sections returns only the second, B.
        adapter.FillPage(page, 1, 1)
        Assert.Equal("B", page.qQuoteSection(0).QuoteSectionCode)
        ' B was stored with a DBNull subtotal, so the column must come back as NULL, not zero.
        Assert.True(page.qQuoteSection(0).IsNull("QuoteSectionSubTotal"))
        Assert.Equal(2, adapter.GetRecordCount())
        Using reader As New qQuoteSectionDataReader()
            Assert.Equal({"A"}, Column(reader.OpenByQuoteSectionID(id), "QuoteSectionCode"))
        End Using

        one.qQuoteSection(0).QuoteSectionSubTotal = 200D
        ' The edit is saved here and checked through a fresh Fill, which reads the database rather
        ' than this DataSet.
        adapter.Update(one)
        Dim all As New qQuoteSectionDataSet()
        adapter.Fill(all)
        Assert.Equal(200D, all.qQuoteSection(0).QuoteSectionSubTotal)
        ' Deleting the first row and updating removes it from the table, leaving one of the two
        ' sections.
        all.qQuoteSection(0).Delete()
        adapter.Update(all)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub SectionByCodeFindsTheSection()
        TestDatabase.Create()
        AddSection("A", "Frame", 10D)
        Dim b As Long = AddSection("B", "Install", 20D)
        Dim adapter As New vwSectionByCodeDataAdapter()
        Dim ds As New vwSectionByCodeDataSet()
        ' The view filters by section code, so "B" returns only the second section with its own
        ' subtotal of 20.
        adapter.Fill(ds, "B")
        Assert.Equal(1, ds.qQuoteSection.Count)
        Assert.Equal(b, ds.qQuoteSection(0).QuoteSectionID)
        Assert.Equal(20D, ds.qQuoteSection(0).QuoteSectionSubTotal)
        Dim page As New vwSectionByCodeDataSet()
        ' With code "A" and a window of 0 to 5 rows, only the single matching section comes back.
        adapter.FillPage(page, "A", 0, 5)
        Assert.Equal("Frame", page.qQuoteSection(0).QuoteSectionDesc)
        Assert.Equal(1, adapter.GetRecordCount("A"))
        Using reader As New vwSectionByCodeDataReader()
            Assert.Equal({"Install"}, Column(reader.Open("B"), "QuoteSectionDesc"))
        End Using
    End Sub

    <Fact>
    Public Sub SectionsByQuoteListOneRowPerItem()
        TestDatabase.Create()
        SeedQuoteWithTwoSections()
        Dim adapter As New vwGetSectionByQuoteIDDataAdapter()
        Dim ds As New vwGetSectionByQuoteIDDataSet()
        ' The view has one row per quote item, not per section. Quote 1 gives three rows, two for
        ' A and one for B, each repeating its section's code, description and subtotal.
        adapter.Fill(ds, 1L)
        Assert.Equal(3, ds.qQuoteItem.Count)
        Assert.Equal("A", ds.qQuoteItem(0).QuoteSectionCode)
        Assert.Equal(100D, ds.qQuoteItem(0).QuoteSectionSubTotal)
        Assert.Equal("Install", ds.qQuoteItem(2).QuoteSectionDesc)
        Assert.Equal(1L, ds.qQuoteItem(2).QuoteID)
        Dim page As New vwGetSectionByQuoteIDDataSet()
        ' Start row 2 skips both section A lines and lands on the Crane line of section B.
        adapter.FillPage(page, 1L, 2, 5)
        Assert.Equal("B", page.qQuoteItem(0).QuoteSectionCode)
        Assert.Equal(3, adapter.GetRecordCount(1L))
        ' No quote 2 exists, so the count is zero rather than an error.
        Assert.Equal(0, adapter.GetRecordCount(2L))
        Using reader As New vwGetSectionByQuoteIDDataReader()
            Assert.Equal({"A", "A", "B"}, Column(reader.Open(1L), "QuoteSectionCode"))
        End Using
    End Sub

    <Fact>
    Public Sub QuoteItemWithoutSectionOrLeadTimeRoundTrips()
        TestDatabase.Create()
        SeedQuoteAndItem()
        Dim section As Long = AddSection("A", "Frame", 10D)
        ' The loose item is added first and so has the lower ID. FillPage and the reader below
        ' return it before Beam.
        Dim id As Long = AddItem("Loose bolt", 2.5D, 4, DBNull.Value, DBNull.Value)
        Dim inSection As Long = AddItem("Beam", 10D, 3, section, 2L)
        Dim adapter As New qQuoteItemDataAdapter()

        Dim one As New qQuoteItemDataSet()
        Assert.True(adapter.FillByQuoteItemID(one, id))
        Dim row As qQuoteItemDataSet.qQuoteItemRow = one.qQuoteItem(0)
        Assert.Equal("Loose bolt", row.QuoteItemDescription)
        Assert.Equal(2.5D, row.QuoteItemPrice)
        Assert.True(row.IsNull("QuoteSectionID"))
        Assert.True(row.IsNull("qLeadLeadTimeID"))
        Dim bySection As New qQuoteItemDataSet()
        adapter.FillByQuoteSectionID(bySection, section)
        Assert.Equal(inSection, bySection.qQuoteItem(0).QuoteItemID)
        Dim byLead As New qQuoteItemDataSet()
        ' Lead time 2 is the second one seeded, "4 weeks". The filled row carries that description
        ' in qLeadLeadTimeDescription.
        adapter.FillByqLeadLeadTimeID(byLead, 2L)
        Assert.Equal("4 weeks", byLead.qQuoteItem(0).qLeadLeadTimeDescription)
        Dim page As New qQuoteItemDataSet()
        ' Start row 1 with one row skips the loose bolt and returns Beam.
        adapter.FillPageByQuoteID(page, 1L, 1, 1)
        Assert.Equal("Beam", page.qQuoteItem(0).QuoteItemDescription)
        Assert.Equal(2, adapter.GetRecordCountByQuoteID(1L))
        ' Both items were added with the default itemID of 1, so counting by item also gives 2.
        Assert.Equal(2, adapter.GetRecordCountByItemID(1L))
        Using reader As New qQuoteItemDataReader()
            Assert.Equal({"Loose bolt", "Beam"}, Column(reader.OpenByQuoteID(1L), "QuoteItemDescription"))
        End Using

        Dim beam As qQuoteItemDataSet.qQuoteItemRow = bySection.qQuoteItem(0)
        ' After the Update, the row's description reads "2 weeks". So the test expects Update to
        ' refresh the looked-up description for the new lead time ID 1, not only to write the
        ' edited columns.
        beam.QuoteItemQty = 5
        beam.qLeadLeadTimeID = 1L
        adapter.Update(bySection)
        Assert.Equal("2 weeks", beam.qLeadLeadTimeDescription)
        Dim all As New qQuoteItemDataSet()
        adapter.Fill(all)
        ' Index 1 is Beam, because the loose bolt comes first.
        Assert.Equal(5, all.qQuoteItem(1).QuoteItemQty)
        Assert.Equal(1L, all.qQuoteItem(1).qLeadLeadTimeID)
        all.qQuoteItem(0).Delete()
        adapter.Update(all)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub NullNumbersStayNullThroughFillEditAndUpdate()
        TestDatabase.Create()
        SeedQuoteAndItem()
        ' Freight is cleared so the quote holds NULL in both QuoteFreight and the never-seeded
        ' QuoteGST.
        TestDatabase.Execute("UPDATE [qQuote] SET [QuoteFreight] = NULL")
        AddSection("B", "Install", DBNull.Value)
        AddItem("Loose bolt", 2.5D, 4, DBNull.Value, DBNull.Value)
        Dim quotes As New qQuoteDataSet()
        Call New qQuoteDataAdapter().Fill(quotes)
        Dim sections As New qQuoteSectionDataSet()
        Call New qQuoteSectionDataAdapter().Fill(sections)
        Dim items As New qItemDataSet()
        Call New qItemDataAdapter().Fill(items)
        Dim quoteItems As New qQuoteItemDataSet()
        Call New qQuoteItemDataAdapter().Fill(quoteItems)
        ' Saved twice from the same DataSets: the NULL read back matches the NULL stored.
        For Each text As String In New String() {"first", "second"}
            ' Only a text column is edited in each table. Any change to the NULL numeric columns
            ' after the two saves could therefore come only from the adapters' Update.
            quotes.qQuote(0).QuoteMessage = text
            Call New qQuoteDataAdapter().Update(quotes)
            sections.qQuoteSection(0).QuoteSectionDesc = text
            Call New qQuoteSectionDataAdapter().Update(sections)
            items.qItem(0).ItemDescription = text
            Call New qItemDataAdapter().Update(items)
            quoteItems.qQuoteItem(0).QuoteItemDescription = text
            Call New qQuoteItemDataAdapter().Update(quoteItems)
        Next

        ' New DataSets are filled so the asserts read what the database holds, not the edited
        ' rows.
        quotes = New qQuoteDataSet()
        Call New qQuoteDataAdapter().Fill(quotes)
        Assert.Equal("second", quotes.qQuote(0).QuoteMessage)
        Assert.True(quotes.qQuote(0).IsNull("QuoteGST") AndAlso quotes.qQuote(0).IsNull("QuoteFreight"))
        sections = New qQuoteSectionDataSet()
        Call New qQuoteSectionDataAdapter().Fill(sections)
        Assert.True(sections.qQuoteSection(0).IsNull("QuoteSectionSubTotal"))
        items = New qItemDataSet()
        Call New qItemDataAdapter().Fill(items)
        ' The item was seeded without a price or item type, and both must still be NULL after the
        ' two updates.
        Assert.True(items.qItem(0).IsNull("ItemPrice") AndAlso items.qItem(0).IsNull("ItemTypeID"))
        quoteItems = New qQuoteItemDataSet()
        Call New qQuoteItemDataAdapter().Fill(quoteItems)
        Assert.Equal("second", quoteItems.qQuoteItem(0).QuoteItemDescription)
        Assert.True(quoteItems.qQuoteItem(0).IsNull("QuoteSectionID") AndAlso quoteItems.qQuoteItem(0).IsNull("qLeadLeadTimeID"))
    End Sub

    <Fact>
    Public Sub QuoteItemViewListsTheQuote()
        TestDatabase.Create()
        SeedQuoteWithTwoSections()
        Dim adapter As New vwQuoteItemDataAdapter()
        Dim ds As New vwQuoteItemDataSet()
        ' QuoteItemTotalPrice is price times quantity, so the first line, Beam, is 10 x 3 = 30.
        adapter.Fill(ds, 1)
        Assert.Equal(3, ds.qQuoteItem.Count)
        Assert.Equal("PIPE", ds.qQuoteItem(0).ItemCode)
        Assert.Equal("1 year", ds.qQuoteItem(0).WarrantyDescription)
        Assert.Equal(30D, ds.qQuoteItem(0).QuoteItemTotalPrice)
        Dim page As New vwQuoteItemDataSet()
        ' Start row 1 with one row returns the second line, Bolt.
        adapter.FillPage(page, 1, 1, 1)
        Assert.Equal("Bolt", page.qQuoteItem(0).QuoteItemDescription)
        Assert.Equal(3, adapter.GetRecordCount(1))
        Using reader As New vwQuoteItemDataReader()
            ' All three quote items use item 1, so each line carries its code PIPE.
            Assert.Equal({"PIPE", "PIPE", "PIPE"}, Column(reader.Open(1), "ItemCode"))
        End Using
    End Sub

    <Fact>
    Public Sub QuoteItemsBySectionTotalTheirPrices()
        TestDatabase.Create()
        SeedQuoteWithTwoSections()
        Dim adapter As New vwGetQuoteItemBySectionIDDataAdapter()
        Dim ds As New vwGetQuoteItemBySectionIDDataSet()
        ' Section ID 1 is section A, which holds Beam (10 x 3 = 30) and Bolt (2.5 x 4 = 10).
        adapter.Fill(ds, 1L)
        Assert.Equal(2, ds.qQuoteItem.Count)
        Assert.Equal("Beam", ds.qQuoteItem(0).QuoteItemDescription)
        Assert.Equal(30D, ds.qQuoteItem(0).QuoteItemTotalPrice)
        Assert.Equal(10D, ds.qQuoteItem(1).QuoteItemTotalPrice)
        ' The Bolt line has no lead time of its own, yet LeadTimeID is 1, the lead time item 1 was
        ' seeded with. This column follows the item, not the quote item.
        Assert.Equal(1L, ds.qQuoteItem(1).LeadTimeID)
        Dim page As New vwGetQuoteItemBySectionIDDataSet()
        ' Section 2 is B, whose only line is Crane.
        adapter.FillPage(page, 2L, 0, 5)
        Assert.Equal("Crane", page.qQuoteItem(0).QuoteItemDescription)
        Assert.Equal(1, adapter.GetRecordCount(2L))
        Using reader As New vwGetQuoteItemBySectionIDDataReader()
            Assert.Equal({"Beam", "Bolt"}, Column(reader.Open(1L), "QuoteItemDescription"))
        End Using
    End Sub

    <Fact>
    Public Sub QuoteItemsByEverythingListAll()
        TestDatabase.Create()
        SeedQuoteWithTwoSections()
        Dim adapter As New vbQuoteItemByEverythingDataAdapter()
        Dim ds As New vbQuoteItemByEverythingDataSet()
        adapter.Fill(ds)
        Assert.Equal(3, ds.qQuoteItem.Count)
        ' Every line shows "2 weeks", including Beam, whose own lead time is "4 weeks".
        ' LeadTimeDescription here is the item's lead time. The Crane line totals 50 x 1 = 50.
        Assert.Equal("2 weeks", ds.qQuoteItem(0).LeadTimeDescription)
        Assert.Equal(50D, ds.qQuoteItem(2).QuoteItemTotalPrice)
        Dim page As New vbQuoteItemByEverythingDataSet()
        ' Start row 1 with one row returns the second line, Bolt.
        adapter.FillPage(page, 1, 1)
        Assert.Equal("Bolt", page.qQuoteItem(0).QuoteItemDescription)
        Assert.Equal(3, adapter.GetRecordCount())
        Using reader As New vbQuoteItemByEverythingDataReader()
            Assert.Equal({"2 weeks", "2 weeks", "2 weeks"}, Column(reader.Open(), "LeadTimeDescription"))
        End Using
    End Sub

    <Fact>
    Public Sub QuoteReportHasOneLinePerItemWithItsSection()
        TestDatabase.Create()
        SeedQuoteWithTwoSections()
        Dim adapter As New vwQuoteReportDataAdapter()
        Dim ds As New vwQuoteReportDataSet()
        ' Each of the three lines repeats the quote's own fields, such as number, date, company,
        ' contacts, payment and freight, alongside its section and item values.
        adapter.Fill(ds, 1L)
        Assert.Equal(3, ds.qQuoteItem.Count)
        Dim first As vwQuoteReportDataSet.qQuoteItemRow = ds.qQuoteItem(0)
        Assert.Equal("Q-1", first.QuoteNo)
        Assert.Equal(New DateTime(2024, 5, 1, 10, 0, 0), first.QuoteDateTime)
        Assert.Equal("Acme", first.qQuoteCustomerCompanyCompanyName)
        ' Customer and employee columns come from contacts 1 and 2, which the quote names
        ' separately. The email is the customer's and the last name is the employee's.
        Assert.Equal("carl@acme", first.qCustomerContactContactEmail)
        Assert.Equal("Employee", first.qEmployeeContactContactLastName)
        Assert.Equal("30 days", first.PaymentDescription)
        Assert.Equal(40D, first.QuoteFreight)
        Assert.Equal("Frame", first.QuoteSectionDesc)
        ' qLeadLeadTimeDescription is the quote item's own lead time, 2 = "4 weeks", unlike the
        ' item's lead time shown in the everything view.
        Assert.Equal("4 weeks", first.qLeadLeadTimeDescription)
        Assert.Equal(30D, first.QuoteItemTotalPrice)
        Assert.Equal("Install", ds.qQuoteItem(2).QuoteSectionDesc)
        Dim page As New vwQuoteReportDataSet()
        ' Start row 2 reaches the third line, Crane in section B.
        adapter.FillPage(page, 1L, 2, 5)
        Assert.Equal("Crane", page.qQuoteItem(0).QuoteItemDescription)
        Assert.Equal(3, adapter.GetRecordCount(1L))
        Using reader As New vwQuoteReportDataReader()
            Assert.Equal({"Frame", "Frame", "Install"}, Column(reader.Open(1L), "QuoteSectionDesc"))
        End Using
    End Sub

    <Fact>
    Public Sub QuotePreviewHasOneLinePerItemWithItsSection()
        TestDatabase.Create()
        SeedQuoteWithTwoSections()
        Dim adapter As New vwReportQuotePreviewDataAdapter()
        Dim ds As New vwReportQuotePreviewDataSet()
        ' Like the report, the preview gives one line per quote item, with the quote's message and
        ' both contacts' first names repeated on each.
        adapter.Fill(ds, 1)
        Assert.Equal(3, ds.qQuoteItem.Count)
        Dim first As vwReportQuotePreviewDataSet.qQuoteItemRow = ds.qQuoteItem(0)
        Assert.Equal("Q-1", first.QuoteNo)
        Assert.Equal("Thanks", first.QuoteMessage)
        Assert.Equal("Carl", first.qCustomerContactContactFirstName)
        Assert.Equal("Emma", first.qEmployeeContactContactFirstName)
        Assert.Equal("Frame", first.QuoteSectionDesc)
        Assert.Equal(2L, first.qLeadLeadTimeID)
        ' Bolt has no lead time, so its description is NULL. The reader below shows the same NULL
        ' as an empty string through Column.
        Assert.True(ds.qQuoteItem(1).IsNull("qLeadLeadTimeDescription"))
        Assert.Equal("Install", ds.qQuoteItem(2).QuoteSectionDesc)
        Assert.Equal(50D, ds.qQuoteItem(2).QuoteItemTotalPrice)
        Dim page As New vwReportQuotePreviewDataSet()
        ' Start row 0 with one row returns the first line, Beam.
        adapter.FillPage(page, 1, 0, 1)
        Assert.Equal("Beam", page.qQuoteItem(0).QuoteItemDescription)
        Assert.Equal(3, adapter.GetRecordCount(1))
        Using reader As New vwReportQuotePreviewDataReader()
            Assert.Equal({"4 weeks", "", ""}, Column(reader.Open(1), "qLeadLeadTimeDescription"))
        End Using
    End Sub

    <Fact>
    Public Sub MissingKeysAndForeignKeysAreReported()
        TestDatabase.Create()
        SeedQuoteAndItem()
        ' No section or quote item 42 exists. A keyed Fill reports that with a not-found exception
        ' rather than leaving the DataSet empty.
        Assert.Throws(Of qQuoteSectionDataAdapter.qQuoteSectionNotFoundException)(Sub() Call New qQuoteSectionDataAdapter().Fill(New qQuoteSectionDataSet(), 42L))
        Assert.Throws(Of qQuoteItemDataAdapter.qQuoteItemNotFoundException)(Sub() Call New qQuoteItemDataAdapter().Fill(New qQuoteItemDataSet(), 42L))
        ' Item 99 does not exist, so the insert fails. ThrowsAny captures whatever is thrown, and
        ' IsType then requires the adapter's exact foreign key exception.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() AddItem("Ghost", 1D, 1, DBNull.Value, DBNull.Value, 99L))
        Assert.IsType(Of qQuoteItemDataAdapter.qItemForeignKeyNotFoundException)(ex)
        ' The failed insert leaves no quote item behind.
        Assert.Equal(0, New qQuoteItemDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub SectionInUseCannotBeDeleted()
        TestDatabase.Create()
        SeedQuoteAndItem()
        Dim section As Long = AddSection("A", "Frame", 10D)
        AddItem("Beam", 10D, 3, section, DBNull.Value)
        Dim ds As New qQuoteSectionDataSet()
        Dim adapter As New qQuoteSectionDataAdapter()
        adapter.Fill(ds, section)
        ds.qQuoteSection(0).Delete()
        ' Section A is still referenced by the Beam item, so deleting it is refused with an
        ' invalid-delete exception and the section count stays at 1.
        Assert.Throws(Of qQuoteSectionDataAdapter.qQuoteItemInvalidDeleteException)(Sub() adapter.Update(ds))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub RowsChangedSinceReadAreRejected()
        TestDatabase.Create()
        SeedQuoteAndItem()
        Dim section As Long = AddSection("A", "Frame", 10D)
        Dim item As Long = AddItem("Beam", 10D, 3, section, DBNull.Value)
        Dim sections As New qQuoteSectionDataSet()
        Call New qQuoteSectionDataAdapter().Fill(sections, section)
        Dim items As New qQuoteItemDataSet()
        Call New qQuoteItemDataAdapter().Fill(items, item)
        ' Both rows are changed in the database after they were read, in columns the test does not
        ' edit afterwards. Updates from the stale DataSets are still rejected, even though the
        ' edits touch other columns.
        TestDatabase.Execute("UPDATE [qQuoteSection] SET [QuoteSectionDesc] = 'Other'; UPDATE [qQuoteItem] SET [QuoteItemQty] = 9")

        sections.qQuoteSection(0).QuoteSectionCode = "Z"
        Assert.Throws(Of qQuoteSectionDataAdapter.qQuoteSectionDataChangedException)(Sub() Call New qQuoteSectionDataAdapter().Update(sections))
        items.qQuoteItem(0).QuoteItemDescription = "Girder"
        Assert.Throws(Of qQuoteItemDataAdapter.qQuoteItemDataChangedException)(Sub() Call New qQuoteItemDataAdapter().Update(items))
    End Sub

    <Fact>
    Public Sub FilterNarrowsTheSectionItems()
        TestDatabase.Create()
        SeedQuoteWithTwoSections()
        Dim adapter As New vwGetQuoteItemBySectionIDDataAdapter()
        ' Filter is a SQL condition written against the view's TM1 alias. Quantity above 3 keeps
        ' Bolt (4) and drops Beam (3) from section A.
        adapter.Filter = "TM1.[QuoteItemQty] > 3"
        Dim ds As New vwGetQuoteItemBySectionIDDataSet()
        adapter.Fill(ds, 1L)
        Assert.Equal(1, ds.qQuoteItem.Count)
        Assert.Equal("Bolt", ds.qQuoteItem(0).QuoteItemDescription)
        ' Filling leaves the Filter text unchanged.
        Assert.Equal("TM1.[QuoteItemQty] > 3", adapter.Filter)
    End Sub
End Class
