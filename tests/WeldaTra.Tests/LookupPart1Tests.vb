Imports WeldaTra

''' <summary>Lookup tables, part 1: status, salutation, countries, states, suburbs, postcodes, departments, address types.</summary>
Public Class LookupPart1Tests

    ' ---- helpers: rows in through the project's own adapters ----

    Private Shared Function AddStatus(ByVal name As String) As Long
        ' Each Add helper inserts one row through the project's typed data set and adapter, which
        ' is the same path the tests later read back through. None of them checks for an existing
        ' row with the same value, so repeated calls add duplicates.
        Dim ds As New xStatusDataSet()
        ' NewxStatusRow gives a row shaped for the table but not yet in it; the row joins the
        ' table only through AddxStatusRow.
        Dim row As xStatusDataSet.xStatusRow = ds.xStatus.NewxStatusRow()
        row.StatusName = name
        ds.xStatus.AddxStatusRow(row)
        ' Call lets the statement use a just-created adapter without keeping it; one instance per
        ' insert is enough.
        Call New xStatusDataAdapter().Update(ds)
        ' The key is read after Update. The tests compare it with IDs that come back from later
        ' fills, so it must be the value the table holds.
        Return row.StatusID
    End Function

    Private Shared Function AddSalutation(ByVal name As String) As Long
        Dim ds As New xSalutationDataSet()
        Dim row As xSalutationDataSet.xSalutationRow = ds.xSalutation.NewxSalutationRow()
        row.SalutationName = name
        ds.xSalutation.AddxSalutationRow(row)
        Call New xSalutationDataAdapter().Update(ds)
        Return row.SalutationID
    End Function

    ''' <summary>
    ''' Code and name are set together because the country view tests search on both terms at once.
    ''' </summary>
    Private Shared Function AddCountry(ByVal code As String, ByVal name As String) As Long
        Dim ds As New xCountriesDataSet()
        Dim row As xCountriesDataSet.xCountriesRow = ds.xCountries.NewxCountriesRow()
        row.CountryCode = code
        row.CountryName = name
        ds.xCountries.AddxCountriesRow(row)
        Call New xCountriesDataAdapter().Update(ds)
        Return row.CountryID
    End Function

    Private Shared Function AddState(ByVal name As String) As Long
        Dim ds As New xStatesDataSet()
        Dim row As xStatesDataSet.xStatesRow = ds.xStates.NewxStatesRow()
        row.StateName = name
        ds.xStates.AddxStatesRow(row)
        Call New xStatesDataAdapter().Update(ds)
        Return row.StateID
    End Function

    Private Shared Function AddSuburb(ByVal name As String) As Long
        Dim ds As New xSuburbsDataSet()
        Dim row As xSuburbsDataSet.xSuburbsRow = ds.xSuburbs.NewxSuburbsRow()
        row.SuburbName = name
        ds.xSuburbs.AddxSuburbsRow(row)
        Call New xSuburbsDataAdapter().Update(ds)
        Return row.SuburbID
    End Function

    Private Shared Function AddPostcode(ByVal number As String) As Long
        Dim ds As New xPostcodesDataSet()
        Dim row As xPostcodesDataSet.xPostcodesRow = ds.xPostcodes.NewxPostcodesRow()
        row.PostcodeNumber = number
        ds.xPostcodes.AddxPostcodesRow(row)
        Call New xPostcodesDataAdapter().Update(ds)
        Return row.PostcodeID
    End Function

    ''' <summary>
    ''' Department rows carry a code and a name, and the department view searches on each of them.
    ''' </summary>
    Private Shared Function AddDepartment(ByVal code As String, ByVal name As String) As Long
        Dim ds As New xDepartmentDataSet()
        Dim row As xDepartmentDataSet.xDepartmentRow = ds.xDepartment.NewxDepartmentRow()
        row.DepartmentCode = code
        row.DepartmentName = name
        ds.xDepartment.AddxDepartmentRow(row)
        Call New xDepartmentDataAdapter().Update(ds)
        Return row.DepartmentID
    End Function

    ''' <summary>
    ''' show is stored as a Boolean column. The tests add both True and False to check that it
    ''' round-trips and that a filter on it separates the rows.
    ''' </summary>
    Private Shared Function AddAddressType(ByVal name As String, ByVal show As Boolean) As Long
        Dim ds As New xAddressTypesDataSet()
        Dim row As xAddressTypesDataSet.xAddressTypesRow = ds.xAddressTypes.NewxAddressTypesRow()
        row.AddressTypeName = name
        row.AddressTypeShow = show
        ds.xAddressTypes.AddxAddressTypesRow(row)
        Call New xAddressTypesDataAdapter().Update(ds)
        Return row.AddressTypeID
    End Function

    ''' <summary>A company (with its type) as parent for address and contact rows; returns CompanyID 1.</summary>
    Private Shared Function SeedCompany() As Long
        ' The literal CompanyTypeID 1 and the returned 1 only hold if these are the first rows in
        ' fresh tables. Call this once, right after TestDatabase.Create().
        TestDatabase.Execute("INSERT INTO [xCompanyTypes] ([CompanyTypeName], [CompanyTypeShow]) VALUES ('Client', 1)")
        TestDatabase.Execute("INSERT INTO [xCompanies] ([CompanyCode], [CompanyName], [CompanyIsActive], [CompanyTypeID]) VALUES ('C1', 'Acme', 1, 1)")
        Return 1
    End Function

    ' ---- one test per entity job ----

    <Fact>
    Public Sub VwStatusFindsStatusByName()
        ' Every test starts with TestDatabase.Create(), and its expected counts and IDs assume the
        ' tables hold only the rows that test adds.
        TestDatabase.Create()
        ' Of the three names, Open and Reopened contain "open" in different case, so the search
        ' ignores case and matches anywhere in the name.
        Dim openID As Long = AddStatus("Open")
        AddStatus("Closed")
        AddStatus("Reopened")
        Dim adapter As New vwStatusDataAdapter()

        Dim ds As New vwStatusDataSet()
        adapter.Fill(ds, "open")
        ' Results are ordered by name, Open before Reopened; openID is at row 0 only because of
        ' that order.
        Assert.Equal(New String() {"Open", "Reopened"}, Names(ds.xStatus, "StatusName"))
        Assert.Equal(openID, CLng(ds.xStatus.Rows(0)("StatusID")))
        ' GetRecordCount takes the same search term as Fill and counts the 2 matches, not all 3
        ' rows.
        Assert.Equal(2, adapter.GetRecordCount("open"))

        Dim page As New vwStatusDataSet()
        ' Worked example: with an empty term all three rows qualify, in name order Closed, Open,
        ' Reopened. Skipping 1 row and taking 1 gives Open.
        adapter.FillPage(page, "", 1, 1)
        Assert.Equal(New String() {"Open"}, Names(page.xStatus, "StatusName"))
    End Sub

    <Fact>
    Public Sub XSalutationRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xSalutationDataAdapter()
        ' Mr is added first, so it is row 0 and Ms is row 1 in the full fill below.
        Dim mrID As Long = AddSalutation("Mr")
        Dim msID As Long = AddSalutation("Ms")

        Dim one As New xSalutationDataSet()
        ' The FillBy… form reports a found row as True. On a missing key it gives False, where
        ' Fill with a key throws instead (see MissingKeysThrowNotFound).
        Assert.True(adapter.FillBySalutationID(one, msID))
        Assert.Equal("Ms", one.xSalutation(0).SalutationName)
        Dim page As New xSalutationDataSet()
        ' Skipping one of the two rows leaves only Ms.
        adapter.FillPage(page, 1, 1)
        Assert.Equal(msID, page.xSalutation(0).SalutationID)
        Assert.Equal(2, adapter.GetRecordCount())

        Dim all As New xSalutationDataSet()
        adapter.Fill(all)
        Assert.Equal(New String() {"Mr", "Ms"}, Names(all.xSalutation, "SalutationName"))
        ' Row 0 is edited and row 1 is deleted in memory; neither change reaches the table until
        ' Update.
        all.xSalutation(0).SalutationName = "Dr"
        all.xSalutation(1).Delete()
        ' A single Update sends both the change and the delete.
        adapter.Update(all)
        Dim after As New xSalutationDataSet()
        ' Fill with a key loads only that row, now named Dr.
        adapter.Fill(after, mrID)
        Assert.Equal(New String() {"Dr"}, Names(after.xSalutation, "SalutationName"))
        Dim reader As New xSalutationDataReader()
        ' Ordinal 1 is the name column in this reader. Read leaves the reader open, so each use is
        ' followed by Close before the same reader opens again.
        Assert.Equal(New String() {"Dr"}, Read(reader.Open(), 1))
        reader.Close()
        ' OpenBySalutationID returns just the keyed row. Ordinal 0 is its ID, compared as text
        ' because Read converts every value to a string.
        Assert.Equal(New String() {mrID.ToString()}, Read(reader.OpenBySalutationID(mrID), 0))
        reader.Close()
        ' The count fell from 2 to 1, so the delete reached the table.
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub VwSaluteFindsSalutationsByName()
        TestDatabase.Create()
        ' Mrs is added before Mr, yet Mr comes back first, which shows the results are ordered by
        ' name and not by insertion.
        AddSalutation("Mrs")
        Dim mrID As Long = AddSalutation("Mr")
        AddSalutation("Dr")
        Dim adapter As New vwSaluteDataAdapter()

        Dim ds As New vwSaluteDataSet()
        ' "Mr" matches both Mr and Mrs as a substring; Dr does not match.
        adapter.Fill(ds, "Mr")
        Assert.Equal(New String() {"Mr", "Mrs"}, Names(ds.xSalutation, "SalutationName"))
        Assert.Equal(mrID, ds.xSalutation(0).SalutationID)
        Assert.Equal(2, adapter.GetRecordCount("Mr"))
        Dim reader As New vwSaluteDataReader()
        Assert.Equal(New String() {"Mr", "Mrs"}, Read(reader.Open("Mr"), 1))
        reader.Close()

        Dim page As New vwSaluteDataSet()
        ' Worked example: the name order is Dr, Mr, Mrs, and skipping 1 then taking 2 gives Mr and
        ' Mrs. A zero-based page 1 of size 2 would have given only Mrs, so the first number counts
        ' skipped rows.
        adapter.FillPage(page, "", 1, 2)
        Assert.Equal(New String() {"Mr", "Mrs"}, Names(page.xSalutation, "SalutationName"))
    End Sub

    <Fact>
    Public Sub XCountriesRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xCountriesDataAdapter()
        Dim auID As Long = AddCountry("AU", "Australia")
        Dim nzID As Long = AddCountry("NZ", "New Zealand")

        Dim one As New xCountriesDataSet()
        Assert.True(adapter.FillByCountryID(one, nzID))
        Assert.Equal("New Zealand", one.xCountries(0).CountryName)
        Dim page As New xCountriesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("NZ", page.xCountries(0).CountryCode)
        Assert.Equal(2, adapter.GetRecordCount())

        Dim all As New xCountriesDataSet()
        adapter.Fill(all)
        Assert.Equal(New String() {"AU", "NZ"}, Names(all.xCountries, "CountryCode"))
        all.xCountries(0).CountryName = "Oz"
        all.xCountries(1).Delete()
        adapter.Update(all)
        Dim after As New xCountriesDataSet()
        ' Fill by auID after the update shows the new name Oz, so the edit to AU and the delete of
        ' NZ both landed.
        adapter.Fill(after, auID)
        Assert.Equal("Oz", after.xCountries(0).CountryName)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub VwCountriesFindsByCodeAndName()
        TestDatabase.Create()
        ' Austria is added second. It sorts after Australia by name but before it by code, so the
        ' orders checked below tell the two sortings apart.
        AddCountry("AU", "Australia")
        Dim atID As Long = AddCountry("AT", "Austria")
        AddCountry("NZ", "New Zealand")
        Dim adapter As New vwCountriesDataAdapter()

        Dim ds As New vwCountriesDataSet()
        ' Both terms must match: Australia and Austria have A in the code and Aus in the name,
        ' while NZ fails both.
        adapter.Fill(ds, "A", "Aus")
        Assert.Equal(New String() {"Australia", "Austria"}, Names(ds.xCountries, "CountryName"))
        Assert.Equal(2, adapter.GetRecordCount("A", "Aus"))
        Dim reader As New vwCountriesDataReader()
        ' Ordinal 1 is the code column in this reader. AU before AT confirms name order, since by
        ' code AT would come first.
        Assert.Equal(New String() {"AU", "AT"}, Read(reader.Open("A", "Aus"), 1))
        reader.Close()
        Dim one As New vwCountriesDataSet()
        ' Only AT has a T in its code. Getting back a single row shows that the empty name term
        ' does not widen the match.
        adapter.Fill(one, "T", "")
        Assert.Equal(atID, one.xCountries(0).CountryID)
        Assert.Equal(1, one.xCountries.Count)

        Dim page As New vwCountriesDataSet()
        ' The name order is Australia, Austria, New Zealand; skipping 1 and taking 1 gives
        ' Austria, checked here by its code AT.
        adapter.FillPage(page, "", "", 1, 1)
        Assert.Equal(New String() {"AT"}, Names(page.xCountries, "CountryCode"))
    End Sub

    <Fact>
    Public Sub XStatesRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xStatesDataAdapter()
        Dim nswID As Long = AddState("NSW")
        Dim vicID As Long = AddState("VIC")

        Dim one As New xStatesDataSet()
        Assert.True(adapter.FillByStateID(one, vicID))
        Assert.Equal("VIC", one.xStates(0).StateName)
        Dim page As New xStatesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal(vicID, page.xStates(0).StateID)
        Assert.Equal(2, adapter.GetRecordCount())

        Dim all As New xStatesDataSet()
        adapter.GetFillParameters() ' looked at, left unset: Fill still loads every row
        adapter.Fill(all)
        Assert.Equal(New String() {"NSW", "VIC"}, Names(all.xStates, "StateName"))
        all.xStates(0).StateName = "QLD"
        ' Deleting row 1 removes VIC. The Fill by nswID below would throw not-found if NSW had
        ' been removed instead.
        all.xStates(1).Delete()
        adapter.Update(all)
        Dim after As New xStatesDataSet()
        adapter.Fill(after, nswID)
        Assert.Equal(New String() {"QLD"}, Names(after.xStates, "StateName"))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub VwStatesFindsStatesByName()
        TestDatabase.Create()
        ' Two of the three names contain Australia, at the end rather than the start.
        AddState("Western Australia")
        Dim saID As Long = AddState("South Australia")
        AddState("Victoria")
        Dim adapter As New vwStatesDataAdapter()

        Dim ds As New vwStatesDataSet()
        adapter.Fill(ds, "Australia")
        ' South Australia sorts before Western Australia, so saID is at row 0.
        Assert.Equal(New String() {"South Australia", "Western Australia"}, Names(ds.xStates, "StateName"))
        Assert.Equal(saID, ds.xStates(0).StateID)
        Assert.Equal(2, adapter.GetRecordCount("Australia"))
        Dim reader As New vwStatesDataReader()
        Assert.Equal(New String() {"South Australia", "Western Australia"}, Read(reader.Open("Australia"), 1))
        reader.Close()

        Dim page As New vwStatesDataSet()
        ' The name order is South Australia, Victoria, Western Australia; skipping 1 and taking 1
        ' gives Victoria.
        adapter.FillPage(page, "", 1, 1)
        Assert.Equal(New String() {"Victoria"}, Names(page.xStates, "StateName"))
    End Sub

    <Fact>
    Public Sub XSuburbsRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xSuburbsDataAdapter()
        Dim aID As Long = AddSuburb("Parramatta")
        Dim bID As Long = AddSuburb("Penrith")

        Dim one As New xSuburbsDataSet()
        Assert.True(adapter.FillBySuburbID(one, bID))
        Assert.Equal("Penrith", one.xSuburbs(0).SuburbName)
        Dim page As New xSuburbsDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal(bID, page.xSuburbs(0).SuburbID)
        Assert.Equal(2, adapter.GetRecordCount())

        Dim all As New xSuburbsDataSet()
        adapter.Fill(all)
        Assert.Equal(New String() {"Parramatta", "Penrith"}, Names(all.xSuburbs, "SuburbName"))
        ' The rename and the delete go in one Update, as in the other round-trip tests.
        all.xSuburbs(0).SuburbName = "Ryde"
        all.xSuburbs(1).Delete()
        adapter.Update(all)
        Dim after As New xSuburbsDataSet()
        adapter.Fill(after, aID)
        Assert.Equal(New String() {"Ryde"}, Names(after.xSuburbs, "SuburbName"))
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub VwSuburbsFindsSuburbsByName()
        TestDatabase.Create()
        AddSuburb("Newtown")
        Dim id As Long = AddSuburb("Camperdown")
        AddSuburb("Glebe")
        Dim adapter As New vwSuburbsDataAdapter()

        Dim ds As New vwSuburbsDataSet()
        ' "own" occurs mid-name in Camperdown and at the end of Newtown; Glebe is the row left
        ' out.
        adapter.Fill(ds, "own")
        Assert.Equal(New String() {"Camperdown", "Newtown"}, Names(ds.xSuburbs, "SuburbName"))
        ' Camperdown sorts first, so id is at row 0.
        Assert.Equal(id, ds.xSuburbs(0).SuburbID)
        Assert.Equal(2, adapter.GetRecordCount("own"))
        Dim reader As New vwSuburbsDataReader()
        Assert.Equal(New String() {"Camperdown", "Newtown"}, Read(reader.Open("own"), 1))
        reader.Close()

        Dim page As New vwSuburbsDataSet()
        ' The order is Camperdown, Glebe, Newtown; skipping 1 and taking 1 gives Glebe.
        adapter.FillPage(page, "", 1, 1)
        Assert.Equal(New String() {"Glebe"}, Names(page.xSuburbs, "SuburbName"))
    End Sub

    <Fact>
    Public Sub XPostcodesRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xPostcodesDataAdapter()
        ' Postcodes are stored as text, so these values are strings, not numbers.
        Dim aID As Long = AddPostcode("2000")
        Dim bID As Long = AddPostcode("3000")

        Dim one As New xPostcodesDataSet()
        Assert.True(adapter.FillByPostcodeID(one, bID))
        Assert.Equal("3000", one.xPostcodes(0).PostcodeNumber)
        Dim page As New xPostcodesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal(bID, page.xPostcodes(0).PostcodeID)
        Assert.Equal(2, adapter.GetRecordCount())

        Dim all As New xPostcodesDataSet()
        adapter.Fill(all)
        Assert.Equal(New String() {"2000", "3000"}, Names(all.xPostcodes, "PostcodeNumber"))
        all.xPostcodes(0).PostcodeNumber = "2010"
        all.xPostcodes(1).Delete()
        adapter.Update(all)
        Dim after As New xPostcodesDataSet()
        adapter.Fill(after, aID)
        Assert.Equal(New String() {"2010"}, Names(after.xPostcodes, "PostcodeNumber"))
        Dim reader As New xPostcodesDataReader()
        Assert.Equal(New String() {"2010"}, Read(reader.Open(), 1))
        reader.Close()
        Assert.Equal(New String() {aID.ToString()}, Read(reader.OpenByPostcodeID(aID), 0))
        reader.Close()
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub VwPostcodesFindsPostcodesByNumber()
        TestDatabase.Create()
        AddPostcode("2150")
        Dim id As Long = AddPostcode("2015")
        AddPostcode("3000")
        Dim adapter As New vwPostcodesDataAdapter()

        Dim ds As New vwPostcodesDataSet()
        ' "15" occurs in 2015 and 2150 but not in 3000. Compared as text, 2015 sorts first, so id
        ' is at row 0.
        adapter.Fill(ds, "15")
        Assert.Equal(New String() {"2015", "2150"}, Names(ds.xPostcodes, "PostcodeNumber"))
        Assert.Equal(id, ds.xPostcodes(0).PostcodeID)
        Assert.Equal(2, adapter.GetRecordCount("15"))
        Dim reader As New vwPostcodesDataReader()
        Assert.Equal(New String() {"2015", "2150"}, Read(reader.Open("15"), 1))
        reader.Close()

        Dim page As New vwPostcodesDataSet()
        ' The order is 2015, 2150, 3000; skipping 1 and taking 1 gives 2150.
        adapter.FillPage(page, "", 1, 1)
        Assert.Equal(New String() {"2150"}, Names(page.xPostcodes, "PostcodeNumber"))
    End Sub

    <Fact>
    Public Sub XDepartmentRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xDepartmentDataAdapter()
        Dim aID As Long = AddDepartment("ACC", "Accounts")
        Dim bID As Long = AddDepartment("SAL", "Sales")

        Dim one As New xDepartmentDataSet()
        Assert.True(adapter.FillByDepartmentID(one, bID))
        Assert.Equal("Sales", one.xDepartment(0).DepartmentName)
        Dim page As New xDepartmentDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("SAL", page.xDepartment(0).DepartmentCode)
        Assert.Equal(2, adapter.GetRecordCount())

        Dim all As New xDepartmentDataSet()
        adapter.Fill(all)
        Assert.Equal(New String() {"ACC", "SAL"}, Names(all.xDepartment, "DepartmentCode"))
        all.xDepartment(0).DepartmentName = "Finance"
        all.xDepartment(1).Delete()
        adapter.Update(all)
        Dim after As New xDepartmentDataSet()
        adapter.Fill(after, aID)
        Assert.Equal(New String() {"Finance"}, Names(after.xDepartment, "DepartmentName"))
        Dim reader As New xDepartmentDataReader()
        ' This reader's columns run ID, code, name. The name is therefore at ordinal 2 here, and
        ' the code at ordinal 1 from OpenByDepartmentID.
        Assert.Equal(New String() {"Finance"}, Read(reader.Open(), 2))
        reader.Close()
        Assert.Equal(New String() {"ACC"}, Read(reader.OpenByDepartmentID(aID), 1))
        reader.Close()
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub VwDepartmentFindsByCodeAndName()
        TestDatabase.Create()
        AddDepartment("SAL", "Sales")
        Dim id As Long = AddDepartment("SAD", "Sales Admin")
        AddDepartment("ACC", "Accounts")
        Dim adapter As New vwDepartmentDataAdapter()

        Dim ds As New vwDepartmentDataSet()
        ' SAL and SAD both start with SA and have names containing Sales; ACC fails both terms.
        adapter.Fill(ds, "SA", "Sales")
        ' SAL before SAD follows name order (Sales before Sales Admin), not code order.
        Assert.Equal(New String() {"SAL", "SAD"}, Names(ds.xDepartment, "DepartmentCode"))
        Assert.Equal(2, adapter.GetRecordCount("SA", "Sales"))
        Dim reader As New vwDepartmentDataReader()
        ' Ordinal 2 is the name column, as in xDepartmentDataReader.
        Assert.Equal(New String() {"Sales", "Sales Admin"}, Read(reader.Open("SA", "Sales"), 2))
        reader.Close()
        Dim one As New vwDepartmentDataSet()
        ' Only Sales Admin contains Admin, so a single row comes back.
        adapter.Fill(one, "", "Admin")
        Assert.Equal(id, one.xDepartment(0).DepartmentID)
        Assert.Equal(1, one.xDepartment.Count)

        Dim page As New vwDepartmentDataSet()
        adapter.FillPage(page, "", "", 1, 1)
        Assert.Equal(New String() {"Sales Admin"}, Names(page.xDepartment, "DepartmentName"))
    End Sub

    <Fact>
    Public Sub XAddressTypesRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xAddressTypesDataAdapter()
        Dim aID As Long = AddAddressType("Postal", True)
        Dim bID As Long = AddAddressType("Street", False)

        Dim one As New xAddressTypesDataSet()
        Assert.True(adapter.FillByAddressTypeID(one, bID))
        Assert.Equal("Street", one.xAddressTypes(0).AddressTypeName)
        ' The False stored for Street reads back as False.
        Assert.False(one.xAddressTypes(0).AddressTypeShow)
        Dim page As New xAddressTypesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal(bID, page.xAddressTypes(0).AddressTypeID)
        Assert.Equal(2, adapter.GetRecordCount())

        Dim all As New xAddressTypesDataSet()
        adapter.Fill(all)
        Assert.Equal(New String() {"Postal", "Street"}, Names(all.xAddressTypes, "AddressTypeName"))
        Assert.True(all.xAddressTypes(0).AddressTypeShow)
        ' Only the Boolean changes on the kept row while Street is deleted; the fill by aID then
        ' shows False written back.
        all.xAddressTypes(0).AddressTypeShow = False
        all.xAddressTypes(1).Delete()
        adapter.Update(all)
        Dim after As New xAddressTypesDataSet()
        adapter.Fill(after, aID)
        Assert.Equal("Postal", after.xAddressTypes(0).AddressTypeName)
        Assert.False(after.xAddressTypes(0).AddressTypeShow)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub VwAddressTypesFindsTypesByName()
        TestDatabase.Create()
        AddAddressType("Postal", True)
        Dim id As Long = AddAddressType("Billing Postal", False)
        AddAddressType("Street", True)
        Dim adapter As New vwAddressTypesDataAdapter()

        Dim ds As New vwAddressTypesDataSet()
        ' "Postal" matches both Postal and Billing Postal; Billing Postal sorts first, so id is at
        ' row 0.
        adapter.Fill(ds, "Postal")
        Assert.Equal(New String() {"Billing Postal", "Postal"}, Names(ds.xAddressTypes, "AddressTypeName"))
        Assert.Equal(id, ds.xAddressTypes(0).AddressTypeID)
        Assert.Equal(2, adapter.GetRecordCount("Postal"))
        Dim reader As New vwAddressTypesDataReader()
        Assert.Equal(New String() {"Billing Postal", "Postal"}, Read(reader.Open("Postal"), 1))
        reader.Close()

        Dim page As New vwAddressTypesDataSet()
        ' The order is Billing Postal, Postal, Street; skipping 1 and taking 1 gives Postal.
        adapter.FillPage(page, "", 1, 1)
        Assert.Equal(New String() {"Postal"}, Names(page.xAddressTypes, "AddressTypeName"))
    End Sub

    ' ---- error paths ----

    <Fact>
    Public Sub MissingKeysThrowNotFound()
        ' No rows are added, so key 7 matches nothing in any table.
        TestDatabase.Create()
        Assert.False(New xSalutationDataAdapter().FillBySalutationID(New xSalutationDataSet(), 7))
        ' Each adapter throws its own nested NotFoundException type, so a caller can tell which
        ' entity was missing.
        Assert.Throws(Of xSalutationDataAdapter.xSalutationNotFoundException)(Sub() Call New xSalutationDataAdapter().Fill(New xSalutationDataSet(), 7))
        Assert.Throws(Of xCountriesDataAdapter.xCountriesNotFoundException)(Sub() Call New xCountriesDataAdapter().Fill(New xCountriesDataSet(), 7))
        Assert.Throws(Of xStatesDataAdapter.xStatesNotFoundException)(Sub() Call New xStatesDataAdapter().Fill(New xStatesDataSet(), 7))
        Assert.Throws(Of xSuburbsDataAdapter.xSuburbsNotFoundException)(Sub() Call New xSuburbsDataAdapter().Fill(New xSuburbsDataSet(), 7))
        Assert.Throws(Of xPostcodesDataAdapter.xPostcodesNotFoundException)(Sub() Call New xPostcodesDataAdapter().Fill(New xPostcodesDataSet(), 7))
        Assert.Throws(Of xDepartmentDataAdapter.xDepartmentNotFoundException)(Sub() Call New xDepartmentDataAdapter().Fill(New xDepartmentDataSet(), 7))
        Dim ex As Exception = Assert.Throws(Of xAddressTypesDataAdapter.xAddressTypesNotFoundException)(Sub() Call New xAddressTypesDataAdapter().Fill(New xAddressTypesDataSet(), 7))
        ' This only checks that the message mentions Address; the rest of the wording may change.
        Assert.Contains("Address", ex.Message)
    End Sub

    <Fact>
    Public Sub DeletingAParentOfAnAddressIsRefused()
        TestDatabase.Create()
        Dim companyID As Long = SeedCompany()
        Dim suburbID As Long = AddSuburb("Glebe")
        Dim stateID As Long = AddState("NSW")
        Dim typeID As Long = AddAddressType("Street", True)
        Dim postcodeID As Long = AddPostcode("2037")
        Dim countryID As Long = AddCountry("AU", "Australia")
        ' One address refers to all five lookup rows and the company. The values after the SQL
        ' fill @p0 to @p5 in order.
        TestDatabase.Execute("INSERT INTO [xAddresses] ([AddressLine1], [AddressLine2], [SuburbID], [StateID], [AddressTypeID], [PostcodeID], [CountryID], [CompanyID]) VALUES ('1 Main St', '', @p0, @p1, @p2, @p3, @p4, @p5)",
                             suburbID, stateID, typeID, postcodeID, countryID, companyID)

        Dim suburbs As New xSuburbsDataSet()
        ' Each parent is loaded by key and marked deleted. Update must then throw the exception
        ' nested in that parent's adapter, because an address still refers to the row.
        Call New xSuburbsDataAdapter().Fill(suburbs, suburbID)
        suburbs.xSuburbs(0).Delete()
        Assert.Throws(Of xSuburbsDataAdapter.xAddressesInvalidDeleteException)(Sub() Call New xSuburbsDataAdapter().Update(suburbs))

        Dim states As New xStatesDataSet()
        Call New xStatesDataAdapter().Fill(states, stateID)
        states.xStates(0).Delete()
        Assert.Throws(Of xStatesDataAdapter.xAddressesInvalidDeleteException)(Sub() Call New xStatesDataAdapter().Update(states))

        Dim types As New xAddressTypesDataSet()
        Call New xAddressTypesDataAdapter().Fill(types, typeID)
        types.xAddressTypes(0).Delete()
        Assert.Throws(Of xAddressTypesDataAdapter.xAddressesInvalidDeleteException)(Sub() Call New xAddressTypesDataAdapter().Update(types))

        Dim postcodes As New xPostcodesDataSet()
        Call New xPostcodesDataAdapter().Fill(postcodes, postcodeID)
        postcodes.xPostcodes(0).Delete()
        Assert.Throws(Of xPostcodesDataAdapter.xAddressesInvalidDeleteException)(Sub() Call New xPostcodesDataAdapter().Update(postcodes))

        Dim countries As New xCountriesDataSet()
        Call New xCountriesDataAdapter().Fill(countries, countryID)
        countries.xCountries(0).Delete()
        Assert.Throws(Of xCountriesDataAdapter.xAddressesInvalidDeleteException)(Sub() Call New xCountriesDataAdapter().Update(countries))

        ' The refused deletes were rolled back: every parent is still there.
        Assert.Equal(1, New xSuburbsDataAdapter().GetRecordCount())
        Assert.Equal(1, New xStatesDataAdapter().GetRecordCount())
        Assert.Equal(1, New xAddressTypesDataAdapter().GetRecordCount())
        Assert.Equal(1, New xPostcodesDataAdapter().GetRecordCount())
        Assert.Equal(1, New xCountriesDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub DeletingAParentOfAContactIsRefused()
        TestDatabase.Create()
        Dim companyID As Long = SeedCompany()
        Dim salutationID As Long = AddSalutation("Mr")
        Dim departmentID As Long = AddDepartment("SAL", "Sales")
        ' The contact refers to the salutation and the department just added, which makes both of
        ' them undeletable.
        TestDatabase.Execute("INSERT INTO [xContacts] ([ContactCode], [ContactFirstName], [ContactLastName], [ContactIsActive], [SalutationID], [CompanyID], [DepartmentID]) VALUES ('JS', 'John', 'Smith', 1, @p0, @p1, @p2)",
                             salutationID, companyID, departmentID)

        Dim salutations As New xSalutationDataSet()
        Call New xSalutationDataAdapter().Fill(salutations, salutationID)
        salutations.xSalutation(0).Delete()
        Assert.Throws(Of xSalutationDataAdapter.xContactsInvalidDeleteException)(Sub() Call New xSalutationDataAdapter().Update(salutations))

        Dim departments As New xDepartmentDataSet()
        Call New xDepartmentDataAdapter().Fill(departments, departmentID)
        departments.xDepartment(0).Delete()
        Assert.Throws(Of xDepartmentDataAdapter.xContactsInvalidDeleteException)(Sub() Call New xDepartmentDataAdapter().Update(departments))

        ' Both counts stay at 1, so neither refused delete changed its table.
        Assert.Equal(1, New xSalutationDataAdapter().GetRecordCount())
        Assert.Equal(1, New xDepartmentDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub RowsChangedSinceReadAreRefused()
        TestDatabase.Create()
        Dim salutations As New xSalutationDataSet()
        ' Each data set holds its row as it was just read, because the new key goes straight into
        ' Fill.
        Call New xSalutationDataAdapter().Fill(salutations, AddSalutation("Mr"))
        Dim countries As New xCountriesDataSet()
        Call New xCountriesDataAdapter().Fill(countries, AddCountry("AU", "Australia"))
        Dim states As New xStatesDataSet()
        Call New xStatesDataAdapter().Fill(states, AddState("NSW"))
        Dim suburbs As New xSuburbsDataSet()
        Call New xSuburbsDataAdapter().Fill(suburbs, AddSuburb("Glebe"))
        Dim postcodes As New xPostcodesDataSet()
        Call New xPostcodesDataAdapter().Fill(postcodes, AddPostcode("2037"))
        Dim departments As New xDepartmentDataSet()
        Call New xDepartmentDataAdapter().Fill(departments, AddDepartment("SAL", "Sales"))
        Dim types As New xAddressTypesDataSet()
        Call New xAddressTypesDataAdapter().Fill(types, AddAddressType("Street", True))

        ' Someone else changes every row after it was read.
        TestDatabase.Execute("UPDATE [xSalutation] SET [SalutationName] = 'Mister'")
        ' The outside change need not touch the column edited later. CountryName changes here
        ' while the edit below is to CountryCode, and Update is still refused.
        TestDatabase.Execute("UPDATE [xCountries] SET [CountryName] = 'Oz'")
        TestDatabase.Execute("UPDATE [xStates] SET [StateName] = 'New South Wales'")
        TestDatabase.Execute("UPDATE [xSuburbs] SET [SuburbName] = 'Glebe Point'")
        TestDatabase.Execute("UPDATE [xPostcodes] SET [PostcodeNumber] = '2038'")
        ' The same holds here: the code changes outside, and the name is edited below.
        TestDatabase.Execute("UPDATE [xDepartment] SET [DepartmentCode] = 'SLS'")
        ' Only the Boolean changes outside; the later edit is to the name.
        TestDatabase.Execute("UPDATE [xAddressTypes] SET [AddressTypeShow] = 0")

        salutations.xSalutation(0).SalutationName = "Dr"
        ' Update throws the adapter's nested DataChangedException instead of overwriting Mister.
        Assert.Throws(Of xSalutationDataAdapter.xSalutationDataChangedException)(Sub() Call New xSalutationDataAdapter().Update(salutations))
        countries.xCountries(0).CountryCode = "AUS"
        Assert.Throws(Of xCountriesDataAdapter.xCountriesDataChangedException)(Sub() Call New xCountriesDataAdapter().Update(countries))
        states.xStates(0).StateName = "ACT"
        Assert.Throws(Of xStatesDataAdapter.xStatesDataChangedException)(Sub() Call New xStatesDataAdapter().Update(states))
        suburbs.xSuburbs(0).SuburbName = "Ultimo"
        Assert.Throws(Of xSuburbsDataAdapter.xSuburbsDataChangedException)(Sub() Call New xSuburbsDataAdapter().Update(suburbs))
        ' A delete is refused in the same way as an edit when the row changed after it was read.
        postcodes.xPostcodes(0).Delete()
        Assert.Throws(Of xPostcodesDataAdapter.xPostcodesDataChangedException)(Sub() Call New xPostcodesDataAdapter().Update(postcodes))
        departments.xDepartment(0).DepartmentName = "Sales Team"
        Assert.Throws(Of xDepartmentDataAdapter.xDepartmentDataChangedException)(Sub() Call New xDepartmentDataAdapter().Update(departments))
        types.xAddressTypes(0).AddressTypeName = "Home"
        Assert.Throws(Of xAddressTypesDataAdapter.xAddressTypesDataChangedException)(Sub() Call New xAddressTypesDataAdapter().Update(types))

        ' The stored value is still Mister, so the refused update wrote nothing.
        Dim check As New xSalutationDataSet()
        Call New xSalutationDataAdapter().Fill(check)
        Assert.Equal("Mister", check.xSalutation(0).SalutationName)
    End Sub

    <Fact>
    Public Sub ViewFiltersNarrowTheRows()
        TestDatabase.Create()
        ' Each pair is chosen so that both rows match the later search term and only the filter
        ' removes one of them.
        AddStatus("Open") : AddStatus("Reopened")
        AddSalutation("Mr") : AddSalutation("Mrs")
        AddCountry("AU", "Australia") : AddCountry("AT", "Austria")
        AddState("South Australia") : AddState("Western Australia")
        AddSuburb("Newtown") : AddSuburb("Camperdown")
        AddPostcode("2015") : AddPostcode("2150")
        AddDepartment("SAL", "Sales") : AddDepartment("SAD", "Sales Admin")
        AddAddressType("Postal", True) : AddAddressType("Billing Postal", False)

        ' Filter takes an SQL condition applied on top of the search term: "open" matches Open and
        ' Reopened, and the condition removes Open.
        Dim status As New vwStatusDataAdapter() With {.Filter = "TM1.[StatusName] <> 'Open'"}
        Dim statusSet As New vwStatusDataSet()
        status.Fill(statusSet, "open")
        Assert.Equal(New String() {"Reopened"}, Names(statusSet.xStatus, "StatusName"))

        Dim salute As New vwSaluteDataAdapter() With {.Filter = "TM1.[SalutationName] = 'Mrs'"}
        Dim saluteSet As New vwSaluteDataSet()
        salute.Fill(saluteSet, "Mr")
        Assert.Equal(New String() {"Mrs"}, Names(saluteSet.xSalutation, "SalutationName"))

        Dim countries As New vwCountriesDataAdapter() With {.Filter = "TM1.[CountryCode] = 'AT'"}
        Dim countrySet As New vwCountriesDataSet()
        countries.Fill(countrySet, "", "Aus")
        Assert.Equal(New String() {"Austria"}, Names(countrySet.xCountries, "CountryName"))

        ' LIKE 'W%' keeps names that start with W, and the search term must still match as well.
        Dim states As New vwStatesDataAdapter() With {.Filter = "TM1.[StateName] LIKE 'W%'"}
        Dim stateSet As New vwStatesDataSet()
        states.Fill(stateSet, "Australia")
        Assert.Equal(New String() {"Western Australia"}, Names(stateSet.xStates, "StateName"))

        Dim suburbs As New vwSuburbsDataAdapter() With {.Filter = "TM1.[SuburbName] <> 'Newtown'"}
        Dim suburbSet As New vwSuburbsDataSet()
        suburbs.Fill(suburbSet, "own")
        Assert.Equal(New String() {"Camperdown"}, Names(suburbSet.xSuburbs, "SuburbName"))

        ' Both sides are text, so the comparison goes character by character: "2150" is greater
        ' than "2100", but "2015" is not.
        Dim postcodes As New vwPostcodesDataAdapter() With {.Filter = "TM1.[PostcodeNumber] > '2100'"}
        Dim postcodeSet As New vwPostcodesDataSet()
        postcodes.Fill(postcodeSet, "15")
        Assert.Equal(New String() {"2150"}, Names(postcodeSet.xPostcodes, "PostcodeNumber"))

        Dim departments As New vwDepartmentDataAdapter() With {.Filter = "TM1.[DepartmentCode] = 'SAD'"}
        Dim departmentSet As New vwDepartmentDataSet()
        departments.Fill(departmentSet, "", "Sales")
        Assert.Equal(New String() {"Sales Admin"}, Names(departmentSet.xDepartment, "DepartmentName"))
        ' The count sees the same rows as the fill.
        Assert.Equal(1, departments.GetRecordCount("", "Sales"))

        ' Billing Postal was added with False, so requiring 1 leaves only Postal.
        Dim types As New vwAddressTypesDataAdapter() With {.Filter = "TM1.[AddressTypeShow] = 1"}
        Dim typeSet As New vwAddressTypesDataSet()
        types.Fill(typeSet, "Postal")
        Assert.Equal(New String() {"Postal"}, Names(typeSet.xAddressTypes, "AddressTypeName"))

        ' The readers apply their Filter the same way.
        Dim saluteReader As New vwSaluteDataReader() With {.Filter = "TM1.[SalutationName] = 'Mrs'"}
        ' Readers take Filter as a property set before Open, and they combine it with the search
        ' terms in the same way.
        Assert.Equal(New String() {"Mrs"}, Read(saluteReader.Open("Mr"), 1))
        saluteReader.Close()
        Dim countryReader As New vwCountriesDataReader() With {.Filter = "TM1.[CountryCode] = 'AT'"}
        ' Ordinal 2 is the name column of this reader; ordinal 1 held the code in the earlier
        ' reader test.
        Assert.Equal(New String() {"Austria"}, Read(countryReader.Open("", "Aus"), 2))
        countryReader.Close()
        Dim stateReader As New vwStatesDataReader() With {.Filter = "TM1.[StateName] LIKE 'W%'"}
        Assert.Equal(New String() {"Western Australia"}, Read(stateReader.Open("Australia"), 1))
        stateReader.Close()
        Dim suburbReader As New vwSuburbsDataReader() With {.Filter = "TM1.[SuburbName] <> 'Newtown'"}
        Assert.Equal(New String() {"Camperdown"}, Read(suburbReader.Open("own"), 1))
        suburbReader.Close()
        Dim postcodeReader As New vwPostcodesDataReader() With {.Filter = "TM1.[PostcodeNumber] > '2100'"}
        Assert.Equal(New String() {"2150"}, Read(postcodeReader.Open("15"), 1))
        postcodeReader.Close()
        Dim departmentReader As New vwDepartmentDataReader() With {.Filter = "TM1.[DepartmentCode] = 'SAD'"}
        Assert.Equal(New String() {"Sales Admin"}, Read(departmentReader.Open("", "Sales"), 2))
        departmentReader.Close()
        Dim typeReader As New vwAddressTypesDataReader() With {.Filter = "TM1.[AddressTypeShow] = 1"}
        Assert.Equal(New String() {"Postal"}, Read(typeReader.Open("Postal"), 1))
        typeReader.Close()
    End Sub

    ''' <summary>The values of one column of a project reader's rows, as text.</summary>
    Private Shared Function Read(ByVal reader As IDataReader, ByVal ordinal As Integer) As String()
        ' Reads to the end but does not close the reader. Callers Close it themselves, which lets
        ' the same reader object open again.
        Dim values As New List(Of String)
        While reader.Read()
            ' Convert.ToString turns numbers into text and DBNull into an empty string, so an ID
            ' column can be compared with ID.ToString().
            values.Add(Convert.ToString(reader.GetValue(ordinal)))
        End While
        Return values.ToArray()
    End Function

    ''' <summary>The values of one column, in row order.</summary>
    Private Shared Function Names(ByVal table As DataTable, ByVal column As String) As String()
        Dim values As New List(Of String)
        ' Rows are taken in the table's order, which is the order the adapter filled them, so each
        ' expected array also checks the sort.
        For Each row As DataRow In table.Rows
            values.Add(CStr(row(column)))
        Next
        Return values.ToArray()
    End Function
End Class
