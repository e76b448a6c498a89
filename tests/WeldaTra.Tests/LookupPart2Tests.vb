Imports System.Linq
Imports WeldaTra

''' <summary>
''' Every test calls TestDatabase.Create first, and the counts and row orders it asserts assume the
''' tables start empty, so no test relies on rows left by another.
''' </summary>
Public Class LookupPart2Tests
    ''' <summary>The values of one column, in row order, joined with commas.</summary>
    Private Shared Function Col(ByVal table As DataTable, ByVal column As String) As String
        ' ToString renders booleans as True or False and DBNull as an empty string, and an empty
        ' table yields an empty string; for example, rows Drawing and Photo give Drawing,Photo, so
        ' a single comparison checks both content and order.
        Return String.Join(",", table.Rows.Cast(Of DataRow)().Select(Function(r) r(column).ToString()))
    End Function

    ''' <summary>Reads a reader to the end, joining the values at one ordinal, then disposes its owner.</summary>
    Private Shared Function Rows(ByVal owner As IDisposable, ByVal reader As IDataReader, ByVal ordinal As Integer) As String
        ' The caller evaluates the Open call as an argument before this runs, so the reader is
        ' already open here; the Finally disposes the owner even when Read or GetValue throws, and
        ' the reader itself is not closed separately.
        Dim values As New List(Of String)
        Try
            While reader.Read()
                values.Add(reader.GetValue(ordinal).ToString())
            End While
        Finally
            owner.Dispose()
        End Try
        Return String.Join(",", values)
    End Function

    ''' <summary>
    ''' Inserts one row per name in argument order and saves them all with a fresh adapter; callers
    ''' read the generated AttachmentTypeID values back from the returned set after Update.
    ''' </summary>
    Private Shared Function AddAttachmentTypes(ByVal ParamArray names As String()) As xAttachmentTypeDataSet
        Dim ds As New xAttachmentTypeDataSet()
        For Each name As String In names
            Dim row As xAttachmentTypeDataSet.xAttachmentTypeRow = ds.xAttachmentType.NewxAttachmentTypeRow()
            row.AttachmentTypeDescription = name
            ds.xAttachmentType.AddxAttachmentTypeRow(row)
        Next
        Dim adapter As New xAttachmentTypeDataAdapter()
        adapter.Update(ds)
        Return ds
    End Function

    ''' <summary>
    ''' All names in one call share the same show flag, so a hidden type needs its own call, as the
    ''' company-types test does.
    ''' </summary>
    Private Shared Function AddCompanyTypes(ByVal show As Boolean, ByVal ParamArray names As String()) As xCompanyTypesDataSet
        Dim ds As New xCompanyTypesDataSet()
        For Each name As String In names
            Dim row As xCompanyTypesDataSet.xCompanyTypesRow = ds.xCompanyTypes.NewxCompanyTypesRow()
            row.CompanyTypeName = name
            row.CompanyTypeShow = show
            ds.xCompanyTypes.AddxCompanyTypesRow(row)
        Next
        Dim adapter As New xCompanyTypesDataAdapter()
        adapter.Update(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Configuration rows are identified by the caller-supplied key rather than a generated ID, so
    ''' calling this again with an existing key is how the duplicate-key test triggers its
    ''' exception.
    ''' </summary>
    Private Shared Function AddConfiguration(ByVal key As String, ByVal value As String, ByVal pc As String) As xConfigurationsDataSet
        Dim ds As New xConfigurationsDataSet()
        Dim row As xConfigurationsDataSet.xConfigurationsRow = ds.xConfigurations.NewxConfigurationsRow()
        row.ConfigurationKey = key
        row.ConfigurationValue = value
        row.ConfigurationPC = pc
        ds.xConfigurations.AddxConfigurationsRow(row)
        Dim adapter As New xConfigurationsDataAdapter()
        adapter.Update(ds)
        Return ds
    End Function

    ''' <summary>
    ''' The pairs alternate key and value; for example, Currency, AUD, Country, Australia makes two
    ''' rows. The loop steps by two and reads pairs(i + 1), so the count must be even.
    ''' </summary>
    Private Shared Function AddDefaults(ByVal ParamArray pairs As String()) As xDefaultsDataSet
        Dim ds As New xDefaultsDataSet()
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Dim row As xDefaultsDataSet.xDefaultsRow = ds.xDefaults.NewxDefaultsRow()
            row.DefaultKey = pairs(i)
            row.DefaultValue = pairs(i + 1)
            ds.xDefaults.AddxDefaultsRow(row)
        Next
        Dim adapter As New xDefaultsDataAdapter()
        adapter.Update(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Every license row gets the same fixed LicenseDate, and the round-trip test compares that
    ''' value after reading the row back.
    ''' </summary>
    Private Shared Function AddLicense(ByVal key As String, ByVal value As String) As xLicensesDataSet
        Dim ds As New xLicensesDataSet()
        Dim row As xLicensesDataSet.xLicensesRow = ds.xLicenses.NewxLicensesRow()
        row.LicenseKey = key
        row.LicenseValue = value
        row.LicenseDate = New DateTime(2024, 3, 1)
        ds.xLicenses.AddxLicensesRow(row)
        Dim adapter As New xLicensesDataAdapter()
        adapter.Update(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Uses the same fixed date as AddLicense, and the license-server test checks it after reading
    ''' the row back.
    ''' </summary>
    Private Shared Function AddLicenseServer(ByVal key As String, ByVal value As String) As xLicenseServerDataSet
        Dim ds As New xLicenseServerDataSet()
        Dim row As xLicenseServerDataSet.xLicenseServerRow = ds.xLicenseServer.NewxLicenseServerRow()
        row.LicenseServerKey = key
        row.LicenseServerValue = value
        row.LicenseServerDate = New DateTime(2024, 3, 1)
        ds.xLicenseServer.AddxLicenseServerRow(row)
        Dim adapter As New xLicenseServerDataAdapter()
        adapter.Update(ds)
        Return ds
    End Function

    <Fact>
    Public Sub AttachmentTypesRoundTripAndShowInTheView()
        TestDatabase.Create()
        Dim added As xAttachmentTypeDataSet = AddAttachmentTypes("Drawing", "Photo")
        Dim idDrawing As Long = added.xAttachmentType(0).AttachmentTypeID
        Dim idPhoto As Long = added.xAttachmentType(1).AttachmentTypeID
        ' Generated IDs are expected to be positive and to increase in insertion order.
        Assert.True(idDrawing > 0 AndAlso idPhoto > idDrawing)
        Dim adapter As New xAttachmentTypeDataAdapter()
        Dim one As New xAttachmentTypeDataSet()
        ' FillBy returns True when the ID is found, whereas Fill with a key throws on a missing
        ' key, as MissingKeysThrowNotFound shows.
        Assert.True(adapter.FillByAttachmentTypeID(one, idPhoto))
        Assert.Equal("Photo", one.xAttachmentType(0).AttachmentTypeDescription)
        Dim page As New xAttachmentTypeDataSet()
        ' With both arguments 1, the page holds only the second inserted row, Photo, so paging
        ' here counts from zero.
        adapter.FillPage(page, 1, 1)
        Assert.Equal("Photo", Col(page.xAttachmentType, "AttachmentTypeDescription"))
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New xAttachmentTypeDataReader()
        ' Ordinal 1 is the description column in this reader's rows.
        Assert.Equal("Drawing", Rows(reader, reader.OpenByAttachmentTypeID(idDrawing), 1))

        Dim view As New vwAttachmentTypeDataAdapter()
        Dim found As New vwAttachmentTypeDataSet()
        ' The search text matches by substring: hot occurs only in Photo, raw occurs only in
        ' Drawing for the count below, and an empty string matches both rows.
        view.Fill(found, "hot")
        Assert.Equal(idPhoto.ToString() & ",Photo", Col(found.xAttachmentType, "AttachmentTypeID") & "," & Col(found.xAttachmentType, "AttachmentTypeDescription"))
        Dim viewPage As New vwAttachmentTypeDataSet()
        view.FillPage(viewPage, "", 1, 1)
        Assert.Equal("Photo", Col(viewPage.xAttachmentType, "AttachmentTypeDescription"))
        Assert.Equal(1, view.GetRecordCount("raw"))
        Dim viewReader As New vwAttachmentTypeDataReader()
        Assert.Equal("Drawing,Photo", Rows(viewReader, viewReader.Open(""), 1))

        ' Renaming through the single-row set and updating it saves the change, so the full Fill
        ' afterwards sees Picture where Photo was.
        one.xAttachmentType(0).AttachmentTypeDescription = "Picture"
        adapter.Update(one)
        Dim all As New xAttachmentTypeDataSet()
        adapter.Fill(all)
        Assert.Equal("Drawing,Picture", Col(all.xAttachmentType, "AttachmentTypeDescription"))
        ' Delete only marks the row as deleted; Update sends the delete, and a fresh reader then
        ' returns only Picture.
        all.xAttachmentType(0).Delete()
        adapter.Update(all)
        Dim reader2 As New xAttachmentTypeDataReader()
        Assert.Equal("Picture", Rows(reader2, reader2.Open(), 1))
    End Sub

    <Fact>
    Public Sub CompanyTypesRoundTripAndShowInTheView()
        TestDatabase.Create()
        Dim added As xCompanyTypesDataSet = AddCompanyTypes(True, "Customer", "Supplier")
        ' This separate call adds a hidden row, giving three rows in all; the table adapter's
        ' count below includes it.
        AddCompanyTypes(False, "Hidden customer")
        Dim idCustomer As Long = added.xCompanyTypes(0).CompanyTypeID
        Dim idSupplier As Long = added.xCompanyTypes(1).CompanyTypeID
        Dim adapter As New xCompanyTypesDataAdapter()
        Dim one As New xCompanyTypesDataSet()
        Assert.True(adapter.FillByCompanyTypeID(one, idSupplier))
        Assert.Equal("Supplier", one.xCompanyTypes(0).CompanyTypeName)
        Assert.True(one.xCompanyTypes(0).CompanyTypeShow)
        Dim page As New xCompanyTypesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("Supplier", Col(page.xCompanyTypes, "CompanyTypeName"))
        Assert.Equal(3, adapter.GetRecordCount())

        Dim view As New vwCompanyTypesDataAdapter()
        Dim found As New vwCompanyTypesDataSet()
        ' The Boolean selects rows by the show flag: ustom matches both Customer and Hidden
        ' customer, but True keeps only Customer. With False, the count below is 1 and the reader
        ' returns only Hidden customer.
        view.Fill(found, "ustom", True)
        Assert.Equal(idCustomer.ToString() & ",Customer", Col(found.xCompanyTypes, "CompanyTypeID") & "," & Col(found.xCompanyTypes, "CompanyTypeName"))
        Dim viewPage As New vwCompanyTypesDataSet()
        ' Of the two shown rows, page 1 of size 1 holds Supplier.
        view.FillPage(viewPage, "", True, 1, 1)
        Assert.Equal("Supplier", Col(viewPage.xCompanyTypes, "CompanyTypeName"))
        Assert.Equal(1, view.GetRecordCount("ustom", False))
        Dim viewReader As New vwCompanyTypesDataReader()
        Assert.Equal("Hidden customer", Rows(viewReader, viewReader.Open("", False), 1))

        ' Changing both columns of one row lets the later Fill check name and flag together:
        ' Customer stays True, while Vendor and Hidden customer read False.
        one.xCompanyTypes(0).CompanyTypeName = "Vendor"
        one.xCompanyTypes(0).CompanyTypeShow = False
        adapter.Update(one)
        Dim all As New xCompanyTypesDataSet()
        adapter.Fill(all)
        Assert.Equal("Customer,Vendor,Hidden customer", Col(all.xCompanyTypes, "CompanyTypeName"))
        Assert.Equal("True,False,False", Col(all.xCompanyTypes, "CompanyTypeShow"))
        ' Deleting Customer leaves two rows, and this count also includes the row hidden from the
        ' view.
        all.xCompanyTypes(0).Delete()
        adapter.Update(all)
        Assert.Equal(2, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ConfigurationsRoundTripAndShowInTheView()
        TestDatabase.Create()
        ' Configuration keys are supplied by the caller, so the read-back below goes by the key
        ' Theme rather than by an ID.
        AddConfiguration("Printer", "Laser", "PC1")
        AddConfiguration("Theme", "Dark", "PC2")
        Dim adapter As New xConfigurationsDataAdapter()
        Dim one As New xConfigurationsDataSet()
        Assert.True(adapter.FillByConfigurationKey(one, "Theme"))
        Assert.Equal("Dark", one.xConfigurations(0).ConfigurationValue)
        Assert.Equal("PC2", one.xConfigurations(0).ConfigurationPC)
        Dim page As New xConfigurationsDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("Theme", Col(page.xConfigurations, "ConfigurationKey"))
        Assert.Equal(2, adapter.GetRecordCount())

        Dim view As New vwConfigurationsDataAdapter()
        Dim found As New vwConfigurationsDataSet()
        ' Each of the three search strings is a substring match on its own column (key, value,
        ' PC), and all three must hold: rint, as and 1 pick out only Printer. In FillPage, PC
        ' matches both rows and page 1 is Theme; in the count, ark matches only Dark.
        view.Fill(found, "rint", "as", "1")
        Assert.Equal("Printer,Laser,PC1", Col(found.xConfigurations, "ConfigurationKey") & "," & Col(found.xConfigurations, "ConfigurationValue") & "," & Col(found.xConfigurations, "ConfigurationPC"))
        Dim viewPage As New vwConfigurationsDataSet()
        view.FillPage(viewPage, "", "", "PC", 1, 1)
        Assert.Equal("Theme", Col(viewPage.xConfigurations, "ConfigurationKey"))
        Assert.Equal(1, view.GetRecordCount("", "ark", ""))
        Dim viewReader As New vwConfigurationsDataReader()
        ' Ordinal 0 returns the keys in insertion order.
        Assert.Equal("Printer,Theme", Rows(viewReader, viewReader.Open("", "", ""), 0))

        one.xConfigurations(0).ConfigurationValue = "Light"
        adapter.Update(one)
        Dim all As New xConfigurationsDataSet()
        adapter.Fill(all)
        Assert.Equal("Laser,Light", Col(all.xConfigurations, "ConfigurationValue"))
        ' Deleting the first row, Printer, leaves one row.
        all.xConfigurations(0).Delete()
        adapter.Update(all)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub DefaultsRoundTripAndShowInTheView()
        TestDatabase.Create()
        ' DefaultID is generated, so the test reads both IDs back from the returned set and
        ' expects them to increase.
        Dim added As xDefaultsDataSet = AddDefaults("Currency", "AUD", "Country", "Australia")
        Dim idCurrency As Long = added.xDefaults(0).DefaultID
        Dim idCountry As Long = added.xDefaults(1).DefaultID
        Assert.True(idCurrency > 0 AndAlso idCountry > idCurrency)
        Dim adapter As New xDefaultsDataAdapter()
        Dim one As New xDefaultsDataSet()
        Assert.True(adapter.FillByDefaultID(one, idCountry))
        Assert.Equal("Country", one.xDefaults(0).DefaultKey)
        Assert.Equal("Australia", one.xDefaults(0).DefaultValue)
        Dim page As New xDefaultsDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("Country", Col(page.xDefaults, "DefaultKey"))
        Assert.Equal(2, adapter.GetRecordCount())

        Dim view As New vwDefaultsDataAdapter()
        Dim found As New vwDefaultsDataSet()
        ' The single search string hits only key text in this data: urr finds Currency alone, C
        ' matches both keys so the count is 2 while a page of size 1 holds one row, and ntry finds
        ' Country, whose value is at ordinal 1.
        view.Fill(found, "urr")
        Assert.Equal("Currency,AUD," & idCurrency.ToString(), Col(found.xDefaults, "DefaultKey") & "," & Col(found.xDefaults, "DefaultValue") & "," & Col(found.xDefaults, "DefaultID"))
        Dim viewPage As New vwDefaultsDataSet()
        view.FillPage(viewPage, "C", 1, 1)
        Assert.Equal(1, viewPage.xDefaults.Count)
        Assert.Equal(2, view.GetRecordCount("C"))
        Dim viewReader As New vwDefaultsDataReader()
        Assert.Equal("Australia", Rows(viewReader, viewReader.Open("ntry"), 1))

        ' The set holds Country, so after this update the values read AUD,NZ in insertion order;
        ' deleting Currency then leaves one row.
        one.xDefaults(0).DefaultValue = "NZ"
        adapter.Update(one)
        Dim all As New xDefaultsDataSet()
        adapter.Fill(all)
        Assert.Equal("AUD,NZ", Col(all.xDefaults, "DefaultValue"))
        all.xDefaults(0).Delete()
        adapter.Update(all)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub LicensesRoundTripAndShowInTheView()
        TestDatabase.Create()
        AddLicense("KEY-A", "Seats=5")
        AddLicense("KEY-B", "Seats=9")
        Dim adapter As New xLicensesDataAdapter()
        Dim one As New xLicensesDataSet()
        ' Licenses are identified by the caller's key, so FillByLicenseKey returns True only for
        ' an existing key such as KEY-B.
        Assert.True(adapter.FillByLicenseKey(one, "KEY-B"))
        Assert.Equal("Seats=9", one.xLicenses(0).LicenseValue)
        Assert.Equal(New DateTime(2024, 3, 1), one.xLicenses(0).LicenseDate)
        Dim page As New xLicensesDataSet()
        adapter.FillPage(page, 1, 1)
        Assert.Equal("KEY-B", Col(page.xLicenses, "LicenseKey"))
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New xLicensesDataReader()
        ' Only KEY-A's row comes back, and its value is at ordinal 1.
        Assert.Equal("Seats=5", Rows(reader, reader.OpenByLicenseKey("KEY-A"), 1))

        Dim view As New vwLicensesDataAdapter()
        Dim found As New vwLicensesDataSet()
        ' There are two substring searches, key then value: KEY matches both rows and =9 narrows
        ' the result to KEY-B. Below, KEY with Seats counts both rows, and -A with an empty value
        ' search returns only KEY-A.
        view.Fill(found, "KEY", "=9")
        Assert.Equal("KEY-B,Seats=9", Col(found.xLicenses, "LicenseKey") & "," & Col(found.xLicenses, "LicenseValue"))
        Dim viewPage As New vwLicensesDataSet()
        view.FillPage(viewPage, "", "", 1, 1)
        Assert.Equal("KEY-B", Col(viewPage.xLicenses, "LicenseKey"))
        Assert.Equal(2, view.GetRecordCount("KEY", "Seats"))
        Dim viewReader As New vwLicensesDataReader()
        Assert.Equal("KEY-A", Rows(viewReader, viewReader.Open("-A", ""), 0))

        one.xLicenses(0).LicenseValue = "Seats=10"
        adapter.Update(one)
        Dim all As New xLicensesDataSet()
        adapter.Fill(all)
        Assert.Equal("Seats=5,Seats=10", Col(all.xLicenses, "LicenseValue"))
        ' After KEY-A is deleted, the plain Open reader returns only KEY-B.
        all.xLicenses(0).Delete()
        adapter.Update(all)
        Dim reader2 As New xLicensesDataReader()
        Assert.Equal("KEY-B", Rows(reader2, reader2.Open(), 0))
    End Sub

    <Fact>
    Public Sub LicenseServerRoundTrips()
        ' License servers are exercised only through the table adapter and reader; this test uses
        ' no view adapter.
        TestDatabase.Create()
        AddLicenseServer("SRV-A", "host-a")
        AddLicenseServer("SRV-B", "host-b")
        Dim adapter As New xLicenseServerDataAdapter()
        Dim one As New xLicenseServerDataSet()
        Assert.True(adapter.FillByLicenseServerKey(one, "SRV-B"))
        Assert.Equal("host-b", one.xLicenseServer(0).LicenseServerValue)
        Assert.Equal(New DateTime(2024, 3, 1), one.xLicenseServer(0).LicenseServerDate)
        Dim page As New xLicenseServerDataSet()
        ' As with the other tables, page 1 of size 1 is the second inserted row, SRV-B.
        adapter.FillPage(page, 1, 1)
        Assert.Equal("SRV-B", Col(page.xLicenseServer, "LicenseServerKey"))
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New xLicenseServerDataReader()
        Assert.Equal("host-a", Rows(reader, reader.OpenByLicenseServerKey("SRV-A"), 1))

        one.xLicenseServer(0).LicenseServerValue = "host-c"
        adapter.Update(one)
        Dim all As New xLicenseServerDataSet()
        adapter.Fill(all)
        Assert.Equal("host-a,host-c", Col(all.xLicenseServer, "LicenseServerValue"))
        ' Deleting SRV-A leaves SRV-B as the only key the reader returns.
        all.xLicenseServer(0).Delete()
        adapter.Update(all)
        Dim reader2 As New xLicenseServerDataReader()
        Assert.Equal("SRV-B", Rows(reader2, reader2.Open(), 0))
    End Sub

    <Fact>
    Public Sub MissingKeysThrowNotFound()
        TestDatabase.Create()
        ' On the freshly created database none of these keys exists, so each Fill overload that
        ' takes a key throws that adapter's own NotFound exception.
        Assert.Throws(Of xAttachmentTypeDataAdapter.xAttachmentTypeNotFoundException)(Sub() Call New xAttachmentTypeDataAdapter().Fill(New xAttachmentTypeDataSet(), 42L))
        Assert.Throws(Of xCompanyTypesDataAdapter.xCompanyTypesNotFoundException)(Sub() Call New xCompanyTypesDataAdapter().Fill(New xCompanyTypesDataSet(), 42L))
        Assert.Throws(Of xConfigurationsDataAdapter.xConfigurationsNotFoundException)(Sub() Call New xConfigurationsDataAdapter().Fill(New xConfigurationsDataSet(), "none"))
        Assert.Throws(Of xDefaultsDataAdapter.xDefaultsNotFoundException)(Sub() Call New xDefaultsDataAdapter().Fill(New xDefaultsDataSet(), 42L))
        Assert.Throws(Of xLicensesDataAdapter.xLicensesNotFoundException)(Sub() Call New xLicensesDataAdapter().Fill(New xLicensesDataSet(), "none"))
        Assert.Throws(Of xLicenseServerDataAdapter.xLicenseServerNotFoundException)(Sub() Call New xLicenseServerDataAdapter().Fill(New xLicenseServerDataSet(), "none"))
    End Sub

    <Fact>
    Public Sub TypesStillUsedCannotBeDeleted()
        TestDatabase.Create()
        Dim attachmentTypeID As Long = AddAttachmentTypes("Drawing").xAttachmentType(0).AttachmentTypeID
        ' A row in xAttachment now refers to the new type by ID, so deleting the type must fail,
        ' with the adapter's InvalidDelete exception raised from Update.
        TestDatabase.Execute("INSERT INTO [xAttachment] ([ForeignID], [AttachmentFileName], [AttachmentTypeID]) VALUES (@p0, @p1, @p2)", 1, "plan.pdf", attachmentTypeID)
        Dim attachmentTypes As New xAttachmentTypeDataSet()
        Dim attachmentAdapter As New xAttachmentTypeDataAdapter()
        attachmentAdapter.Fill(attachmentTypes)
        attachmentTypes.xAttachmentType(0).Delete()
        Assert.Throws(Of xAttachmentTypeDataAdapter.xAttachmentInvalidDeleteException)(Sub() attachmentAdapter.Update(attachmentTypes))

        Dim companyTypeID As Long = AddCompanyTypes(True, "Customer").xCompanyTypes(0).CompanyTypeID
        ' A company row now refers to the company type, which blocks deleting that type in the
        ' same way.
        TestDatabase.Execute("INSERT INTO [xCompanies] ([CompanyCode], [CompanyName], [CompanyIsActive], [CompanyTypeID]) VALUES (@p0, @p1, @p2, @p3)", "ACME", "Acme", True, companyTypeID)
        Dim companyTypes As New xCompanyTypesDataSet()
        Dim companyAdapter As New xCompanyTypesDataAdapter()
        companyAdapter.Fill(companyTypes)
        companyTypes.xCompanyTypes(0).Delete()
        Assert.Throws(Of xCompanyTypesDataAdapter.xCompaniesInvalidDeleteException)(Sub() companyAdapter.Update(companyTypes))
        ' The count stays at 1, so the rejected delete left the type row in the database.
        Assert.Equal(1, companyAdapter.GetRecordCount())
    End Sub

    ''' <summary>Reads the only row, changes it in the database behind the set's back, then updates the set.</summary>
    Private Shared Sub AssertChangedSinceRead(Of TException As Exception)(ByVal adapter As IDataAdapter, ByVal ds As DataSet, ByVal column As String, ByVal sql As String)
        ' Fill must run before the outside change so that the set holds the values as they were
        ' first read. The SQL has no WHERE clause, so it relies on the table holding exactly one
        ' row, which is also the row edited through Rows(0).
        adapter.Fill(ds)
        TestDatabase.Execute(sql)
        ds.Tables(0).Rows(0)(column) = "mine"
        Assert.Throws(Of TException)(Sub() adapter.Update(ds))
    End Sub

    <Fact>
    Public Sub RowsChangedSinceReadAreRejected()
        TestDatabase.Create()
        ' Each table gets exactly one row, so the unfiltered UPDATE statements below touch only
        ' the row that the helper reads.
        AddAttachmentTypes("Drawing")
        AddCompanyTypes(True, "Customer")
        AddConfiguration("Printer", "Laser", "PC1")
        AddDefaults("Currency", "AUD")
        AddLicense("KEY-A", "Seats=5")
        AddLicenseServer("SRV-A", "host-a")
        AssertChangedSinceRead(Of xAttachmentTypeDataAdapter.xAttachmentTypeDataChangedException)(New xAttachmentTypeDataAdapter(), New xAttachmentTypeDataSet(), "AttachmentTypeDescription", "UPDATE [xAttachmentType] SET [AttachmentTypeDescription] = 'theirs'")
        AssertChangedSinceRead(Of xCompanyTypesDataAdapter.xCompanyTypesDataChangedException)(New xCompanyTypesDataAdapter(), New xCompanyTypesDataSet(), "CompanyTypeName", "UPDATE [xCompanyTypes] SET [CompanyTypeName] = 'theirs'")
        ' Here the outside change hits ConfigurationPC while the set edits ConfigurationValue, and
        ' the update is still rejected; the defaults and licenses lines likewise change a column
        ' other than the edited one.
        AssertChangedSinceRead(Of xConfigurationsDataAdapter.xConfigurationsDataChangedException)(New xConfigurationsDataAdapter(), New xConfigurationsDataSet(), "ConfigurationValue", "UPDATE [xConfigurations] SET [ConfigurationPC] = 'theirs'")
        AssertChangedSinceRead(Of xDefaultsDataAdapter.xDefaultsDataChangedException)(New xDefaultsDataAdapter(), New xDefaultsDataSet(), "DefaultValue", "UPDATE [xDefaults] SET [DefaultKey] = 'theirs'")
        AssertChangedSinceRead(Of xLicensesDataAdapter.xLicensesDataChangedException)(New xLicensesDataAdapter(), New xLicensesDataSet(), "LicenseValue", "UPDATE [xLicenses] SET [LicenseDate] = '2025-01-01'")
        AssertChangedSinceRead(Of xLicenseServerDataAdapter.xLicenseServerDataChangedException)(New xLicenseServerDataAdapter(), New xLicenseServerDataSet(), "LicenseServerValue", "UPDATE [xLicenseServer] SET [LicenseServerValue] = 'theirs'")
    End Sub

    <Fact>
    Public Sub DuplicateCallerKeysAreRejected()
        TestDatabase.Create()
        AddConfiguration("Printer", "Laser", "PC1")
        AddLicense("KEY-A", "Seats=5")
        AddLicenseServer("SRV-A", "host-a")
        ' Each second insert with an existing key is rejected by Update with that table's
        ' DuplicateKey exception, and the Fill below confirms that Printer still holds Laser.
        Assert.Throws(Of xConfigurationsDataAdapter.xConfigurationsDuplicateKeyException)(Sub() AddConfiguration("Printer", "Ink", "PC2"))
        Assert.Throws(Of xLicensesDataAdapter.xLicensesDuplicateKeyException)(Sub() AddLicense("KEY-A", "Seats=6"))
        Assert.Throws(Of xLicenseServerDataAdapter.xLicenseServerDuplicateKeyException)(Sub() AddLicenseServer("SRV-A", "host-b"))
        Dim configurations As New xConfigurationsDataSet()
        Call New xConfigurationsDataAdapter().Fill(configurations)
        Assert.Equal("Laser", Col(configurations.xConfigurations, "ConfigurationValue"))
    End Sub

    <Fact>
    Public Sub ViewFiltersNarrowTheRows()
        TestDatabase.Create()
        AddAttachmentTypes("Drawing", "Photo")
        AddCompanyTypes(True, "Customer", "Supplier")
        AddConfiguration("Printer", "Laser", "PC1")
        AddConfiguration("Theme", "Dark", "PC1")
        AddDefaults("Currency", "AUD", "Country", "Australia")
        AddLicense("KEY-A", "Seats=5")
        AddLicense("KEY-B", "Seats=9")

        Dim attachmentTypes As New vwAttachmentTypeDataAdapter()
        ' Filter takes SQL text that names columns through the TM1 alias as written here, and it
        ' narrows the rows on top of the empty search strings, which on their own would match
        ' every row.
        attachmentTypes.Filter = "TM1.[AttachmentTypeDescription] <> 'Photo'"
        Dim attachmentSet As New vwAttachmentTypeDataSet()
        attachmentTypes.Fill(attachmentSet, "")
        Assert.Equal("Drawing", Col(attachmentSet.xAttachmentType, "AttachmentTypeDescription"))

        Dim companyTypes As New vwCompanyTypesDataAdapter()
        companyTypes.Filter = "TM1.[CompanyTypeName] = 'Supplier'"
        Dim companySet As New vwCompanyTypesDataSet()
        companyTypes.Fill(companySet, "", True)
        Assert.Equal("Supplier", Col(companySet.xCompanyTypes, "CompanyTypeName"))

        Dim configurations As New vwConfigurationsDataAdapter()
        ' Both configurations are on PC1, so only the filter tells them apart.
        configurations.Filter = "TM1.[ConfigurationValue] = 'Dark'"
        Dim configurationSet As New vwConfigurationsDataSet()
        configurations.Fill(configurationSet, "", "", "")
        Assert.Equal("Theme", Col(configurationSet.xConfigurations, "ConfigurationKey"))

        Dim defaults As New vwDefaultsDataAdapter()
        defaults.Filter = "TM1.[DefaultValue] = 'AUD'"
        Dim defaultSet As New vwDefaultsDataSet()
        defaults.Fill(defaultSet, "")
        Assert.Equal("Currency", Col(defaultSet.xDefaults, "DefaultKey"))

        Dim licenses As New vwLicensesDataAdapter()
        ' KEY-A and KEY-B both match the empty searches, so this value filter alone leaves KEY-B.
        licenses.Filter = "TM1.[LicenseValue] = 'Seats=9'"
        Dim licenseSet As New vwLicensesDataSet()
        licenses.Fill(licenseSet, "", "")
        Assert.Equal("KEY-B", Col(licenseSet.xLicenses, "LicenseKey"))
    End Sub
End Class
