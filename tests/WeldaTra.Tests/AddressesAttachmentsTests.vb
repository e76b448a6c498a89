Imports WeldaTra

''' <summary>
''' Round-trip tests for the address, attachment and trading-name adapters and their read-only
''' views, plus the error paths: a missing key, a missing parent, a delete blocked by a referring
''' row, and a row changed in the database after it was read. Each test calls SeedParents first.
''' </summary>
Public Class AddressesAttachmentsTests
    ''' <summary>Parent rows of other areas: companies 1-2, address types 1-2, suburb, state, postcode,
    ''' country 1, attachment types 1-2.</summary>
    Private Shared Sub SeedParents()
        ' Runs before the inserts, which then land in the database the adapters use. The literal
        ' parent IDs 1 and 2 used throughout rely on these rows getting the first identity values
        ' in the order written. For example, 'Beta' is company 2 and 'Street' is address type 2.
        TestDatabase.Create()
        TestDatabase.Execute(
            "INSERT INTO [xCompanyTypes] ([CompanyTypeName], [CompanyTypeShow]) VALUES ('Customer', 1);" &
            "INSERT INTO [xCompanies] ([CompanyCode], [CompanyName], [CompanyIsActive], [CompanyTypeID]) VALUES ('AC', 'Acme', 1, 1);" &
            "INSERT INTO [xCompanies] ([CompanyCode], [CompanyName], [CompanyIsActive], [CompanyTypeID]) VALUES ('BE', 'Beta', 1, 1);" &
            "INSERT INTO [xAddressTypes] ([AddressTypeName], [AddressTypeShow]) VALUES ('Postal', 1);" &
            "INSERT INTO [xAddressTypes] ([AddressTypeName], [AddressTypeShow]) VALUES ('Street', 1);" &
            "INSERT INTO [xSuburbs] ([SuburbName]) VALUES ('Carlton');" &
            "INSERT INTO [xStates] ([StateName]) VALUES ('VIC');" &
            "INSERT INTO [xPostcodes] ([PostcodeNumber]) VALUES ('3053');" &
            "INSERT INTO [xCountries] ([CountryCode], [CountryName]) VALUES ('AU', 'Australia');" &
            "INSERT INTO [xAttachmentType] ([AttachmentTypeDescription]) VALUES ('Drawing');" &
            "INSERT INTO [xAttachmentType] ([AttachmentTypeDescription]) VALUES ('Photo');")
    End Sub

    ''' <summary>
    ''' Returns the new key by reading it from the same row after Update, so it depends on Update
    ''' writing the generated AddressID back into the row. The first test checks that the second ID
    ''' is larger. State, postcode and country are fixed at the seeded ID 1. suburbID defaults to 1
    ''' and can be set to an unseeded value to make the insert fail.
    ''' </summary>
    Private Shared Function AddAddress(ByVal line1 As String, ByVal companyID As Long, ByVal addressTypeID As Long, Optional ByVal suburbID As Long = 1) As Long
        Dim ds As New xAddressesDataSet()
        Dim row As xAddressesDataSet.xAddressesRow = ds.xAddresses.NewxAddressesRow()
        row.AddressLine1 = line1
        row.AddressLine2 = ""
        row.SuburbID = suburbID
        row.StateID = 1
        row.PostcodeID = 1
        row.CountryID = 1
        row.AddressTypeID = addressTypeID
        row.CompanyID = companyID
        ds.xAddresses.AddxAddressesRow(row)
        ' A failed insert throws out of this helper before the Return, which is why callers wrap
        ' the whole helper call in Assert.Throws.
        Call New xAddressesDataAdapter().Update(ds)
        Return row.AddressID
    End Function

    ''' <summary>
    ''' Same pattern for attachments. No parent row is seeded for ForeignID; the tests use 7 and 8
    ''' only as the grouping key that the attachment views take as their argument.
    ''' </summary>
    Private Shared Function AddAttachment(ByVal fileName As String, ByVal foreignID As Short, ByVal attachmentTypeID As Long) As Long
        Dim ds As New xAttachmentDataSet()
        Dim row As xAttachmentDataSet.xAttachmentRow = ds.xAttachment.NewxAttachmentRow()
        row.AttachmentFileName = fileName
        row.ForeignID = foreignID
        row.AttachmentTypeID = attachmentTypeID
        ds.xAttachment.AddxAttachmentRow(row)
        Call New xAttachmentDataAdapter().Update(ds)
        Return row.AttachmentID
    End Function

    ''' <summary>
    ''' Same pattern for trading names. companyID must name a seeded company (1 or 2), or Update
    ''' throws the foreign-key exception tested below.
    ''' </summary>
    Private Shared Function AddTradingName(ByVal code As String, ByVal description As String, ByVal companyID As Long) As Long
        Dim ds As New qTradingNamesDataSet()
        Dim row As qTradingNamesDataSet.qTradingNamesRow = ds.qTradingNames.NewqTradingNamesRow()
        row.TradingNameCode = code
        row.TradingNameDescription = description
        row.CompanyID = companyID
        ds.qTradingNames.AddqTradingNamesRow(row)
        Call New qTradingNamesDataAdapter().Update(ds)
        Return row.TradingNameID
    End Function

    <Fact>
    Public Sub AddressesRoundTripThroughAdapterAndView()
        SeedParents()
        ' The two addresses differ in company (1, 2) and address type (Postal, Street) but share
        ' suburb 1. That gives the expected counts below: 2 in all, 1 for company 2, and 2 for
        ' suburb 1.
        Dim first As Long = AddAddress("1 Main St", 1, 1)
        Dim second As Long = AddAddress("2 High St", 2, 2)
        Assert.True(first > 0 AndAlso second > first)
        Dim adapter As New xAddressesDataAdapter()
        Assert.Equal(2, adapter.GetRecordCount())
        Assert.Equal(1, adapter.GetRecordCountByCompanyID(2))
        Assert.Equal(2, adapter.GetRecordCountBySuburbID(1))

        Dim byKey As New xAddressesDataSet()
        ' FillByAddressID reports a missing key by returning False, whereas Fill with a key throws
        ' a not-found exception (see MissingKeysThrowNotFound). This test uses both forms.
        Assert.True(adapter.FillByAddressID(byKey, second))
        Assert.Equal("2 High St", byKey.xAddresses(0).AddressLine1)
        Dim byCompany As New xAddressesDataSet()
        adapter.FillByCompanyID(byCompany, 1)
        Assert.Equal(first, Assert.Single(byCompany.xAddresses.Rows.Cast(Of xAddressesDataSet.xAddressesRow)()).AddressID)
        Dim page As New xAddressesDataSet()
        ' Only the second address comes back, so this page skips one row and takes one. The
        ' trading-name page below agrees: start 2 over three rows leaves only the third.
        adapter.FillPage(page, 1, 1)
        Assert.Equal(second, Assert.Single(page.xAddresses.Rows.Cast(Of xAddressesDataSet.xAddressesRow)()).AddressID)

        Dim view As New vwAddressDataSet()
        ' The view's argument is the company. Company 1 has only the first address here. In
        ' ViewFiltersNarrowTheRows, where both addresses belong to company 1, the same call needs
        ' a filter to get down to one row. The expected array also checks that the type, suburb,
        ' postcode, state and country names are resolved through the seeded parent rows.
        Call New vwAddressDataAdapter().Fill(view, 1)
        Dim v As vwAddressDataSet.xAddressesRow = view.xAddresses(0)
        Assert.Equal(1, view.xAddresses.Count)
        Assert.Equal(New Object() {first, "Postal", "1 Main St", "Carlton", "3053", "VIC", "Australia", 1L},
                     New Object() {v.AddressID, v.AddressTypeName, v.AddressLine1, v.SuburbName, v.PostcodeNumber, v.StateName, v.CountryName, v.AddressTypeID})
        Dim viewPage As New vwAddressDataSet()
        ' The arguments are company 2, start row 0 and up to 5 rows. The reader below opens the
        ' same company-2 rows as an IDataReader.
        Call New vwAddressDataAdapter().FillPage(viewPage, 2, 0, 5)
        Assert.Equal("2 High St", viewPage.xAddresses(0).AddressLine1)
        Assert.Equal(1, New vwAddressDataAdapter().GetRecordCount(2))
        Using reader As New vwAddressDataReader()
            Dim dr As IDataReader = reader.Open(2)
            Assert.True(dr.Read())
            Assert.Equal("2 High St", CStr(dr("AddressLine1")))
        End Using

        ' byKey still holds the row as read above, so its original values match the database.
        ' Update therefore succeeds here, unlike in RowsChangedBehindTheDataSetThrowDataChanged.
        byKey.xAddresses(0).AddressLine1 = "3 Low St"
        adapter.Update(byKey)
        Dim all As New xAddressesDataSet()
        adapter.Fill(all, second)
        Assert.Equal("3 Low St", all.xAddresses(0).AddressLine1)
        ' Delete only marks the row; the next Update removes it. After that, the keyed lookup
        ' gives False and the count drops from 2 to 1.
        all.xAddresses(0).Delete()
        adapter.Update(all)
        Assert.False(adapter.FillByAddressID(New xAddressesDataSet(), second))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub AttachmentsRoundTripThroughAdapterAndViews()
        SeedParents()
        ' Two attachments share ForeignID 7, with types Drawing and Photo. The third, under
        ' ForeignID 8, counts only in the table-wide total of 3 and never appears in the ForeignID
        ' 7 views.
        Dim first As Long = AddAttachment("plan.pdf", 7, 1)
        Dim second As Long = AddAttachment("site.jpg", 7, 2)
        AddAttachment("other.pdf", 8, 1)
        Dim adapter As New xAttachmentDataAdapter()
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(1, adapter.GetRecordCountByAttachmentTypeID(2))

        Dim byKey As New xAttachmentDataSet()
        Assert.True(adapter.FillByAttachmentID(byKey, first))
        Assert.Equal(New Object() {"plan.pdf", 7S, 1L}, New Object() {byKey.xAttachment(0).AttachmentFileName, byKey.xAttachment(0).ForeignID, byKey.xAttachment(0).AttachmentTypeID})
        Dim byType As New xAttachmentDataSet()
        adapter.FillByAttachmentTypeID(byType, 2)
        Assert.Equal(second, Assert.Single(byType.xAttachment.Rows.Cast(Of xAttachmentDataSet.xAttachmentRow)()).AttachmentID)
        Dim page As New xAttachmentDataSet()
        ' Same paging as for addresses: skipping one row and taking one gives the second
        ' attachment.
        adapter.FillPage(page, 1, 1)
        Assert.Equal(second, Assert.Single(page.xAttachment.Rows.Cast(Of xAttachmentDataSet.xAttachmentRow)()).AttachmentID)

        Dim view As New vwAttachmentDataSet()
        Call New vwAttachmentDataAdapter().Fill(view, 7)
        ' File names are sorted before comparing, so this checks only which rows come back, not
        ' the view's order.
        Assert.Equal(New String() {"plan.pdf", "site.jpg"}, view.xAttachment.Rows.Cast(Of vwAttachmentDataSet.xAttachmentRow)().Select(Function(r) r.AttachmentFileName).OrderBy(Function(s) s).ToArray())
        Assert.Equal(2, New vwAttachmentDataAdapter().GetRecordCount(7))
        Dim viewAdapter As New vwAttachmentDataAdapter()
        ' The flag sets the sort direction. With False, skipping one of the two ForeignID 7 rows
        ' leaves plan.pdf, so the order is site.jpg then plan.pdf (descending). With True on the
        ' typed adapter below, the same page holds site.jpg (ascending).
        viewAdapter.Order.Add(New vwAttachmentDataAdapter.OrderAttribute(vwAttachmentDataAdapter.Attribute.AttachmentFileName, False))
        Dim viewPage As New vwAttachmentDataSet()
        viewAdapter.FillPage(viewPage, 7, 1, 5)
        Assert.Equal("plan.pdf", Assert.Single(viewPage.xAttachment.Rows.Cast(Of vwAttachmentDataSet.xAttachmentRow)()).AttachmentFileName)

        ' This second view over the same rows also carries AttachmentTypeDescription from the
        ' attachment-type table, checked here as Drawing and Photo.
        Dim typed As New sAttachmentDataSet()
        Call New sAttachmentDataAdapter().Fill(typed, 7)
        Assert.Equal(New String() {"Drawing", "Photo"}, typed.xAttachment.Rows.Cast(Of sAttachmentDataSet.xAttachmentRow)().Select(Function(r) r.AttachmentTypeDescription).OrderBy(Function(s) s).ToArray())
        Assert.Equal(2, New sAttachmentDataAdapter().GetRecordCount(7))
        Dim typedAdapter As New sAttachmentDataAdapter()
        typedAdapter.Order.Add(New sAttachmentDataAdapter.OrderAttribute(sAttachmentDataAdapter.Attribute.AttachmentFileName, True))
        Dim typedPage As New sAttachmentDataSet()
        typedAdapter.FillPage(typedPage, 7, 1, 5)
        Assert.Equal("site.jpg", Assert.Single(typedPage.xAttachment.Rows.Cast(Of sAttachmentDataSet.xAttachmentRow)()).AttachmentFileName)

        byKey.xAttachment(0).AttachmentFileName = "plan2.pdf"
        adapter.Update(byKey)
        Dim again As New xAttachmentDataSet()
        adapter.Fill(again, first)
        Assert.Equal("plan2.pdf", again.xAttachment(0).AttachmentFileName)
        ' Deleting the edited attachment leaves one ForeignID 7 row, which the typed view's count
        ' reflects.
        again.xAttachment(0).Delete()
        adapter.Update(again)
        Assert.Equal(1, New sAttachmentDataAdapter().GetRecordCount(7))
    End Sub

    <Fact>
    Public Sub TradingNamesRoundTripThroughAdapterAndView()
        SeedParents()
        ' Two trading names belong to company 1 and one to company 2. AW is inserted before AF,
        ' which matters for the view order checked below.
        Dim first As Long = AddTradingName("AW", "Acme Welding", 1)
        Dim second As Long = AddTradingName("AF", "Acme Fabrication", 1)
        Dim third As Long = AddTradingName("BW", "Beta Welding", 2)
        Dim adapter As New qTradingNamesDataAdapter()
        Assert.Equal(3, adapter.GetRecordCount())
        Assert.Equal(2, adapter.GetRecordCountByCompanyID(1))

        Dim byKey As New qTradingNamesDataSet()
        Assert.True(adapter.FillByTradingNameID(byKey, third))
        Assert.Equal(New Object() {"BW", "Beta Welding", 2L}, New Object() {byKey.qTradingNames(0).TradingNameCode, byKey.qTradingNames(0).TradingNameDescription, byKey.qTradingNames(0).CompanyID})
        Dim byCompany As New qTradingNamesDataSet()
        adapter.FillByCompanyID(byCompany, 1)
        ' The IDs are sorted before comparing, so only membership is tested, not FillByCompanyID's
        ' row order.
        Assert.Equal(New Long() {first, second}, byCompany.qTradingNames.Rows.Cast(Of qTradingNamesDataSet.qTradingNamesRow)().Select(Function(r) r.TradingNameID).OrderBy(Function(i) i).ToArray())
        Dim page As New qTradingNamesDataSet()
        ' Company 1, start 1, one row: only one of its two trading names comes back.
        adapter.FillPageByCompanyID(page, 1, 1, 1)
        Assert.Equal(1, page.qTradingNames.Count)
        Dim allPage As New qTradingNamesDataSet()
        adapter.FillPage(allPage, 2, 5)
        Assert.Equal(third, Assert.Single(allPage.qTradingNames.Rows.Cast(Of qTradingNamesDataSet.qTradingNamesRow)()).TradingNameID)

        Dim view As New vwTradingNamesDataSet()
        Call New vwTradingNamesDataAdapter().Fill(view, 1)
        ' No sorting here, so the assertion relies on the view's own order. That order lists Acme
        ' Fabrication (AF) before Acme Welding (AW), although AW was inserted first. The page
        ' below depends on it too: skipping one of company 1's rows leaves AW.
        Assert.Equal(New String() {"Acme Fabrication", "Acme Welding"}, view.qTradingNames.Rows.Cast(Of vwTradingNamesDataSet.qTradingNamesRow)().Select(Function(r) r.TradingNameDescription).ToArray())
        Assert.Equal(1, New vwTradingNamesDataAdapter().GetRecordCount(2))
        Dim viewPage As New vwTradingNamesDataSet()
        Call New vwTradingNamesDataAdapter().FillPage(viewPage, 1, 1, 5)
        Assert.Equal("AW", Assert.Single(viewPage.qTradingNames.Rows.Cast(Of vwTradingNamesDataSet.qTradingNamesRow)()).TradingNameCode)

        ' Reading the row back with Fill by key shows the edit reached the database. Deleting it
        ' then leaves company 2 with no trading names.
        byKey.qTradingNames(0).TradingNameDescription = "Beta Welds"
        adapter.Update(byKey)
        Dim again As New qTradingNamesDataSet()
        adapter.Fill(again, third)
        Assert.Equal("Beta Welds", again.qTradingNames(0).TradingNameDescription)
        again.qTradingNames(0).Delete()
        adapter.Update(again)
        Assert.Equal(0, adapter.GetRecordCountByCompanyID(2))
    End Sub

    <Fact>
    Public Sub MissingKeysThrowNotFound()
        SeedParents()
        ' Key 99 was never inserted. Each adapter throws its own not-found type, declared inside
        ' the adapter class, so each assertion names a different type.
        Assert.Throws(Of xAddressesDataAdapter.xAddressesNotFoundException)(Sub() Call New xAddressesDataAdapter().Fill(New xAddressesDataSet(), 99L))
        Assert.Throws(Of xAttachmentDataAdapter.xAttachmentNotFoundException)(Sub() Call New xAttachmentDataAdapter().Fill(New xAttachmentDataSet(), 99L))
        Assert.Throws(Of qTradingNamesDataAdapter.qTradingNamesNotFoundException)(Sub() Call New qTradingNamesDataAdapter().Fill(New qTradingNamesDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub MissingParentsThrowForeignKeyNotFound()
        SeedParents()
        ' Each insert points at a parent that does not exist (suburb 99, attachment type 99,
        ' company 99), and the exception type names that parent table. The zero counts that follow
        ' show the failed inserts left no rows behind.
        Assert.Throws(Of xAddressesDataAdapter.xSuburbsForeignKeyNotFoundException)(Sub() AddAddress("1 Nowhere St", 1, 1, 99))
        Assert.Throws(Of xAttachmentDataAdapter.xAttachmentTypeForeignKeyNotFoundException)(Sub() AddAttachment("lost.pdf", 7, 99))
        Assert.Throws(Of qTradingNamesDataAdapter.xCompaniesForeignKeyNotFoundException)(Sub() AddTradingName("XX", "Nobody", 99))
        Assert.Equal(0, New xAddressesDataAdapter().GetRecordCount())
        Assert.Equal(0, New xAttachmentDataAdapter().GetRecordCount())
        Assert.Equal(0, New qTradingNamesDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub TradingNameUsedByAQuoteCannotBeDeleted()
        SeedParents()
        Dim id As Long = AddTradingName("AW", "Acme Welding", 1)
        ' A quote needs a stage, referral, payment, salutation, department and contact before it
        ' can be inserted. The contact belongs to company 1 and is used as both the customer and
        ' the employee contact. The trading-name key is passed as @p0, so the quote refers to the
        ' row just added.
        TestDatabase.Execute(
            "INSERT INTO [qStage] ([StageDescription], [StageIsActive]) VALUES ('Open', 1);" &
            "INSERT INTO [qReferral] ([ReferralDescription], [ReferralIsActive]) VALUES ('Web', 1);" &
            "INSERT INTO [qPayment] ([PaymentDescription], [PaymentIsActive]) VALUES ('30 days', 1);" &
            "INSERT INTO [xSalutation] ([SalutationName]) VALUES ('Mr');" &
            "INSERT INTO [xDepartment] ([DepartmentCode], [DepartmentName]) VALUES ('S', 'Sales');" &
            "INSERT INTO [xContacts] ([ContactCode], [ContactFirstName], [ContactLastName], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID]) VALUES ('JS', 'John', 'Smith', 1, 1, 1, 1);" &
            "INSERT INTO [qQuote] ([QuoteNo], [QuoteDateTime], [QuoteEstSuccessRate], [QuoteColourLetterHead], [QuotePrintTermsConditions], [QuoteIsVerbal], [QuoteIsActive], [StageID], [ReferralID], [PaymentID], [TradingNameID], [qQuoteCustomerCompanyCompanyID], [qCustomerContactContactID], [qEmployeeContactContactID]) VALUES ('Q1', '2024-01-01', 50, 0, 0, 0, 1, 1, 1, 1, @p0, 1, 1, 1);",
            id)
        Dim adapter As New qTradingNamesDataAdapter()
        Dim ds As New qTradingNamesDataSet()
        adapter.Fill(ds, id)
        ds.qTradingNames(0).Delete()
        ' The delete is refused with an exception named after the referring table. A fresh adapter
        ' then still finds the trading name, so the refused Update left the row in place.
        Assert.Throws(Of qTradingNamesDataAdapter.qQuoteInvalidDeleteException)(Sub() adapter.Update(ds))
        Assert.True(New qTradingNamesDataAdapter().FillByTradingNameID(New qTradingNamesDataSet(), id))
    End Sub

    <Fact>
    Public Sub RowsChangedBehindTheDataSetThrowDataChanged()
        SeedParents()
        Dim address As New xAddressesDataSet()
        Call New xAddressesDataAdapter().Fill(address, AddAddress("1 Main St", 1, 1))
        Dim attachment As New xAttachmentDataSet()
        Call New xAttachmentDataAdapter().Fill(attachment, AddAttachment("plan.pdf", 7, 1))
        Dim tradingName As New qTradingNamesDataSet()
        Call New qTradingNamesDataAdapter().Fill(tradingName, AddTradingName("AW", "Acme Welding", 1))
        ' These UPDATEs have no WHERE clause, but each table holds only the one row added above.
        ' Each changes a column that the DataSet then leaves alone, so the conflict Update reports
        ' comes from the original value of an unedited column, not the edited one.
        TestDatabase.Execute("UPDATE [xAddresses] SET [AddressLine1] = 'Elsewhere';" &
                             "UPDATE [xAttachment] SET [AttachmentFileName] = 'other.pdf';" &
                             "UPDATE [qTradingNames] SET [TradingNameDescription] = 'Other';")
        ' Each edit makes its row Modified, so Update sends an update for a row whose stored
        ' values no longer match the DataSet's originals.
        address.xAddresses(0).AddressLine2 = "Rear"
        attachment.xAttachment(0).AttachmentTypeID = 2
        tradingName.qTradingNames(0).TradingNameCode = "AX"
        Assert.Throws(Of xAddressesDataAdapter.xAddressesDataChangedException)(Sub() Call New xAddressesDataAdapter().Update(address))
        Assert.Throws(Of xAttachmentDataAdapter.xAttachmentDataChangedException)(Sub() Call New xAttachmentDataAdapter().Update(attachment))
        Assert.Throws(Of qTradingNamesDataAdapter.qTradingNamesDataChangedException)(Sub() Call New qTradingNamesDataAdapter().Update(tradingName))
    End Sub

    <Fact>
    Public Sub ViewFiltersNarrowTheRows()
        SeedParents()
        AddAddress("1 Main St", 1, 1)
        AddAddress("2 High St", 1, 2)
        AddAttachment("plan.pdf", 7, 1)
        AddAttachment("site.jpg", 7, 2)
        AddTradingName("AW", "Acme Welding", 1)
        AddTradingName("AF", "Acme Fabrication", 1)

        Dim addresses As New vwAddressDataAdapter()
        ' Filter is an SQL condition over the view's table aliases, with TM1 as the address table
        ' here. It narrows the two company-1 rows that the argument selects down to one.
        addresses.Filter = "TM1.[AddressLine1] LIKE '2%'"
        Dim view As New vwAddressDataSet()
        addresses.Fill(view, 1)
        Assert.Equal("2 High St", view.xAddresses(0).AddressLine1)
        Assert.Equal(1, view.xAddresses.Count)

        Dim attachments As New vwAttachmentDataAdapter()
        ' The filter applies on top of the ForeignID 7 argument: of the two rows, only site.jpg
        ' has type 2.
        attachments.Filter = "TM1.[AttachmentTypeID] = 2"
        Dim attachmentView As New vwAttachmentDataSet()
        attachments.Fill(attachmentView, 7)
        Assert.Equal("site.jpg", Assert.Single(attachmentView.xAttachment.Rows.Cast(Of vwAttachmentDataSet.xAttachmentRow)()).AttachmentFileName)

        Dim typed As New sAttachmentDataAdapter()
        ' In this view T2 carries the attachment-type description, so the filter selects by the
        ' joined name rather than by ID.
        typed.Filter = "T2.[AttachmentTypeDescription] = 'Drawing'"
        Dim typedView As New sAttachmentDataSet()
        typed.Fill(typedView, 7)
        Assert.Equal("plan.pdf", Assert.Single(typedView.xAttachment.Rows.Cast(Of sAttachmentDataSet.xAttachmentRow)()).AttachmentFileName)

        Dim tradingNames As New vwTradingNamesDataAdapter()
        ' Combined with the company 1 argument, this keeps only AF out of company 1's two trading
        ' names.
        tradingNames.Filter = "TM1.[TradingNameCode] = 'AF'"
        Dim tradingView As New vwTradingNamesDataSet()
        tradingNames.Fill(tradingView, 1)
        Assert.Equal("Acme Fabrication", Assert.Single(tradingView.qTradingNames.Rows.Cast(Of vwTradingNamesDataSet.qTradingNamesRow)()).TradingNameDescription)
    End Sub
End Class
