Imports System.Data
Imports WeldaTra

''' <summary>Quote catalogue: items, item types, lead times, payments, referrals, stages, warranties, success percentages.</summary>
Public Class CatalogueTests

    ''' <summary>Adds one row (values after the key, in column order) through the adapter and returns its new key.</summary>
    Private Shared Function Add(ByVal adapter As IDataAdapter, ByVal ds As DataSet, ParamArray values As Object()) As Long
        ' Column 0 of the first table is the key, which is left unset so the database assigns it.
        ' Each value goes to the next column: Add(adapter, ds, "2 weeks", True) fills columns 1
        ' and 2.
        Dim row As DataRow = ds.Tables(0).NewRow()
        For i As Integer = 0 To values.Length - 1
            row(i + 1) = values(i)
        Next
        ds.Tables(0).Rows.Add(row)
        ' The returned key is read back from row(0) after Update, so callers depend on the adapter
        ' writing the generated key back into the row.
        adapter.Update(ds)
        Return CLng(row(0))
    End Function

    ''' <summary>
    ''' The row is only added to the dataset and nothing is saved; the caller must call Update.
    ''' Price 12.5 and a description of code &amp; " desc" are fixed, and later tests match on both.
    ''' Note that the warranty comes before the lead time, so calls pass p(1), p(0).
    ''' </summary>
    Private Shared Function NewItem(ByVal ds As qItemDataSet, ByVal code As String, ByVal companyID As Long, ByVal warrantyID As Long, ByVal leadTimeID As Long, ByVal itemTypeID As Object, Optional ByVal active As Boolean = True) As qItemDataSet.qItemRow
        Dim row As qItemDataSet.qItemRow = ds.qItem.NewqItemRow()
        row.ItemCode = code
        row.ItemDescription = code & " desc"
        row.ItemPrice = 12.5D
        row.ItemNote = "note"
        row.ItemIsActive = active
        row.ItemIsTaxable = True
        row.CompanyID = companyID
        row.WarrantyID = warrantyID
        row.LeadTimeID = leadTimeID
        ' This is set through the untyped indexer because ItemTypeID is passed as Object, so
        ' DBNull.Value can be stored to leave the item without a type.
        row("ItemTypeID") = itemTypeID
        ds.qItem.AddqItemRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Seeds the suppliers (xCompanies rows of another area, IDs 1, 2, ...) with their company type, then adds a
    ''' lead time, a warranty and an item type; returns {leadTimeID, warrantyID, itemTypeID}.
    ''' </summary>
    Private Shared Function SeedParents(ParamArray suppliers As String()) As Long()
        ' The company type is inserted first because each supplier row below points at
        ' CompanyTypeID 1.
        TestDatabase.Execute("INSERT INTO xCompanyTypes (CompanyTypeID, CompanyTypeName, CompanyTypeShow) VALUES (1, 'Supplier', 1)")
        For i As Integer = 0 To suppliers.Length - 1
            ' Suppliers take IDs 1, 2, ... in argument order, so SeedParents("Acme", "Bolt") makes
            ' Acme 1 and Bolt 2. @p1 fills both the code and the name.
            TestDatabase.Execute("INSERT INTO xCompanies (CompanyID, CompanyCode, CompanyName, CompanyIsActive, CompanyTypeID) VALUES (@p0, @p1, @p1, 1, 1)", i + 1, suppliers(i))
        Next
        ' The array order is fixed: index 0 is the lead time, 1 is the warranty and 2 is the item
        ' type. The tests index p() by these positions.
        Return New Long() {Add(New qLeadTimeDataAdapter(), New qLeadTimeDataSet(), "2 weeks", True), _
            Add(New qWarrantyDataAdapter(), New qWarrantyDataSet(), "1 year", True), _
            Add(New qItemTypeDataAdapter(), New qItemTypeDataSet(), "Pipe")}
    End Function

    ''' <summary>Seeds a quote (and the contact and trading name it needs) with one quote item on the given item.</summary>
    Private Shared Sub SeedQuote(ByVal stageID As Long, ByVal referralID As Long, ByVal paymentID As Long, ByVal itemID As Long, ByVal leadTimeID As Long)
        ' The inserts run in dependency order: salutation and department, then the contact, the
        ' trading name, the quote and its item. The contact and trading name use CompanyID 1, so
        ' SeedParents must have added at least one supplier. The quote key is fixed at 1, so this
        ' can run only once per database. @p0 to @p4 are stageID to leadTimeID, in that order.
        TestDatabase.Execute("INSERT INTO xSalutation (SalutationID, SalutationName) VALUES (1, 'Mr');" & _
            "INSERT INTO xDepartment (DepartmentID, DepartmentCode, DepartmentName) VALUES (1, 'S', 'Sales');" & _
            "INSERT INTO xContacts (ContactID, ContactCode, ContactFirstName, ContactLastName, ContactIsActive, SalutationID, CompanyID, DepartmentID) VALUES (1, 'C', 'Ann', 'Lee', 1, 1, 1, 1);" & _
            "INSERT INTO qTradingNames (TradingNameID, TradingNameCode, TradingNameDescription, CompanyID) VALUES (1, 'T', 'Trade', 1);" & _
            "INSERT INTO qQuote (QuoteID, QuoteNo, QuoteDateTime, QuoteEstSuccessRate, QuoteColourLetterHead, QuotePrintTermsConditions, QuoteIsVerbal, QuoteIsActive, StageID, ReferralID, PaymentID, TradingNameID, qQuoteCustomerCompanyCompanyID, qCustomerContactContactID, qEmployeeContactContactID) " & _
            "VALUES (1, 'Q1', '2026-01-01', 50, 0, 0, 0, 1, @p0, @p1, @p2, 1, 1, 1, 1);" & _
            "INSERT INTO qQuoteItem (QuoteItemDescription, QuoteItemPrice, QuoteItemQty, ItemID, QuoteID, qLeadLeadTimeID) VALUES ('x', 1, 1, @p3, 1, @p4)", _
            stageID, referralID, paymentID, itemID, leadTimeID)
    End Sub

    <Fact>
    Public Sub ItemRoundTripsWithAndWithoutItemType()
        ' Every test starts here, and the exact counts asserted below assume the tables start
        ' empty after this call.
        TestDatabase.Create()
        Dim p As Long() = SeedParents("Acme", "Bolt")
        Dim adapter As New qItemDataAdapter()
        Dim ds As New qItemDataSet()
        ' This item has both references and belongs to supplier 1 (Acme). The next one belongs to
        ' supplier 2 (Bolt) and has no type.
        Dim typed As qItemDataSet.qItemRow = NewItem(ds, "P-1", 1, p(1), p(0), p(2))
        ' ItemTypeID is the one optional reference: left empty, the item is stored without a type.
        Dim untyped As qItemDataSet.qItemRow = NewItem(ds, "P-2", 2, p(1), p(0), DBNull.Value)
        ' A single Update inserts both new rows. The keys come back in insert order, which the
        ' next assertion checks.
        adapter.Update(ds)
        Assert.True(typed.ItemID > 0 AndAlso untyped.ItemID > typed.ItemID)

        Dim read As New qItemDataSet()
        ' FillByItemID reports whether a row was found, which is why its result is asserted True.
        Assert.True(adapter.FillByItemID(read, untyped.ItemID))
        Assert.Equal("P-2", read.qItem(0).ItemCode)
        Assert.Equal(2L, read.qItem(0).CompanyID)
        Assert.Equal(12.5D, read.qItem(0).ItemPrice)
        ' Only P-1 has the item type, because P-2's null ItemTypeID is not counted.
        Assert.Equal(1, adapter.GetRecordCountByItemTypeID(p(2)))
        read = New qItemDataSet()
        adapter.FillByItemTypeID(read, p(2))
        Assert.Equal("P-1", read.qItem(0).ItemCode)
        Assert.Equal(1, read.qItem.Count)
        ' Both items share the one lead time and the one warranty from SeedParents, so each of
        ' these counts is 2.
        Assert.Equal(2, adapter.GetRecordCountByLeadTimeID(p(0)))
        Assert.Equal(2, adapter.GetRecordCountByWarrantyID(p(1)))
        Assert.Equal(1, adapter.GetRecordCountByCompanyID(2))
        read = New qItemDataSet()
        adapter.FillByCompanyID(read, 2)
        Assert.Equal("P-2", read.qItem(0).ItemCode)
        read = New qItemDataSet()
        ' FillPage takes the rows to skip and then the maximum to return. Skipping 1 of the 2
        ' items leaves only P-2, even though up to 5 were allowed.
        adapter.FillPage(read, 1, 5)
        Assert.Equal("P-2", read.qItem(0).ItemCode)
        Assert.Equal(1, read.qItem.Count)
        Dim reader As New qItemDataReader()
        ' In the reader's record, column 0 is the key and column 1 is ItemCode. The reader is
        ' closed once the row has been checked.
        Dim record As IDataReader = reader.OpenByItemID(typed.ItemID)
        Assert.True(record.Read())
        Assert.Equal("P-1", record.GetString(1))
        reader.Close()

        Dim all As New qItemDataSet()
        ' Fill with no key loads both rows in key order. The first row is edited and the second
        ' deleted, and the single Update below sends both changes.
        adapter.Fill(all)
        Assert.Equal(2, adapter.GetRecordCount())
        all.qItem(0).ItemDescription = "Steel pipe"
        all.qItem(1).Delete()
        adapter.Update(all)
        Dim after As New qItemDataSet()
        ' This overload loads one row by key. For a key that does not exist it throws instead of
        ' returning False; see MissingKeysRaiseNotFound.
        adapter.Fill(after, typed.ItemID)
        Assert.Equal("Steel pipe", after.qItem(0).ItemDescription)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ItemViewJoinsNamesAndKeepsActiveItems()
        TestDatabase.Create()
        Dim p As Long() = SeedParents("Acme", "Bolt")
        Dim ds As New qItemDataSet()
        ' Four items cover every case the view decides on: P-1 is typed, P-2 has no type and
        ' belongs to Bolt, P-3 is inactive, and Q-4 has a code outside the "P-" filter.
        NewItem(ds, "P-1", 1, p(1), p(0), p(2))
        NewItem(ds, "P-2", 2, p(1), p(0), DBNull.Value)
        NewItem(ds, "P-3", 1, p(1), p(0), p(2), active:=False)
        NewItem(ds, "Q-4", 1, p(1), p(0), p(2))
        Dim items As New qItemDataAdapter()
        items.Update(ds)

        Dim adapter As New vwItemDataAdapter()
        Dim view As New vwItemDataSet()
        ' The three strings filter on item code, description and company name in that order, and
        ' an empty string leaves that field unfiltered. With "P-", P-3 is dropped as inactive and
        ' Q-4 by its code, leaving P-1 and P-2.
        adapter.Fill(view, "P-", "", "")
        ' The expected order P-1, P-2 is also the insert order, so this assertion checks the
        ' filter result and its order together.
        Assert.Equal(New String() {"P-1", "P-2"}, view.qItem.Cast(Of vwItemDataSet.qItemRow)().Select(Function(r) r.ItemCode).ToArray())
        Dim row As vwItemDataSet.qItemRow = view.qItem(0)
        ' The view supplies the names of the joined item type, lead time, warranty and company
        ' instead of their keys.
        Assert.Equal("Pipe", row.ItemTypeName)
        Assert.Equal("2 weeks", row.LeadTimeDescription)
        Assert.Equal("1 year", row.WarrantyDescription)
        Assert.Equal("Acme", row.CompanyName)
        Assert.Equal(12.5D, row.ItemPrice)
        ' The untyped item is still listed, with a null ItemTypeName rather than being dropped by
        ' the join.
        Assert.True(view.qItem(1).IsNull("ItemTypeName"))
        Assert.Equal("Bolt", view.qItem(1).CompanyName)
        Assert.Equal(1, adapter.GetRecordCount("", "", "Bolt"))
        ' Every description ends in " desc", so the match is inside the text and not only at its
        ' start. The count is 3 and not 4 because the inactive P-3 is excluded.
        Assert.Equal(3, adapter.GetRecordCount("", "desc", ""))
        view = New vwItemDataSet()
        ' Acme's active items are P-1 and Q-4. Skipping 1 leaves only Q-4.
        adapter.FillPage(view, "", "", "Acme", 1, 5)
        Assert.Equal("Q-4", view.qItem(0).ItemCode)
        Assert.Equal(1, view.qItem.Count)
        Dim reader As New vwItemDataReader()
        ' The reader takes the same three filters as Fill, and column 1 of its record is ItemCode.
        Dim record As IDataReader = reader.Open("Q-", "", "")
        Assert.True(record.Read())
        Assert.Equal("Q-4", record.GetString(1))
        reader.Close()
    End Sub

    <Fact>
    Public Sub ItemByItemCodeFindsTheExactCode()
        TestDatabase.Create()
        Dim p As Long() = SeedParents("Acme")
        Dim ds As New qItemDataSet()
        NewItem(ds, "P-1", 1, p(1), p(0), p(2))
        ' "P-1" is a prefix of "P-10". Having both shows the lookup matches the whole code rather
        ' than a beginning.
        Dim wanted As qItemDataSet.qItemRow = NewItem(ds, "P-10", 1, p(1), p(0), p(2))
        Dim items As New qItemDataAdapter()
        items.Update(ds)

        Dim adapter As New vwItemByItemCodeDataAdapter()
        Dim view As New vwItemByItemCodeDataSet()
        ' "P-10" finds only its own row, and the key check confirms it is the wanted item.
        adapter.Fill(view, "P-10")
        Assert.Equal(1, view.qItem.Count)
        Assert.Equal(wanted.ItemID, view.qItem(0).ItemID)
        ' "P-1" counts 1 and does not also match P-10, so the match is exact in both directions.
        Assert.Equal(1, adapter.GetRecordCount("P-1"))
        view = New vwItemByItemCodeDataSet()
        ' Skipping 0 with a maximum of 5 still yields one row, because only one code matches
        ' exactly.
        adapter.FillPage(view, "P-1", 0, 5)
        Assert.Equal("P-1", view.qItem(0).ItemCode)
        Assert.Equal(1, view.qItem.Count)
        Dim reader As New vwItemByItemCodeDataReader()
        Dim record As IDataReader = reader.Open("P-10")
        Assert.True(record.Read())
        ' The reader record's column 0 is the item key, read as Int64.
        Assert.Equal(wanted.ItemID, record.GetInt64(0))
        reader.Close()
    End Sub

    <Fact>
    Public Sub ItemTypeRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New qItemTypeDataAdapter()
        Dim ds As New qItemTypeDataSet()
        Dim row As qItemTypeDataSet.qItemTypeRow = ds.qItemType.NewqItemTypeRow()
        row.ItemTypeName = "Pipe"
        ds.qItemType.AddqItemTypeRow(row)
        adapter.Update(ds)
        ' The item type has a single column after its key, so only the name is passed.
        Dim second As Long = Add(adapter, New qItemTypeDataSet(), "Valve")

        Dim read As New qItemTypeDataSet()
        Assert.True(adapter.FillByItemTypeID(read, row.ItemTypeID))
        Assert.Equal("Pipe", read.qItemType(0).ItemTypeName)
        read = New qItemTypeDataSet()
        ' Skipping 1 with a maximum of 1 returns exactly the second type, Valve.
        adapter.FillPage(read, 1, 1)
        Assert.Equal(second, read.qItemType(0).ItemTypeID)
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New qItemTypeDataReader()
        Dim record As IDataReader = reader.OpenByItemTypeID(second)
        Assert.True(record.Read())
        Assert.Equal("Valve", record.GetString(1))
        reader.Close()

        Dim all As New qItemTypeDataSet()
        adapter.Fill(all)
        ' Index 0 is Pipe and index 1 is Valve because Fill returns rows in key order. Renaming
        ' one row and deleting the other in the same Update leaves a single row named Tube.
        all.qItemType(0).ItemTypeName = "Tube"
        all.qItemType(1).Delete()
        adapter.Update(all)
        read = New qItemTypeDataSet()
        adapter.Fill(read)
        Assert.Equal(1, read.qItemType.Count)
        Assert.Equal("Tube", read.qItemType(0).ItemTypeName)
    End Sub

    <Fact>
    Public Sub ItemTypeViewListsByName()
        TestDatabase.Create()
        Dim types As New qItemTypeDataAdapter()
        ' The view has no default order, so rows go in already in name order.
        Dim pipe As Long = Add(types, New qItemTypeDataSet(), "Pipe")
        Dim valve As Long = Add(types, New qItemTypeDataSet(), "Valve")

        Dim adapter As New vwItemTypeDataAdapter()
        Dim view As New vwItemTypeDataSet()
        ' With no sort of its own, the rows come back in the order they were inserted, so Pipe is
        ' first and Valve second.
        adapter.Fill(view)
        Assert.Equal(pipe, view.qItemType(0).ItemTypeID)
        Assert.Equal("Valve", view.qItemType(1).ItemTypeName)
        Assert.Equal(2, adapter.GetRecordCount())
        view = New vwItemTypeDataSet()
        ' Skipping 1 of the 2 types with a maximum of 1 leaves Valve.
        adapter.FillPage(view, 1, 1)
        Assert.Equal(valve, view.qItemType(0).ItemTypeID)
        Assert.Equal(1, view.qItemType.Count)
        Dim reader As New vwItemTypeDataReader()
        Dim record As IDataReader = reader.Open()
        Assert.True(record.Read())
        Assert.Equal(pipe, record.GetInt64(0))
        reader.Close()
    End Sub

    <Fact>
    Public Sub LeadTimeRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New qLeadTimeDataAdapter()
        Dim ds As New qLeadTimeDataSet()
        Dim row As qLeadTimeDataSet.qLeadTimeRow = ds.qLeadTime.NewqLeadTimeRow()
        row.LeadTimeDescription = "2 weeks"
        row.LeadTimeIsActive = True
        ds.qLeadTime.AddqLeadTimeRow(row)
        adapter.Update(ds)
        ' The second lead time is stored inactive, and FillByLeadTimeID below still returns it, so
        ' the table adapter does not filter on the active flag.
        Dim second As Long = Add(adapter, New qLeadTimeDataSet(), "6 weeks", False)

        Dim read As New qLeadTimeDataSet()
        Assert.True(adapter.FillByLeadTimeID(read, second))
        Assert.Equal("6 weeks", read.qLeadTime(0).LeadTimeDescription)
        Assert.False(read.qLeadTime(0).LeadTimeIsActive)
        read = New qLeadTimeDataSet()
        ' Skipping 0 with a maximum of 1 returns just the first lead time, even though two exist.
        adapter.FillPage(read, 0, 1)
        Assert.Equal(row.LeadTimeID, read.qLeadTime(0).LeadTimeID)
        Assert.Equal(1, read.qLeadTime.Count)
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New qLeadTimeDataReader()
        Dim record As IDataReader = reader.OpenByLeadTimeID(row.LeadTimeID)
        Assert.True(record.Read())
        Assert.Equal("2 weeks", record.GetString(1))
        reader.Close()

        Dim all As New qLeadTimeDataSet()
        adapter.Fill(all)
        ' The first row is renamed and the second deleted, then Fill by key reads back the
        ' surviving row.
        all.qLeadTime(0).LeadTimeDescription = "3 weeks"
        all.qLeadTime(1).Delete()
        adapter.Update(all)
        read = New qLeadTimeDataSet()
        adapter.Fill(read, row.LeadTimeID)
        Assert.Equal("3 weeks", read.qLeadTime(0).LeadTimeDescription)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub LeadTimeViewListsActiveOnes()
        TestDatabase.Create()
        Dim lead As New qLeadTimeDataAdapter()
        Dim two As Long = Add(lead, New qLeadTimeDataSet(), "2 weeks", True)
        ' The inactive 4 weeks row sits between the two active ones so that the view's active
        ' filter has something to drop.
        Add(lead, New qLeadTimeDataSet(), "4 weeks", False)
        Dim six As Long = Add(lead, New qLeadTimeDataSet(), "6 weeks", True)

        Dim adapter As New vwLeadTimeDataAdapter()
        Dim view As New vwLeadTimeDataSet()
        adapter.Fill(view)
        ' Only the two active lead times are listed, and the count from GetRecordCount matches
        ' them.
        Assert.Equal(2, view.qLeadTime.Count)
        Assert.Equal(two, view.qLeadTime(0).LeadTimeID)
        Assert.Equal("6 weeks", view.qLeadTime(1).LeadTimeDescription)
        Assert.Equal(2, adapter.GetRecordCount())
        view = New vwLeadTimeDataSet()
        ' Skipping 1 of the 2 active rows leaves 6 weeks. The inactive row is never counted in the
        ' paging.
        adapter.FillPage(view, 1, 5)
        Assert.Equal(six, view.qLeadTime(0).LeadTimeID)
        Assert.Equal(1, view.qLeadTime.Count)
        Dim reader As New vwLeadTimeDataReader()
        Dim record As IDataReader = reader.Open()
        Assert.True(record.Read())
        Assert.Equal(two, record.GetInt64(0))
        reader.Close()
    End Sub

    <Fact>
    Public Sub PaymentRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New qPaymentDataAdapter()
        Dim ds As New qPaymentDataSet()
        Dim row As qPaymentDataSet.qPaymentRow = ds.qPayment.NewqPaymentRow()
        row.PaymentDescription = "30 days"
        row.PaymentIsActive = True
        ds.qPayment.AddqPaymentRow(row)
        adapter.Update(ds)
        ' The row values are the description and then the active flag.
        Dim second As Long = Add(adapter, New qPaymentDataSet(), "COD", True)

        Dim read As New qPaymentDataSet()
        Assert.True(adapter.FillByPaymentID(read, second))
        Assert.Equal("COD", read.qPayment(0).PaymentDescription)
        read = New qPaymentDataSet()
        ' Skipping 1 with a maximum of 1 returns the second payment, COD.
        adapter.FillPage(read, 1, 1)
        Assert.Equal(second, read.qPayment(0).PaymentID)
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New qPaymentDataReader()
        Dim record As IDataReader = reader.OpenByPaymentID(row.PaymentID)
        Assert.True(record.Read())
        Assert.Equal("30 days", record.GetString(1))
        reader.Close()

        Dim all As New qPaymentDataSet()
        adapter.Fill(all)
        ' Here the change is to the active flag, not the description. Reading it back by key shows
        ' the flag was saved as False.
        all.qPayment(0).PaymentIsActive = False
        all.qPayment(1).Delete()
        adapter.Update(all)
        read = New qPaymentDataSet()
        adapter.Fill(read, row.PaymentID)
        Assert.False(read.qPayment(0).PaymentIsActive)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub PaymentViewMatchesActiveDescriptions()
        TestDatabase.Create()
        Dim payments As New qPaymentDataAdapter()
        Dim thirty As Long = Add(payments, New qPaymentDataSet(), "30 days net", True)
        ' The rows cover each case: an active match, an inactive match, a second active match
        ' inserted later, and an active row without "days".
        Add(payments, New qPaymentDataSet(), "60 days net", False)
        Dim fourteen As Long = Add(payments, New qPaymentDataSet(), "14 days net", True)
        Add(payments, New qPaymentDataSet(), "COD", True)

        Dim adapter As New vwPaymentDataAdapter()
        Dim view As New vwPaymentDataSet()
        ' "days" keeps the active descriptions containing it: "30 days net" and "14 days net". "60
        ' days net" is inactive and "COD" does not match.
        adapter.Fill(view, "days")
        Assert.Equal(2, view.qPayment.Count)
        ' "14 days net" comes first although it was inserted after "30 days net", so the view
        ' orders by description rather than by key.
        Assert.Equal(fourteen, view.qPayment(0).PaymentID)
        Assert.Equal("30 days net", view.qPayment(1).PaymentDescription)
        Assert.Equal(2, adapter.GetRecordCount("days"))
        view = New vwPaymentDataSet()
        ' Of the 2 matches in description order, skipping 1 leaves "30 days net".
        adapter.FillPage(view, "days", 1, 5)
        Assert.Equal(thirty, view.qPayment(0).PaymentID)
        Assert.Equal(1, view.qPayment.Count)
        Dim reader As New vwPaymentDataReader()
        ' The reader takes the same description filter, and "COD" finds the one payment that has
        ' it.
        Dim record As IDataReader = reader.Open("COD")
        Assert.True(record.Read())
        Assert.Equal("COD", record.GetString(1))
        reader.Close()
        ' The overloads without a description reuse the latest one given, and Fill counts its rows.
        adapter.Fill(New vwPaymentDataSet(), "COD")
        view = New vwPaymentDataSet()
        ' Fill returns the number of rows it loaded. Here it is 1, because the earlier Fill left
        ' "COD" as the description in use.
        Assert.Equal(1, adapter.Fill(view))
        Assert.Equal("COD", view.qPayment(0).PaymentDescription)
    End Sub

    <Fact>
    Public Sub ReferralRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New qReferralDataAdapter()
        Dim ds As New qReferralDataSet()
        Dim row As qReferralDataSet.qReferralRow = ds.qReferral.NewqReferralRow()
        row.ReferralDescription = "Web"
        row.ReferralIsActive = True
        ds.qReferral.AddqReferralRow(row)
        adapter.Update(ds)
        ' The second referral is active, so the two rows differ only by description and key.
        Dim second As Long = Add(adapter, New qReferralDataSet(), "Phone", True)

        Dim read As New qReferralDataSet()
        Assert.True(adapter.FillByReferralID(read, second))
        Assert.Equal("Phone", read.qReferral(0).ReferralDescription)
        read = New qReferralDataSet()
        ' Skipping 0 with a maximum of 1 returns the first referral, Web.
        adapter.FillPage(read, 0, 1)
        Assert.Equal(row.ReferralID, read.qReferral(0).ReferralID)
        Assert.Equal(1, read.qReferral.Count)
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New qReferralDataReader()
        Dim record As IDataReader = reader.OpenByReferralID(second)
        Assert.True(record.Read())
        Assert.Equal("Phone", record.GetString(1))
        reader.Close()

        Dim all As New qReferralDataSet()
        adapter.Fill(all)
        ' The first row's description is changed and the second row deleted in one Update. Reading
        ' by key then confirms the rename.
        all.qReferral(0).ReferralDescription = "Website"
        all.qReferral(1).Delete()
        adapter.Update(all)
        read = New qReferralDataSet()
        adapter.Fill(read, row.ReferralID)
        Assert.Equal("Website", read.qReferral(0).ReferralDescription)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ReferralViewMatchesActiveDescriptions()
        TestDatabase.Create()
        Dim referrals As New qReferralDataAdapter()
        Dim web As Long = Add(referrals, New qReferralDataSet(), "Web search", True)
        ' "Web banner" matches the filter text but is inactive, so the view should drop it.
        Add(referrals, New qReferralDataSet(), "Web banner", False)
        Dim ad As Long = Add(referrals, New qReferralDataSet(), "Web ad", True)
        Add(referrals, New qReferralDataSet(), "Phone", True)

        Dim adapter As New vwReferralDataAdapter()
        Dim view As New vwReferralDataSet()
        ' "Web" keeps "Web search" and "Web ad" but not the inactive "Web banner" or "Phone". "Web
        ' ad" sorts before "Web search", so it comes first.
        adapter.Fill(view, "Web")
        Assert.Equal(2, view.qReferral.Count)
        Assert.Equal(ad, view.qReferral(0).ReferralID)
        Assert.Equal("Web search", view.qReferral(1).ReferralDescription)
        Assert.Equal(2, adapter.GetRecordCount("Web"))
        view = New vwReferralDataSet()
        ' Of the 2 matches in description order, skipping 1 leaves "Web search".
        adapter.FillPage(view, "Web", 1, 5)
        Assert.Equal(web, view.qReferral(0).ReferralID)
        Assert.Equal(1, view.qReferral.Count)
        Dim reader As New vwReferralDataReader()
        Dim record As IDataReader = reader.Open("Phone")
        Assert.True(record.Read())
        Assert.Equal("Phone", record.GetString(1))
        reader.Close()
    End Sub

    <Fact>
    Public Sub StageRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New qStageDataAdapter()
        Dim ds As New qStageDataSet()
        Dim row As qStageDataSet.qStageRow = ds.qStage.NewqStageRow()
        row.StageDescription = "Open"
        row.StageIsActive = True
        ds.qStage.AddqStageRow(row)
        adapter.Update(ds)
        ' The stage row values are the description and then the active flag.
        Dim second As Long = Add(adapter, New qStageDataSet(), "Won", True)

        Dim read As New qStageDataSet()
        Assert.True(adapter.FillByStageID(read, second))
        Assert.Equal("Won", read.qStage(0).StageDescription)
        read = New qStageDataSet()
        ' Skipping 1 with a maximum of 1 returns the second stage, Won.
        adapter.FillPage(read, 1, 1)
        Assert.Equal(second, read.qStage(0).StageID)
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New qStageDataReader()
        Dim record As IDataReader = reader.OpenByStageID(row.StageID)
        Assert.True(record.Read())
        Assert.Equal("Open", record.GetString(1))
        reader.Close()

        Dim all As New qStageDataSet()
        adapter.Fill(all)
        all.qStage(0).StageDescription = "Quoted"
        all.qStage(1).Delete()
        adapter.Update(all)
        read = New qStageDataSet()
        adapter.Fill(read, row.StageID)
        Assert.Equal("Quoted", read.qStage(0).StageDescription)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub StageViewMatchesActiveDescriptions()
        TestDatabase.Create()
        Dim stages As New qStageDataAdapter()
        Dim won As Long = Add(stages, New qStageDataSet(), "Closed won", True)
        ' "Closed old" matches "Closed" but is inactive, so the view must leave it out.
        Add(stages, New qStageDataSet(), "Closed old", False)
        Dim lost As Long = Add(stages, New qStageDataSet(), "Closed lost", True)
        Add(stages, New qStageDataSet(), "Open", True)

        Dim adapter As New vwStageDataAdapter()
        Dim view As New vwStageDataSet()
        ' Sorted by description, "Closed lost" comes before "Closed won", so lost is first even
        ' though it was inserted later.
        adapter.Fill(view, "Closed")
        Assert.Equal(2, view.qStage.Count)
        Assert.Equal(lost, view.qStage(0).StageID)
        Assert.Equal("Closed won", view.qStage(1).StageDescription)
        Assert.Equal(2, adapter.GetRecordCount("Closed"))
        view = New vwStageDataSet()
        ' Skipping 1 of the 2 active matches leaves "Closed won".
        adapter.FillPage(view, "Closed", 1, 5)
        Assert.Equal(won, view.qStage(0).StageID)
        Assert.Equal(1, view.qStage.Count)
        Dim reader As New vwStageDataReader()
        Dim record As IDataReader = reader.Open("Open")
        Assert.True(record.Read())
        Assert.Equal("Open", record.GetString(1))
        reader.Close()
    End Sub

    <Fact>
    Public Sub WarrantyRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New qWarrantyDataAdapter()
        Dim ds As New qWarrantyDataSet()
        Dim row As qWarrantyDataSet.qWarrantyRow = ds.qWarranty.NewqWarrantyRow()
        row.WarrantyDescription = "1 year"
        row.WarrantyIsActive = True
        ds.qWarranty.AddqWarrantyRow(row)
        adapter.Update(ds)
        Dim second As Long = Add(adapter, New qWarrantyDataSet(), "5 years", True)

        Dim read As New qWarrantyDataSet()
        Assert.True(adapter.FillByWarrantyID(read, second))
        Assert.Equal("5 years", read.qWarranty(0).WarrantyDescription)
        read = New qWarrantyDataSet()
        ' Skipping 0 with a maximum of 1 returns the first warranty, "1 year".
        adapter.FillPage(read, 0, 1)
        Assert.Equal(row.WarrantyID, read.qWarranty(0).WarrantyID)
        Assert.Equal(1, read.qWarranty.Count)
        Assert.Equal(2, adapter.GetRecordCount())
        Dim reader As New qWarrantyDataReader()
        Dim record As IDataReader = reader.OpenByWarrantyID(second)
        Assert.True(record.Read())
        Assert.Equal("5 years", record.GetString(1))
        reader.Close()

        Dim all As New qWarrantyDataSet()
        adapter.Fill(all)
        ' The first warranty is renamed and the second deleted. Reading by key confirms the
        ' rename, and the count confirms the delete.
        all.qWarranty(0).WarrantyDescription = "2 years"
        all.qWarranty(1).Delete()
        adapter.Update(all)
        read = New qWarrantyDataSet()
        adapter.Fill(read, row.WarrantyID)
        Assert.Equal("2 years", read.qWarranty(0).WarrantyDescription)
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub WarrantyViewMatchesDescriptions()
        TestDatabase.Create()
        Dim warranties As New qWarrantyDataAdapter()
        Dim one As Long = Add(warranties, New qWarrantyDataSet(), "1 year parts", True)
        ' This warranty is stored inactive, yet the view below still lists it.
        Dim five As Long = Add(warranties, New qWarrantyDataSet(), "5 year parts", False)
        Add(warranties, New qWarrantyDataSet(), "None", True)

        Dim adapter As New vwWarrantyDataAdapter()
        Dim view As New vwWarrantyDataSet()
        ' "year" matches both "1 year parts" and the inactive "5 year parts". Unlike the payment,
        ' referral, stage and lead time views, this view does not drop inactive rows.
        adapter.Fill(view, "year")
        Assert.Equal(2, view.qWarranty.Count)
        Assert.Equal(one, view.qWarranty(0).WarrantyID)
        Assert.Equal("5 year parts", view.qWarranty(1).WarrantyDescription)
        Assert.Equal(2, adapter.GetRecordCount("year"))
        view = New vwWarrantyDataSet()
        ' Skipping 1 of the 2 matches leaves the inactive "5 year parts".
        adapter.FillPage(view, "year", 1, 5)
        Assert.Equal(five, view.qWarranty(0).WarrantyID)
        Assert.Equal(1, view.qWarranty.Count)
        Dim reader As New vwWarrantyDataReader()
        Dim record As IDataReader = reader.Open("None")
        Assert.True(record.Read())
        Assert.Equal("None", record.GetString(1))
        reader.Close()
    End Sub

    <Fact>
    Public Sub SuccessPercentageViewListsSeededRows()
        TestDatabase.Create()
        ' Nothing in the library writes qSuccessPercentage, so its rows are seeded directly.
        For Each pair As Integer() In New Integer()() {New Integer() {1, 25}, New Integer() {2, 50}, New Integer() {3, 75}}
            TestDatabase.Execute("INSERT INTO qSuccessPercentage (SuccessPercentageID, SuccessPercentageValue) VALUES (@p0, @p1)", pair(0), pair(1))
        Next

        Dim adapter As New vwSuccessPercentageDataAdapter()
        Dim view As New vwSuccessPercentageDataSet()
        adapter.Fill(view)
        ' The values come back as Short in ID order: 25, 50 and 75.
        Assert.Equal(New Short() {25, 50, 75}, view.qSuccessPercentage.Cast(Of vwSuccessPercentageDataSet.qSuccessPercentageRow)().Select(Function(r) r.SuccessPercentageValue).ToArray())
        Assert.Equal(1L, view.qSuccessPercentage(0).SuccessPercentageID)
        Assert.Equal(3, adapter.GetRecordCount())
        view = New vwSuccessPercentageDataSet()
        ' Skipping 1 with a maximum of 1 returns the row with ID 2.
        adapter.FillPage(view, 1, 1)
        Assert.Equal(2L, view.qSuccessPercentage(0).SuccessPercentageID)
        Assert.Equal(1, view.qSuccessPercentage.Count)
        Dim reader As New vwSuccessPercentageDataReader()
        Dim record As IDataReader = reader.Open()
        Assert.True(record.Read())
        ' Column 1 of the record is the value, read as Int16 to match its Short type.
        Assert.Equal(25S, record.GetInt16(1))
        reader.Close()
    End Sub

    <Fact>
    Public Sub MissingKeysRaiseNotFound()
        TestDatabase.Create()
        ' Each Fill overload that takes a key throws its adapter's own nested NotFound exception
        ' when no row has that key; 99 does not exist in any empty table.
        Assert.Throws(Of qItemDataAdapter.qItemNotFoundException)(Sub() Call New qItemDataAdapter().Fill(New qItemDataSet(), 99L))
        Assert.Throws(Of qItemTypeDataAdapter.qItemTypeNotFoundException)(Sub() Call New qItemTypeDataAdapter().Fill(New qItemTypeDataSet(), 99L))
        Assert.Throws(Of qLeadTimeDataAdapter.qLeadTimeNotFoundException)(Sub() Call New qLeadTimeDataAdapter().Fill(New qLeadTimeDataSet(), 99L))
        Assert.Throws(Of qPaymentDataAdapter.qPaymentNotFoundException)(Sub() Call New qPaymentDataAdapter().Fill(New qPaymentDataSet(), 99L))
        Assert.Throws(Of qReferralDataAdapter.qReferralNotFoundException)(Sub() Call New qReferralDataAdapter().Fill(New qReferralDataSet(), 99L))
        Assert.Throws(Of qStageDataAdapter.qStageNotFoundException)(Sub() Call New qStageDataAdapter().Fill(New qStageDataSet(), 99L))
        Assert.Throws(Of qWarrantyDataAdapter.qWarrantyNotFoundException)(Sub() Call New qWarrantyDataAdapter().Fill(New qWarrantyDataSet(), 99L))
    End Sub

    <Fact>
    Public Sub ItemWithMissingReferenceNamesTheTable()
        TestDatabase.Create()
        Dim p As Long() = SeedParents("Acme")
        Dim adapter As New qItemDataAdapter()
        Dim ds As New qItemDataSet()
        ' Each case breaks exactly one reference by setting it to 99: first the lead time, then
        ' the item type, the warranty and the company. A fresh dataset is used each time, so the
        ' only row sent is the one bad row.
        NewItem(ds, "P-1", 1, p(1), 99, DBNull.Value)
        Dim ex As Exception = Assert.Throws(Of qItemDataAdapter.qLeadTimeForeignKeyNotFoundException)(Sub() adapter.Update(ds))
        ' The exception message names the missing table in words. The check ignores case.
        Assert.Contains("lead time", ex.Message, StringComparison.OrdinalIgnoreCase)
        ds = New qItemDataSet()
        NewItem(ds, "P-1", 1, p(1), p(0), 99L)
        Assert.Throws(Of qItemDataAdapter.qItemTypeForeignKeyNotFoundException)(Sub() adapter.Update(ds))
        ds = New qItemDataSet()
        NewItem(ds, "P-1", 1, 99, p(0), p(2))
        Assert.Throws(Of qItemDataAdapter.qWarrantyForeignKeyNotFoundException)(Sub() adapter.Update(ds))
        ds = New qItemDataSet()
        NewItem(ds, "P-1", 99, p(1), p(0), p(2))
        Assert.Throws(Of qItemDataAdapter.xCompaniesForeignKeyNotFoundException)(Sub() adapter.Update(ds))
        ' None of the four refused inserts left a row behind.
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    ''' <summary>Reads every row, deletes the first and expects the adapter to refuse the delete.</summary>
    Private Shared Sub AssertDeleteRefused(Of T As Exception)(ByVal adapter As IDataAdapter, ByVal ds As DataSet)
        ' Every table this helper is used on holds a single row, so Rows(0) is the referenced row
        ' the delete must be refused for.
        adapter.Fill(ds)
        ds.Tables(0).Rows(0).Delete()
        ' The adapter is expected to refuse the delete with the exception type T, which is
        ' specific to the table that still holds the reference.
        Assert.Throws(Of T)(Sub() adapter.Update(ds))
    End Sub

    <Fact>
    Public Sub RowsStillReferencedCannotBeDeleted()
        TestDatabase.Create()
        Dim p As Long() = SeedParents("Acme")
        Dim ds As New qItemDataSet()
        Dim item As qItemDataSet.qItemRow = NewItem(ds, "P-1", 1, p(1), p(0), p(2))
        ' Call is needed in VB to invoke a method directly on a New expression.
        Call New qItemDataAdapter().Update(ds)
        ' The warranty, item type and lead time are referenced by the item.
        AssertDeleteRefused(Of qWarrantyDataAdapter.qItemInvalidDeleteException)(New qWarrantyDataAdapter(), New qWarrantyDataSet())
        AssertDeleteRefused(Of qItemTypeDataAdapter.qItemInvalidDeleteException)(New qItemTypeDataAdapter(), New qItemTypeDataSet())
        AssertDeleteRefused(Of qLeadTimeDataAdapter.qItemInvalidDeleteException)(New qLeadTimeDataAdapter(), New qLeadTimeDataSet())

        ' A quote on a stage, referral and payment, with a quote item on the item and lead time.
        Dim stage As Long = Add(New qStageDataAdapter(), New qStageDataSet(), "Open", True)
        Dim referral As Long = Add(New qReferralDataAdapter(), New qReferralDataSet(), "Web", True)
        Dim payment As Long = Add(New qPaymentDataAdapter(), New qPaymentDataSet(), "COD", True)
        ' The quote item points at both the item and the lead time. The lead time is now referred
        ' to by an item and by a quote item.
        SeedQuote(stage, referral, payment, item.ItemID, p(0))
        AssertDeleteRefused(Of qItemDataAdapter.qQuoteItemInvalidDeleteException)(New qItemDataAdapter(), New qItemDataSet())
        ' With both an item and a quote item using the lead time, this delete is expected to raise
        ' the quote-item exception, not the item one from before.
        AssertDeleteRefused(Of qLeadTimeDataAdapter.qQuoteItemInvalidDeleteException)(New qLeadTimeDataAdapter(), New qLeadTimeDataSet())
        AssertDeleteRefused(Of qStageDataAdapter.qQuoteInvalidDeleteException)(New qStageDataAdapter(), New qStageDataSet())
        AssertDeleteRefused(Of qReferralDataAdapter.qQuoteInvalidDeleteException)(New qReferralDataAdapter(), New qReferralDataSet())
        AssertDeleteRefused(Of qPaymentDataAdapter.qQuoteInvalidDeleteException)(New qPaymentDataAdapter(), New qPaymentDataSet())
        ' The refused item delete left the item in place.
        Assert.Equal(1, New qItemDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub RowsChangedSinceReadAreRejected()
        TestDatabase.Create()
        Dim p As Long() = SeedParents("Acme")
        Dim ds As New qItemDataSet()
        NewItem(ds, "P-1", 1, p(1), p(0), p(2))
        Dim items As New qItemDataAdapter()
        items.Update(ds)
        Dim stale As New qItemDataSet()
        ' This copy of the row is read before the table is changed directly.
        items.Fill(stale)
        ' The direct UPDATE changes ItemPrice without going through the adapter, so the copy
        ' loaded above is now out of date.
        TestDatabase.Execute("UPDATE qItem SET ItemPrice = 99")
        ' Only ItemNote is edited in the stale copy, yet Update is refused. The check compares
        ' more than the edited column, and the changed ItemPrice is enough to fail it.
        stale.qItem(0).ItemNote = "mine"
        Assert.Throws(Of qItemDataAdapter.qItemDataChangedException)(Sub() items.Update(stale))

        ' The item type, lead time and warranty rows come from SeedParents. These three calls give
        ' stage, referral and payment one row each, so every Fill below has a row to edit.
        Add(New qStageDataAdapter(), New qStageDataSet(), "Open", True)
        Add(New qReferralDataAdapter(), New qReferralDataSet(), "Web", True)
        Add(New qPaymentDataAdapter(), New qPaymentDataSet(), "COD", True)
        Dim sets As DataSet() = {New qItemTypeDataSet(), New qLeadTimeDataSet(), New qWarrantyDataSet(), New qStageDataSet(), New qReferralDataSet(), New qPaymentDataSet()}
        Dim adapters As IDataAdapter() = {New qItemTypeDataAdapter(), New qLeadTimeDataAdapter(), New qWarrantyDataAdapter(), New qStageDataAdapter(), New qReferralDataAdapter(), New qPaymentDataAdapter()}
        For i As Integer = 0 To sets.Length - 1
            adapters(i).Fill(sets(i))
        Next
        ' Each table's description or name is changed directly, behind the loaded copies.
        TestDatabase.Execute("UPDATE qItemType SET ItemTypeName = 'x'; UPDATE qLeadTime SET LeadTimeDescription = 'x'; UPDATE qWarranty SET WarrantyDescription = 'x';" & _
            "UPDATE qStage SET StageDescription = 'x'; UPDATE qReferral SET ReferralDescription = 'x'; UPDATE qPayment SET PaymentDescription = 'x'")
        ' The item type has only its name after the key, so column 1 is edited. Each of the others
        ' has the active flag in column 2, which is set False.
        sets(0).Tables(0).Rows(0)(1) = "y"
        For i As Integer = 1 To sets.Length - 1
            sets(i).Tables(0).Rows(0)(2) = False
        Next
        ' Each adapter refuses its stale row with its own nested DataChanged exception type.
        Assert.Throws(Of qItemTypeDataAdapter.qItemTypeDataChangedException)(Sub() adapters(0).Update(sets(0)))
        Assert.Throws(Of qLeadTimeDataAdapter.qLeadTimeDataChangedException)(Sub() adapters(1).Update(sets(1)))
        Assert.Throws(Of qWarrantyDataAdapter.qWarrantyDataChangedException)(Sub() adapters(2).Update(sets(2)))
        Assert.Throws(Of qStageDataAdapter.qStageDataChangedException)(Sub() adapters(3).Update(sets(3)))
        Assert.Throws(Of qReferralDataAdapter.qReferralDataChangedException)(Sub() adapters(4).Update(sets(4)))
        Assert.Throws(Of qPaymentDataAdapter.qPaymentDataChangedException)(Sub() adapters(5).Update(sets(5)))
    End Sub

    <Fact>
    Public Sub ViewFiltersNarrowTheRows()
        TestDatabase.Create()
        Dim p As Long() = SeedParents("Acme")
        Dim ds As New qItemDataSet()
        NewItem(ds, "P-1", 1, p(1), p(0), p(2))
        ' Setting the price on the returned row still counts because it is done before Update. P-2
        ' costs 40 and P-1 keeps 12.5.
        NewItem(ds, "P-2", 1, p(1), p(0), p(2)).ItemPrice = 40D
        Call New qItemDataAdapter().Update(ds)
        Dim items As New vwItemDataAdapter()
        ' Filter is an SQL condition on the view's TM1 alias that applies on top of the view's own
        ' filters. The price condition drops P-1, whose price is 12.5.
        items.Filter = "TM1.[ItemPrice] > 20"
        Dim view As New vwItemDataSet()
        items.Fill(view, "P-", "", "")
        Assert.Equal("P-2", view.qItem(0).ItemCode)
        Assert.Equal(1, view.qItem.Count)

        ' This second lead time joins "2 weeks" from SeedParents, so the LIKE filter below has a
        ' row to drop.
        Add(New qLeadTimeDataAdapter(), New qLeadTimeDataSet(), "6 weeks", True)
        Dim lead As New vwLeadTimeDataAdapter()
        lead.Filter = "TM1.[LeadTimeDescription] LIKE '6%'"
        Dim leads As New vwLeadTimeDataSet()
        lead.Fill(leads)
        Assert.Equal("6 weeks", leads.qLeadTime(0).LeadTimeDescription)
        Assert.Equal(1, leads.qLeadTime.Count)

        ' Two percentages, 25 and 50, are inserted so that the "> 30" filter below keeps only 50.
        TestDatabase.Execute("INSERT INTO qSuccessPercentage (SuccessPercentageID, SuccessPercentageValue) VALUES (1, 25), (2, 50)")
        Dim success As New vwSuccessPercentageDataAdapter()
        success.Filter = "TM1.[SuccessPercentageValue] > 30"
        Dim values As New vwSuccessPercentageDataSet()
        success.Fill(values)
        Assert.Equal(50S, values.qSuccessPercentage(0).SuccessPercentageValue)
        Assert.Equal(1, values.qSuccessPercentage.Count)
    End Sub
End Class
