Imports WeldaTra

Public Class CompaniesContactsTests
    ''' <summary>Parent rows of other areas: company types 1 (shown) and 2 (hidden), salutation 1, department 1, users 1 and 2.</summary>
    Private Shared Sub CreateWithParents()
        ' Every test calls this first, and the tests use the literal IDs 1 and 2 for company type,
        ' salutation, department, privilege and user, so the VALUES order here decides which row
        ' each ID names: type 1 is the shown "Customer" type and type 2 the hidden "Supplier"
        ' type.
        TestDatabase.Create()
        TestDatabase.Execute("INSERT INTO [xCompanyTypes] ([CompanyTypeName], [CompanyTypeShow]) VALUES ('Customer', 1), ('Supplier', 0);" &
            "INSERT INTO [xSalutation] ([SalutationName]) VALUES ('Mr');" &
            "INSERT INTO [xDepartment] ([DepartmentCode], [DepartmentName]) VALUES ('SAL', 'Sales');" &
            "INSERT INTO [xPrivileges] ([PrivilegeDescription], [PrivilegeLevel]) VALUES ('Admin', 1);" &
            "INSERT INTO [xUsers] ([UserName], [UserPassword], [UserIsActive], [PrivilegeID]) VALUES ('bob', 'pw', 1, 1), ('amy', 'pw', 1, 1)")
    End Sub

    ''' <summary>
    ''' Saves one company through xCompaniesDataAdapter and returns its key, which is read from the
    ''' row after Update. The helper therefore depends on Update writing the generated CompanyID
    ''' back into the row. Every company gets the same fixed CompanyDate, and the round-trip tests
    ''' compare against that date.
    ''' </summary>
    Private Shared Function AddCompany(ByVal code As String, ByVal name As String, Optional ByVal typeID As Long = 1, Optional ByVal active As Boolean = True) As Long
        Dim ds As New xCompaniesDataSet()
        Dim row As xCompaniesDataSet.xCompaniesRow = ds.xCompanies.NewxCompaniesRow()
        row.CompanyCode = code
        row.CompanyName = name
        row.CompanyDate = New Date(2024, 3, 15)
        row.CompanyIsActive = active
        row.CompanyTypeID = typeID
        ds.xCompanies.AddxCompaniesRow(row)
        Dim adapter As New xCompaniesDataAdapter()
        adapter.Update(ds)
        Return row.CompanyID
    End Function

    ''' <summary>
    ''' Adds the row to the caller's data set without saving it, so a caller can set more columns
    ''' (email, picture) before its own Update. SalutationID 1 and DepartmentID 1 point at the
    ''' parent rows from CreateWithParents.
    ''' </summary>
    Private Shared Function NewContact(ByVal ds As xContactsDataSet, ByVal companyID As Long, ByVal code As String, ByVal first As String, ByVal last As String, Optional ByVal active As Boolean = True) As xContactsDataSet.xContactsRow
        Dim row As xContactsDataSet.xContactsRow = ds.xContacts.NewxContactsRow()
        row.ContactCode = code
        row.ContactFirstName = first
        row.ContactLastName = last
        row.ContactIsActive = active
        row.SalutationID = 1
        row.CompanyID = companyID
        row.DepartmentID = 1
        ds.xContacts.AddxContactsRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Saves one contact through NewContact and returns the key that Update wrote back, the same
    ''' way AddCompany does.
    ''' </summary>
    Private Shared Function AddContact(ByVal companyID As Long, ByVal code As String, ByVal first As String, ByVal last As String, Optional ByVal active As Boolean = True) As Long
        Dim ds As New xContactsDataSet()
        Dim row As xContactsDataSet.xContactsRow = NewContact(ds, companyID, code, first, last, active)
        Dim adapter As New xContactsDataAdapter()
        adapter.Update(ds)
        Return row.ContactID
    End Function

    ''' <summary>
    ''' Links a contact to a user and returns the new UserContactID. Later tests pass 99 for either
    ''' argument to trigger the foreign-key exceptions.
    ''' </summary>
    Private Shared Function AddUserContact(ByVal contactID As Long, ByVal userID As Long) As Long
        Dim ds As New qUserContactDataSet()
        Dim row As qUserContactDataSet.qUserContactRow = ds.qUserContact.NewqUserContactRow()
        row.ContactID = contactID
        row.UserID = userID
        ds.qUserContact.AddqUserContactRow(row)
        Dim adapter As New qUserContactDataAdapter()
        adapter.Update(ds)
        Return row.UserContactID
    End Function

    <Fact>
    Public Sub CompaniesRoundTripThroughAdapter()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme", 1)
        Dim beta As Long = AddCompany("BE2", "Beta", 2)
        ' Later paging and ordering checks assume keys grow in insert order, so this pins that
        ' down first.
        Assert.True(acme > 0 AndAlso beta > acme)
        Dim adapter As New xCompaniesDataAdapter()

        Dim ds As New xCompaniesDataSet()
        ' FillByCompanyID returns a Boolean for found or not found. The key-only Fill overload
        ' used in MissingKeysThrowNotFound throws instead.
        Assert.True(adapter.FillByCompanyID(ds, acme))
        Dim row As xCompaniesDataSet.xCompaniesRow = ds.xCompanies(0)
        Assert.Equal("AC1", row.CompanyCode)
        Assert.Equal("Acme", row.CompanyName)
        Assert.Equal(New Date(2024, 3, 15), row.CompanyDate)
        Assert.True(row.CompanyIsActive)
        Assert.Equal(1L, row.CompanyTypeID)

        Dim byType As New xCompaniesDataSet()
        ' Beta is the only type 2 company, so the set must hold exactly one row.
        adapter.FillByCompanyTypeID(byType, 2)
        Assert.Equal(1, byType.xCompanies.Count)
        Assert.Equal(beta, byType.xCompanies(0).CompanyID)
        Dim typePage As New xCompaniesDataSet()
        ' Arguments are type ID, start index and page size. Start 0 with size 5 returns every type
        ' 1 company, and the only one is Acme.
        adapter.FillPageByCompanyTypeID(typePage, 1, 0, 5)
        Assert.Equal(acme, typePage.xCompanies(0).CompanyID)
        Assert.Equal(1, adapter.GetRecordCountByCompanyTypeID(1))
        Dim page As New xCompaniesDataSet()
        ' With two companies, start 1 and size 1 skips Acme and returns only Beta.
        adapter.FillPage(page, 1, 1)
        Assert.Equal(1, page.xCompanies.Count)
        Assert.Equal("Beta", page.xCompanies(0).CompanyName)
        Assert.Equal(2, adapter.GetRecordCount())
        Using reader As New xCompaniesDataReader()
            Dim r As IDataReader = reader.OpenByCompanyID(beta)
            Assert.True(r.Read())
            ' Column 1 of the reader is the company code, so this expects "BE2".
            Assert.Equal("BE2", r.GetString(1))
        End Using

        ' This row came from the FillByCompanyID set above, so saving that set updates Acme in
        ' place. The following Fill then sees the new name on the first row.
        row.CompanyName = "Acme Ltd"
        adapter.Update(ds)
        Dim all As New xCompaniesDataSet()
        adapter.Fill(all)
        Assert.Equal("Acme Ltd", all.xCompanies(0).CompanyName)
        ' After Acme is deleted, only Beta remains, so the count drops from 2 to 1.
        all.xCompanies(0).Delete()
        adapter.Update(all)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub CompaniesViewMatchesCodeNameTypeAndShow()
        CreateWithParents()
        Dim acme As Long = AddCompany("XAC1", "Acme Steel", 1)
        AddCompany("XAC2", "Acme Pipes", 1)
        AddCompany("XAC3", "Acme Hidden", 2)
        AddCompany("XAC4", "Acme Closed", 1, False)
        Dim adapter As New vwCompaniesDataAdapter()

        Dim ds As New vwCompaniesDataSet()
        ' Arguments are code, name, type name, active and shown. XAC3 fails on type and show, and
        ' XAC4 fails on active, which leaves XAC1 and XAC2. "AC" still matches "XAC1", so the code
        ' match is not prefix-only.
        adapter.Fill(ds, "AC", "Acme", "Cust", True, True)
        Assert.Equal(2, ds.xCompanies.Count)
        ' Ordered by CompanyName by default.
        Assert.Equal("Acme Pipes", ds.xCompanies(0).CompanyName)
        Assert.Equal("Customer", ds.xCompanies(1).CompanyTypeName)
        Assert.Equal(acme, ds.xCompanies(1).CompanyID)
        Assert.Equal(New Date(2024, 3, 15), ds.xCompanies(1).CompanyDate)
        Assert.Equal(2, adapter.GetRecordCount("AC", "Acme", "Cust", True, True))
        ' Empty text arguments match every company. Active False with shown True matches only
        ' XAC4, the inactive type 1 company.
        Assert.Equal(1, adapter.GetRecordCount("", "", "", False, True))

        Dim page As New vwCompaniesDataSet()
        ' Active, shown companies named like "Acme" are Acme Pipes and Acme Steel in name order.
        ' Start 1 skips Pipes, so one row, Steel, remains.
        adapter.FillPage(page, "", "Acme", "", True, True, 1, 5)
        Assert.Equal(1, page.xCompanies.Count)
        Assert.Equal("Acme Steel", page.xCompanies(0).CompanyName)
        Dim hidden As New vwCompaniesDataSet()
        ' Shown False selects the hidden Supplier type, whose only company is XAC3.
        adapter.Fill(hidden, "", "", "Supp", True, False)
        Assert.Equal("XAC3", hidden.xCompanies(0).CompanyCode)
    End Sub

    <Fact>
    Public Sub CompanySelectionMatchesExactCodeAndName()
        CreateWithParents()
        Dim first As Long = AddCompany("ACM", "Acme")
        Dim second As Long = AddCompany("ACM", "Acme")
        AddCompany("ACM", "Acme Pty")
        Dim adapter As New sCompaniesDataAdapter()
        ' Ordering by CompanyID makes the two identical "ACM"/"Acme" rows come back in insert
        ' order, which the index checks below rely on.
        adapter.Order.Add(New sCompaniesDataAdapter.OrderAttribute(sCompaniesDataAdapter.Attribute.CompanyID))

        Dim ds As New sCompaniesDataSet()
        ' The name must match exactly: "Acme Pty" shares the code and the "Acme" start but is left
        ' out, so the count is 2, not 3.
        adapter.Fill(ds, "ACM", "Acme")
        Assert.Equal(2, ds.xCompanies.Count)
        Assert.Equal(first, ds.xCompanies(0).CompanyID)
        Assert.Equal(2, adapter.GetRecordCount("ACM", "Acme"))
        Dim page As New sCompaniesDataSet()
        ' Of the two exact matches ordered by ID, start 1 skips the first and returns the second.
        adapter.FillPage(page, "ACM", "Acme", 1, 5)
        Assert.Equal(1, page.xCompanies.Count)
        Assert.Equal(second, page.xCompanies(0).CompanyID)
        Using reader As New sCompaniesDataReader()
            Dim r As IDataReader = reader.Open("ACM", "Acme Pty")
            Assert.True(r.Read())
            ' The third company was inserted right after the second one, so its key is second + 1.
            ' Column 0 holds the ID, and the single matching row is followed by no other.
            Assert.Equal(second + 1, r.GetInt64(0))
            Assert.False(r.Read())
        End Using
    End Sub

    <Fact>
    Public Sub ContactsRoundTripThroughAdapterWithPicture()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme")
        Dim beta As Long = AddCompany("BE2", "Beta")
        ' A 300-byte buffer filled with i * 7 mod 256, so the values wrap and vary. For example, i
        ' = 37 gives 259 mod 256 = 3. A truncated or reordered blob would fail the equality
        ' checks.
        Dim picture(299) As Byte
        For i As Integer = 0 To picture.Length - 1
            picture(i) = CByte((i * 7) Mod 256)
        Next
        Dim ds As New xContactsDataSet()
        Dim added As xContactsDataSet.xContactsRow = NewContact(ds, acme, "C1", "Ann", "Lee")
        added.ContactEmail = "ann@acme.test"
        ' The picture is set on the unsaved row so that it goes into the database with the first
        ' insert.
        added.ContactPicture = picture
        Dim adapter As New xContactsDataAdapter()
        adapter.Update(ds)
        Dim ann As Long = added.ContactID
        Dim bob As Long = AddContact(beta, "C2", "Bob", "Ray")
        Assert.True(ann > 0 AndAlso bob > ann)

        Dim read As New xContactsDataSet()
        ' Reading Ann back by key shows that text, the foreign key and all 300 picture bytes
        ' survive the insert.
        Assert.True(adapter.FillByContactID(read, ann))
        Dim row As xContactsDataSet.xContactsRow = read.xContacts(0)
        Assert.Equal("Ann", row.ContactFirstName)
        Assert.Equal("ann@acme.test", row.ContactEmail)
        Assert.Equal(acme, row.CompanyID)
        Assert.Equal(picture, row.ContactPicture)

        Dim byCompany As New xContactsDataSet()
        adapter.FillByCompanyID(byCompany, beta)
        Assert.Equal(bob, byCompany.xContacts(0).ContactID)
        Assert.Equal(1, adapter.GetRecordCountByCompanyID(beta))
        Dim companyPage As New xContactsDataSet()
        ' Arguments are company ID, start and page size. Acme has only Ann, so start 0 with size 1
        ' returns her.
        adapter.FillPageByCompanyID(companyPage, acme, 0, 1)
        Assert.Equal(ann, companyPage.xContacts(0).ContactID)
        Dim bySalutation As New xContactsDataSet()
        adapter.FillBySalutationID(bySalutation, 1)
        Assert.Equal(2, bySalutation.xContacts.Count)
        Assert.Equal(2, adapter.GetRecordCountBySalutationID(1))
        Dim byDepartment As New xContactsDataSet()
        ' Both contacts are in department 1. Start 1 with size 1 skips Ann and returns Bob.
        adapter.FillPageByDepartmentID(byDepartment, 1, 1, 1)
        Assert.Equal(bob, byDepartment.xContacts(0).ContactID)
        Assert.Equal(2, adapter.GetRecordCountByDepartmentID(1))
        Dim page As New xContactsDataSet()
        adapter.FillPage(page, 1, 5)
        ' Start 1 skips Ann, so the first row on this page is Bob.
        Assert.Equal("Bob", page.xContacts(0).ContactFirstName)

        ' The picture survives an update of another column, byte for byte.
        row.ContactLastName = "Long"
        adapter.Update(read)
        Dim all As New xContactsDataSet()
        adapter.Fill(all)
        Assert.Equal(2, all.xContacts.Count)
        Assert.Equal("Long", all.xContacts(0).ContactLastName)
        Assert.Equal(picture, all.xContacts(0).ContactPicture)
        ' Index 1 is Bob, the second contact filled. Deleting him leaves only Ann, so the count is
        ' 1.
        all.xContacts(1).Delete()
        adapter.Update(all)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ContactsViewMatchesCompanyCodeAndNames()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme")
        Dim ann As Long = AddContact(acme, "C1", "Annabel", "Lee")
        AddContact(acme, "C1", "Anne", "Leeds")
        AddContact(acme, "C1", "Annie", "Lee", False)
        AddContact(acme, "C2", "Anna", "Lee")
        Dim adapter As New vwContactsDataAdapter()
        ' Ordering by ContactID keeps the expected Annabel-then-Anne order stable.
        adapter.Order.Add(New vwContactsDataAdapter.OrderAttribute(vwContactsDataAdapter.Attribute.ContactID))

        Dim ds As New vwContactsDataSet()
        ' Four contacts belong to Acme. Annie is skipped although code, name and last name all
        ' match, and she differs only by being inactive. Anna is skipped for code C2. "Leeds"
        ' still matches "Lee". The company ID is passed as Integer, hence CInt.
        adapter.Fill(ds, "C1", "Ann", "Lee", CInt(acme))
        Assert.Equal(2, ds.xContacts.Count)
        Assert.Equal(ann, ds.xContacts(0).ContactID)
        Assert.Equal("Mr", ds.xContacts(0).SalutationName)
        Assert.Equal(1L, ds.xContacts(0).DepartmentID)
        Assert.Equal(2, adapter.GetRecordCount("C1", "Ann", "Lee", CInt(acme)))
        Dim page As New vwContactsDataSet()
        ' Empty name arguments match every active C1 contact, which gives Annabel and Anne. Start
        ' 1 skips Annabel.
        adapter.FillPage(page, "C1", "", "", CInt(acme), 1, 5)
        Assert.Equal(1, page.xContacts.Count)
        Assert.Equal("Leeds", page.xContacts(0).ContactLastName)
        Using reader As New vwContactsDataReader()
            Dim r As IDataReader = reader.Open("C2", "", "", CInt(acme))
            Assert.True(r.Read())
            ' Column 3 of this reader is the contact's first name.
            Assert.Equal("Anna", r.GetString(3))
            Assert.False(r.Read())
        End Using
    End Sub

    <Fact>
    Public Sub CompanyInfoContactsListsOneCompanysContacts()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme")
        Dim beta As Long = AddCompany("BE2", "Beta")
        Dim ann As Long = AddContact(acme, "C1", "Ann", "Lee")
        Dim amy As Long = AddContact(acme, "C2", "Amy", "Ray")
        AddContact(acme, "C3", "Old", "Gone", False)
        AddContact(beta, "C4", "Bob", "Bee")
        Dim adapter As New vwCompanyInfoContactsDataAdapter()

        Dim ds As New vwCompanyInfoContactsDataSet()
        ' The second argument is the active flag. Acme's active contacts are Ann and Amy, while
        ' Old is inactive and Bob belongs to Beta, so two rows come back with Ann first.
        adapter.Fill(ds, CInt(acme), True)
        Assert.Equal(2, ds.xContacts.Count)
        Assert.Equal(ann, ds.xContacts(0).ContactID)
        Assert.Equal("Mr", ds.xContacts(0).SalutationName)
        Assert.Equal(2, adapter.GetRecordCount(CInt(acme), True))
        ' Active False counts only Acme's inactive contact, Old.
        Assert.Equal(1, adapter.GetRecordCount(CInt(acme), False))
        Dim page As New vwCompanyInfoContactsDataSet()
        ' Start 1 skips Ann, so the one row left on the page is Amy.
        adapter.FillPage(page, CInt(acme), True, 1, 5)
        Assert.Equal(1, page.xContacts.Count)
        Assert.Equal(amy, page.xContacts(0).ContactID)
    End Sub

    <Fact>
    Public Sub UserContactsRoundTripThroughAdapter()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme")
        Dim ann As Long = AddContact(acme, "C1", "Ann", "Lee")
        Dim bob As Long = AddContact(acme, "C2", "Bob", "Ray")
        Dim first As Long = AddUserContact(ann, 1)
        Dim second As Long = AddUserContact(bob, 1)
        ' Both links belong to user 1. The ordering checks below rely on first preceding second.
        Assert.True(first > 0 AndAlso second > first)
        Dim adapter As New qUserContactDataAdapter()

        Dim ds As New qUserContactDataSet()
        Assert.True(adapter.FillByUserContactID(ds, second))
        Assert.Equal(bob, ds.qUserContact(0).ContactID)
        Assert.Equal(1L, ds.qUserContact(0).UserID)
        Dim byContact As New qUserContactDataSet()
        adapter.FillByContactID(byContact, ann)
        Assert.Equal(first, byContact.qUserContact(0).UserContactID)
        Assert.Equal(1, adapter.GetRecordCountByContactID(ann))
        Dim byUser As New qUserContactDataSet()
        ' Arguments are user ID, start and size. Skipping one of user 1's two links leaves the
        ' second.
        adapter.FillPageByUserID(byUser, 1, 1, 1)
        Assert.Equal(second, byUser.qUserContact(0).UserContactID)
        Assert.Equal(2, adapter.GetRecordCountByUserID(1))
        Dim page As New qUserContactDataSet()
        ' Start 0 with size 1 returns only the first link.
        adapter.FillPage(page, 0, 1)
        Assert.Equal(first, page.qUserContact(0).UserContactID)
        Using reader As New qUserContactDataReader()
            Dim r As IDataReader = reader.OpenByContactID(bob)
            Assert.True(r.Read())
            Assert.Equal(second, r.GetInt64(0))
        End Using

        ' Moving the link to user 2 and saving means user 2 now has exactly one link.
        ds.qUserContact(0).UserID = 2
        adapter.Update(ds)
        Assert.Equal(1, adapter.GetRecordCountByUserID(2))
        Dim all As New qUserContactDataSet()
        adapter.Fill(all)
        ' Deleting one of the two links leaves a total of 1.
        all.qUserContact(0).Delete()
        adapter.Update(all)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub UserContactsViewJoinsContactNames()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme")
        Dim ann As Long = AddContact(acme, "C1", "Ann", "Lee")
        Dim bob As Long = AddContact(acme, "C2", "Bob", "Ray")
        Dim first As Long = AddUserContact(ann, 1)
        Dim second As Long = AddUserContact(bob, 2)
        Dim adapter As New vwUserContactDataAdapter()
        ' The adapter and the reader each keep their own Order list, so the reader gets its own
        ' ordering below.
        adapter.Order.Add(New vwUserContactDataAdapter.OrderAttribute(vwUserContactDataAdapter.Attribute.UserContactID))

        Dim ds As New vwUserContactDataSet()
        adapter.Fill(ds)
        Assert.Equal(2, ds.qUserContact.Count)
        Assert.Equal(first, ds.qUserContact(0).UserContactID)
        Assert.Equal("Lee", ds.qUserContact(0).ContactLastName)
        Assert.Equal(2, adapter.GetRecordCount())
        Dim page As New vwUserContactDataSet()
        ' Ordered by UserContactID, start 1 skips Ann's link and leaves Bob's.
        adapter.FillPage(page, 1, 5)
        Assert.Equal(1, page.qUserContact.Count)
        Assert.Equal("Bob", page.qUserContact(0).ContactFirstName)
        Using reader As New vwUserContactDataReader()
            ' With this ordering, the second row read is Bob's link, whose column 0 is its
            ' UserContactID.
            reader.Order.Add(New vwUserContactDataReader.OrderAttribute(vwUserContactDataReader.Attribute.UserContactID))
            Dim r As IDataReader = reader.Open()
            Assert.True(r.Read())
            Assert.True(r.Read())
            Assert.Equal(second, r.GetInt64(0))
        End Using
    End Sub

    <Fact>
    Public Sub MissingKeysThrowNotFound()
        CreateWithParents()
        ' Key 99 is never created in these tests. Each key-only Fill overload throws its adapter's
        ' NotFound exception rather than returning False like the FillBy methods.
        Assert.Throws(Of xCompaniesDataAdapter.xCompaniesNotFoundException)(Sub() Call New xCompaniesDataAdapter().Fill(New xCompaniesDataSet(), 99L))
        Assert.Throws(Of xContactsDataAdapter.xContactsNotFoundException)(Sub() Call New xContactsDataAdapter().Fill(New xContactsDataSet(), 99L))
        Assert.Throws(Of qUserContactDataAdapter.qUserContactNotFoundException)(Sub() Call New qUserContactDataAdapter().Fill(New qUserContactDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub MissingParentsThrowForeignKeyNotFound()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme")
        Dim ann As Long = AddContact(acme, "C1", "Ann", "Lee")
        ' Each insert points at a missing parent: company type 99, company 99, contact 99 or user
        ' 99. Each must raise the exception named for that parent table.
        Assert.Throws(Of xCompaniesDataAdapter.xCompanyTypesForeignKeyNotFoundException)(Sub() AddCompany("ZZ", "Nowhere", 99))
        Assert.Throws(Of xContactsDataAdapter.xCompaniesForeignKeyNotFoundException)(Sub() AddContact(99, "C9", "No", "Company"))
        Assert.Throws(Of qUserContactDataAdapter.xContactsForeignKeyNotFoundException)(Sub() AddUserContact(99, 1))
        Assert.Throws(Of qUserContactDataAdapter.xUsersForeignKeyNotFoundException)(Sub() AddUserContact(ann, 99))
        ' Each failed insert was rolled back.
        Assert.Equal(1, New xCompaniesDataAdapter().GetRecordCount())
        ' After the four failed inserts, only the contact from this test's setup remains, and
        ' there are no user links.
        Assert.Equal(1, New xContactsDataAdapter().GetRecordCount())
        Assert.Equal(0, New qUserContactDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub CompanyWithChildrenCannotBeDeleted()
        CreateWithParents()
        ' Addresses and items need suburb, state, address type, postcode, country, warranty and
        ' lead time rows. These give each of those an ID of 1 for the child inserts below.
        TestDatabase.Execute("INSERT INTO [xSuburbs] ([SuburbName]) VALUES ('Town'); INSERT INTO [xStates] ([StateName]) VALUES ('State');" &
            "INSERT INTO [xAddressTypes] ([AddressTypeName], [AddressTypeShow]) VALUES ('Post', 1); INSERT INTO [xPostcodes] ([PostcodeNumber]) VALUES ('2000');" &
            "INSERT INTO [xCountries] ([CountryCode], [CountryName]) VALUES ('AU', 'Australia'); INSERT INTO [qWarranty] ([WarrantyDescription], [WarrantyIsActive]) VALUES ('1y', 1);" &
            "INSERT INTO [qLeadTime] ([LeadTimeDescription], [LeadTimeIsActive]) VALUES ('1w', 1)")
        ' Each entry pairs an insert of one child row, whose @p0 takes the company's ID, with the
        ' exception the company adapter must throw when a company with that child is deleted.
        Dim children As New Dictionary(Of String, Type) From {
            {"INSERT INTO [xContacts] ([ContactCode], [ContactFirstName], [ContactLastName], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID]) VALUES ('C1', 'Ann', 'Lee', 1, 1, @p0, 1)", GetType(xCompaniesDataAdapter.xContactsInvalidDeleteException)},
            {"INSERT INTO [xAddresses] ([AddressLine1], [AddressLine2], [SuburbID], [StateID], [AddressTypeID], [PostcodeID], [CountryID], [CompanyID]) VALUES ('1 Main St', '', 1, 1, 1, 1, 1, @p0)", GetType(xCompaniesDataAdapter.xAddressesInvalidDeleteException)},
            {"INSERT INTO [qTradingNames] ([TradingNameCode], [TradingNameDescription], [CompanyID]) VALUES ('T1', 'Trading', @p0)", GetType(xCompaniesDataAdapter.qTradingNamesInvalidDeleteException)},
            {"INSERT INTO [qItem] ([ItemCode], [ItemDescription], [ItemIsActive], [ItemIsTaxable], [CompanyID], [WarrantyID], [LeadTimeID]) VALUES ('I1', 'Item', 1, 1, @p0, 1, 1)", GetType(xCompaniesDataAdapter.qItemInvalidDeleteException)}}
        Dim adapter As New xCompaniesDataAdapter()
        For Each child As KeyValuePair(Of String, Type) In children
            ' A fresh company per child means each delete attempt sees exactly one kind of child.
            ' Duplicate codes are accepted, as CompanySelectionMatchesExactCodeAndName shows.
            Dim id As Long = AddCompany("AC", "Acme")
            TestDatabase.Execute(child.Key, id)
            Dim ds As New xCompaniesDataSet()
            adapter.Fill(ds, id)
            ds.xCompanies(0).Delete()
            ' Record.Exception catches whatever Update throws, so the exact type can be compared
            ' with the dictionary value.
            Assert.IsType(child.Value, Record.Exception(Sub() adapter.Update(ds)))
            ' The failed delete must leave the company in the database.
            Assert.True(adapter.FillByCompanyID(New xCompaniesDataSet(), id))
        Next

        ' A contact still linked to a user cannot be deleted either.
        Dim contact As New xContactsDataSet()
        Dim contacts As New xContactsDataAdapter()
        ' Company 1 is the first company this test added. The contact found here is the child row
        ' inserted for it in the loop.
        contacts.FillByCompanyID(contact, 1)
        AddUserContact(contact.xContacts(0).ContactID, 1)
        contact.xContacts(0).Delete()
        Assert.Throws(Of xContactsDataAdapter.qUserContactInvalidDeleteException)(Sub() contacts.Update(contact))
    End Sub

    <Fact>
    Public Sub RowsChangedSinceReadThrowDataChanged()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme")
        Dim ann As Long = AddContact(acme, "C1", "Ann", "Lee")
        Dim link As Long = AddUserContact(ann, 1)

        Dim companies As New xCompaniesDataSet()
        Dim companyAdapter As New xCompaniesDataAdapter()
        companyAdapter.Fill(companies, acme)
        Dim contacts As New xContactsDataSet()
        Dim contactAdapter As New xContactsDataAdapter()
        contactAdapter.Fill(contacts, ann)
        Dim links As New qUserContactDataSet()
        Dim linkAdapter As New qUserContactDataAdapter()
        linkAdapter.Fill(links, link)
        ' These statements change every row behind the loaded data sets. For the company and
        ' contact, they touch a different column from the one edited next.
        TestDatabase.Execute("UPDATE [xCompanies] SET [CompanyName] = 'Other'; UPDATE [xContacts] SET [ContactFax] = '555'; UPDATE [qUserContact] SET [UserID] = 2")

        ' Update is still refused even though CompanyNote was not the column changed in the
        ' database, so the check covers the row as a whole.
        companies.xCompanies(0).CompanyNote = "mine"
        Assert.Throws(Of xCompaniesDataAdapter.xCompaniesDataChangedException)(Sub() companyAdapter.Update(companies))
        contacts.xContacts(0).ContactNote = "mine"
        Assert.Throws(Of xContactsDataAdapter.xContactsDataChangedException)(Sub() contactAdapter.Update(contacts))
        ' A delete of a row changed since it was read is refused the same way as an edit.
        links.qUserContact(0).Delete()
        Assert.Throws(Of qUserContactDataAdapter.qUserContactDataChangedException)(Sub() linkAdapter.Update(links))
    End Sub

    <Fact>
    Public Sub FiltersNarrowTheViews()
        CreateWithParents()
        Dim acme As Long = AddCompany("AC1", "Acme")
        Dim beta As Long = AddCompany("AC2", "Acme")
        Dim ann As Long = AddContact(acme, "C1", "Ann", "Lee")
        Dim amy As Long = AddContact(acme, "C1", "Amy", "Lee")
        AddUserContact(ann, 1)
        Dim amyLink As Long = AddUserContact(amy, 2)

        Dim companies As New vwCompaniesDataAdapter()
        ' Filter is an SQL condition on the TM1 alias, added to the arguments given to Fill. Both
        ' companies are active and shown, and only AC2 passes the filter.
        companies.Filter = "TM1.[CompanyCode] = 'AC2'"
        Dim companySet As New vwCompaniesDataSet()
        companies.Fill(companySet, "", "", "", True, True)
        Assert.Equal(beta, companySet.xCompanies(0).CompanyID)
        Assert.Equal(1, companySet.xCompanies.Count)

        Dim selection As New sCompaniesDataAdapter()
        ' Code AC2 with name Acme already selects only Beta. The filter excluding Acme's key
        ' leaves that result unchanged.
        selection.Filter = "TM1.[CompanyID] <> " & acme
        Dim selectionSet As New sCompaniesDataSet()
        selection.Fill(selectionSet, "AC2", "Acme")
        Assert.Equal(beta, selectionSet.xCompanies(0).CompanyID)
        ' Filter and arguments must both hold. Acme fails the code match and Beta fails the
        ' filter, so the set is empty.
        selection.Filter = "TM1.[CompanyID] = " & acme
        Dim emptySet As New sCompaniesDataSet()
        selection.Fill(emptySet, "AC2", "Acme")
        Assert.Equal(0, emptySet.xCompanies.Count)

        Dim contacts As New vwContactsDataAdapter()
        ' Both C1 contacts match the arguments, and the filter keeps only Amy.
        contacts.Filter = "TM1.[ContactFirstName] = 'Amy'"
        Dim contactSet As New vwContactsDataSet()
        contacts.Fill(contactSet, "C1", "", "", CInt(acme))
        Assert.Equal(amy, contactSet.xContacts(0).ContactID)
        Assert.Equal(1, contactSet.xContacts.Count)

        Dim info As New vwCompanyInfoContactsDataAdapter()
        ' Both of Acme's active contacts match the arguments, and the filter keeps only Ann.
        info.Filter = "TM1.[ContactFirstName] = 'Ann'"
        Dim infoSet As New vwCompanyInfoContactsDataSet()
        info.Fill(infoSet, CInt(acme), True)
        Assert.Equal(ann, infoSet.xContacts(0).ContactID)
        Assert.Equal(1, infoSet.xContacts.Count)

        Dim users As New vwUserContactDataAdapter()
        ' Of the two links, only Amy's belongs to user 2.
        users.Filter = "TM1.[UserID] = 2"
        Dim userSet As New vwUserContactDataSet()
        users.Fill(userSet)
        Assert.Equal(amyLink, userSet.qUserContact(0).UserContactID)
        Assert.Equal(1, userSet.qUserContact.Count)
    End Sub
End Class
