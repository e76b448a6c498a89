Imports WeldaTra

''' <summary>Fill and FillPage given a plain DataSet: the adapter fills its own typed set and merges it in.</summary>
Public Class PlainDataSetFillTests

    ''' <summary>One row in each table the adapters below read; every reference is to ID 1, attachments hang off ForeignID 7.</summary>
    Private Shared Sub SeedOneOfEach()
        ' Every reference value in the seed is the literal 1, so the seed depends on running once,
        ' right after TestDatabase.Create, on an empty database. Run it a second time or on
        ' existing rows and the hard-coded IDs, and the criteria the test sets, stop pointing at
        ' these rows.
        TestDatabase.Execute(
            "INSERT INTO [xStatus] ([StatusName]) VALUES ('Open');" &
            "INSERT INTO [xConfigurations] ([ConfigurationKey], [ConfigurationValue]) VALUES ('Key', 'Value');" &
            "INSERT INTO [xLicenses] ([LicenseKey], [LicenseValue], [LicenseDate]) VALUES ('L', 'V', '2024-05-01');" &
            "INSERT INTO [xLicenseServer] ([LicenseServerKey], [LicenseServerValue], [LicenseServerDate]) VALUES ('S', 'V', '2024-05-01');" &
            "INSERT INTO [xPrivileges] ([PrivilegeDescription], [PrivilegeLevel]) VALUES ('Admin', 1);" &
            "INSERT INTO [xUsers] ([UserName], [UserPassword], [UserIsActive], [PrivilegeID]) VALUES ('ann', 'pw', 1, 1);" &
            "INSERT INTO [xCompanyTypes] ([CompanyTypeName], [CompanyTypeShow]) VALUES ('Customer', 1);" &
            "INSERT INTO [xCompanies] ([CompanyCode], [CompanyName], [CompanyIsActive], [CompanyTypeID]) VALUES ('AC', 'Acme', 1, 1);" &
            "INSERT INTO [xSalutation] ([SalutationName]) VALUES ('Mr');" &
            "INSERT INTO [xDepartment] ([DepartmentCode], [DepartmentName]) VALUES ('S', 'Sales');" &
            "INSERT INTO [xContacts] ([ContactCode], [ContactFirstName], [ContactLastName], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID]) VALUES ('C1', 'Carl', 'Customer', 1, 1, 1, 1);" &
            "INSERT INTO [qUserContact] ([ContactID], [UserID]) VALUES (1, 1);" &
            "INSERT INTO [xAddressTypes] ([AddressTypeName], [AddressTypeShow]) VALUES ('Postal', 1);" &
            "INSERT INTO [xSuburbs] ([SuburbName]) VALUES ('Newtown');" &
            "INSERT INTO [xStates] ([StateName]) VALUES ('NSW');" &
            "INSERT INTO [xPostcodes] ([PostcodeNumber]) VALUES ('2042');" &
            "INSERT INTO [xCountries] ([CountryCode], [CountryName]) VALUES ('AU', 'Australia');" &
            "INSERT INTO [xAddresses] ([AddressLine1], [AddressLine2], [SuburbID], [StateID], [AddressTypeID], [PostcodeID], [CountryID], [CompanyID]) VALUES ('1 Main St', '', 1, 1, 1, 1, 1, 1);" &
            "INSERT INTO [xAttachmentType] ([AttachmentTypeDescription]) VALUES ('Drawing');" &
            "INSERT INTO [xAttachment] ([ForeignID], [AttachmentFileName], [AttachmentTypeID]) VALUES (7, 'a.pdf', 1);" &
            "INSERT INTO [qItemType] ([ItemTypeName]) VALUES ('Pipe');" &
            "INSERT INTO [qLeadTime] ([LeadTimeDescription], [LeadTimeIsActive]) VALUES ('2 weeks', 1);" &
            "INSERT INTO [qWarranty] ([WarrantyDescription], [WarrantyIsActive]) VALUES ('1 year', 1);" &
            "INSERT INTO [qItem] ([ItemCode], [ItemDescription], [ItemIsActive], [ItemIsTaxable], [CompanyID], [WarrantyID], [LeadTimeID], [ItemTypeID]) VALUES ('PIPE', 'Pipe', 1, 1, 1, 1, 1, 1);" &
            "INSERT INTO [qStage] ([StageDescription], [StageIsActive]) VALUES ('Open', 1);" &
            "INSERT INTO [qReferral] ([ReferralDescription], [ReferralIsActive]) VALUES ('Web', 1);" &
            "INSERT INTO [qPayment] ([PaymentDescription], [PaymentIsActive]) VALUES ('30 days', 1);" &
            "INSERT INTO [qTradingNames] ([TradingNameCode], [TradingNameDescription], [CompanyID]) VALUES ('W', 'Welda', 1);" &
            "INSERT INTO [qQuote] ([QuoteNo], [QuoteDateTime], [QuoteEstSuccessRate], [QuoteColourLetterHead], [QuotePrintTermsConditions], [QuoteIsVerbal], [QuoteIsActive], [StageID], [ReferralID], [PaymentID], [TradingNameID], [qQuoteCustomerCompanyCompanyID], [qCustomerContactContactID], [qEmployeeContactContactID]) VALUES ('Q-1', '2024-05-01 10:00:00', 50, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1, 1);" &
            "INSERT INTO [qQuoteFollowup] ([QuoteFollowupNote], [QuoteID]) VALUES ('Call', 1);" &
            "INSERT INTO [qQuoteSection] ([QuoteSectionCode], [QuoteSectionDesc]) VALUES ('A', 'Frame');" &
            "INSERT INTO [qQuoteItem] ([QuoteItemDescription], [QuoteItemPrice], [QuoteItemQty], [ItemID], [QuoteSectionID], [QuoteID]) VALUES ('Beam', 10, 1, 1, 1, 1);")
    End Sub

    ''' <summary>Sets the stored search values a view adapter's Fill(DataSet) and FillPage(DataSet, ...) read.</summary>
    Private Shared Function WithCriteria(ByVal adapter As IDataAdapter, ParamArray values As Object()) As IDataAdapter
        ' Values are matched to fill parameters by position, so they must come in the adapter's
        ' parameter order. Passing more values than the adapter has parameters raises an index
        ' error. Fewer leaves the remaining parameters as they were.
        For i As Integer = 0 To values.Length - 1
            adapter.GetFillParameters()(i).Value = values(i)
        Next
        ' The same adapter is returned, so the call can sit inline in an array initializer.
        Return adapter
    End Function

    <Fact>
    Public Sub PlainDataSetReceivesTheRows()
        ' A fresh database for each test keeps every seeded ID at 1 and the attachment's ForeignID
        ' at 7. The search values below depend on those numbers.
        TestDatabase.Create()
        SeedOneOfEach()
        ' These adapters are only checked through Fill(DataSet), with no search values set.
        Dim fillOnly As IDataAdapter() = {
            New qPaymentDataAdapter(), New qQuoteDataAdapter(), New qQuoteFollowupDataAdapter(), New qQuoteSectionDataAdapter(),
            New qStageDataAdapter(), New qTradingNamesDataAdapter(), New xAddressTypesDataAdapter(), New xAddressesDataAdapter(),
            New xAttachmentDataAdapter(), New xAttachmentTypeDataAdapter(), New xCompanyTypesDataAdapter(), New xConfigurationsDataAdapter(),
            New xCountriesDataAdapter(), New xDepartmentDataAdapter(), New xLicenseServerDataAdapter(), New xLicensesDataAdapter(),
            New xStatesDataAdapter()}
        ' Each criterion is chosen to hit a seeded row: 7 is the attachment's ForeignID, and
        ' "Draw" and "20" are the leading text of the seeded attachment type and postcode. The
        ' test expects rows back for them. Adapters not wrapped in WithCriteria are filled with
        ' their parameters as constructed.
        Dim paged As IDataAdapter() = {
            WithCriteria(New sAttachmentDataAdapter(), 7), WithCriteria(New vwSaluteDataAdapter(), "Mr"),
            WithCriteria(New vwAttachmentDataAdapter(), 7), WithCriteria(New vwAttachmentTypeDataAdapter(), "Draw"),
            WithCriteria(New vwContactsDataAdapter(), "C1", "", "", 1), WithCriteria(New vwDepartmentDataAdapter(), "", "Sales"),
            WithCriteria(New vwItemByItemCodeDataAdapter(), "PIPE"), New vwItemTypeDataAdapter(), New vwLeadTimeDataAdapter(),
            WithCriteria(New vwPostcodesDataAdapter(), "20"), WithCriteria(New vwQuoteByQuoteIDDataAdapter(), 1L),
            WithCriteria(New vwQuoteReportDataAdapter(), 1L), WithCriteria(New vwReferralDataAdapter(), "Web"),
            WithCriteria(New vwStageDataAdapter(), "Open"), WithCriteria(New vwStatusDataAdapter(), "Open"),
            New vwUserContactDataAdapter(), WithCriteria(New vwUsersDataAdapter(), "", "", True)}

        ' Each failing call is listed by adapter, so one run shows them all.
        Dim failures As New List(Of String)
        ' The loop variable is Object, so the Fill and FillPage calls below are bound at run time.
        ' That is what lets one loop call FillPage, which IDataAdapter does not declare, on every
        ' adapter class.
        For Each adapter As Object In fillOnly.Concat(paged)
            ' Adapters found in the paged array run twice, Fill then FillPage. All others run Fill
            ' only.
            For Each page As Boolean In If(paged.Contains(adapter), {False, True}, {False})
                Dim name As String = adapter.GetType().Name & If(page, ".FillPage", ".Fill")
                ' A new DataSet for every call means each check sees only what that one call
                ' added.
                Dim ds As New DataSet()
                Try
                    ' FillPage is given 0 and 10, a window that covers the single seeded row of
                    ' each view.
                    If page Then adapter.FillPage(ds, 0, 10) Else adapter.Fill(ds)
                    ' All returns True for a DataSet with no tables, so a call that adds no table
                    ' at all is also reported as "no rows".
                    If ds.Tables.Cast(Of DataTable)().All(Function(t) t.Rows.Count = 0) Then failures.Add(name & ": no rows")
                Catch ex As Exception
                    ' Only the exception's type name is kept, so the loop goes on and the message
                    ' still shows which call failed and how.
                    failures.Add(name & ": " & ex.GetType().Name)
                End Try
            Next
        Next
        ' Failures are joined one per line into the assertion message, so one failed run names
        ' every failing adapter call.
        Assert.True(failures.Count = 0, String.Join(Environment.NewLine, failures))
    End Sub
End Class
