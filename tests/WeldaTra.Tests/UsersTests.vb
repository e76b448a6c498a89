Imports WeldaTra

''' <summary>
''' Tests for the user, privilege and error-log adapters, the user views and the logon adapter. They
''' cover round trips, paging, key and parent checks, and optimistic concurrency.
''' </summary>
Public Class UsersTests
    ''' <summary>
    ''' Saves one privilege and returns the key written back after Update. The level is an Object
    ''' and is set through the column-name indexer, so a test can pass DBNull.Value as well as a
    ''' number.
    ''' </summary>
    Private Shared Function AddPrivilege(ByVal description As String, ByVal level As Object) As Long
        Dim ds As New xPrivilegesDataSet()
        Dim row As xPrivilegesDataSet.xPrivilegesRow = ds.xPrivileges.NewxPrivilegesRow()
        row.PrivilegeDescription = description
        row("PrivilegeLevel") = level
        ds.xPrivileges.AddxPrivilegesRow(row)
        Call New xPrivilegesDataAdapter().Update(ds)
        Return row.PrivilegeID
    End Function

    ''' <summary>
    ''' Adds a user row to the given data set without saving it, so several users can be written by
    ''' one Update.
    ''' </summary>
    Private Shared Function NewUser(ByVal ds As xUsersDataSet, ByVal name As String, ByVal password As String, ByVal active As Boolean, ByVal privilegeID As Long) As xUsersDataSet.xUsersRow
        Dim row As xUsersDataSet.xUsersRow = ds.xUsers.NewxUsersRow()
        row.UserName = name
        row.UserPassword = password
        row.UserIsActive = active
        row.PrivilegeID = privilegeID
        ds.xUsers.AddxUsersRow(row)
        Return row
    End Function

    ''' <summary>
    ''' Saves one user in a data set of its own and returns the UserID the database gave it.
    ''' </summary>
    Private Shared Function AddUser(ByVal name As String, ByVal password As String, ByVal active As Boolean, ByVal privilegeID As Long) As Long
        Dim ds As New xUsersDataSet()
        Dim row As xUsersDataSet.xUsersRow = NewUser(ds, name, password, active, privilegeID)
        Call New xUsersDataAdapter().Update(ds)
        Return row.UserID
    End Function

    <Fact>
    Public Sub ErrorLoggingRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xErrorLoggingDataAdapter()
        Dim ds As New xErrorLoggingDataSet()
        For Each text As String In New String() {"Disk full", "Timeout"}
            Dim row As xErrorLoggingDataSet.xErrorLoggingRow = ds.xErrorLogging.NewxErrorLoggingRow()
            row.LogDescription = text
            row.LogDate = New DateTime(2026, 3, 4, 5, 6, 7)
            row.LogUser = "ann"
            ds.xErrorLogging.AddxErrorLoggingRow(row)
        Next
        ' Update returns the number of rows it wrote: here, two inserts.
        Assert.Equal(2, adapter.Update(ds))
        Dim secondId As Long = ds.xErrorLogging(1).LogId
        ' Keys are given in insert order, so the second row gets the larger LogId.
        Assert.True(secondId > ds.xErrorLogging(0).LogId)

        Dim one As New xErrorLoggingDataSet()
        Assert.True(adapter.FillByLogId(one, secondId))
        Assert.Equal("Timeout", one.xErrorLogging(0).LogDescription)
        ' The date and time come back unchanged, down to the second.
        Assert.Equal(New DateTime(2026, 3, 4, 5, 6, 7), one.xErrorLogging(0).LogDate)
        Dim page As New xErrorLoggingDataSet()
        ' Like the other FillPage checks, the first number acts as a zero-based row offset and the
        ' second as a page size. From two rows, offset 1 with size 5 leaves only the second row.
        adapter.FillPage(page, 1, 5)
        Assert.Equal(secondId, page.xErrorLogging(0).LogId)
        Assert.Equal(1, page.xErrorLogging.Count)

        one.xErrorLogging(0).LogUser = "bob"
        adapter.Update(one)
        Dim all As New xErrorLoggingDataSet()
        adapter.Fill(all)
        ' Fill returns rows in key order: the first row keeps "ann" and the second now has "bob".
        Assert.Equal(New String() {"ann", "bob"}, New String() {all.xErrorLogging(0).LogUser, all.xErrorLogging(1).LogUser})
        all.xErrorLogging(0).Delete()
        adapter.Update(all)
        ' Only the deleted row goes, so one of the two remains.
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub EmptyLogDateStaysEmptyWhenSavedAgain()
        TestDatabase.Create()
        Dim adapter As New xErrorLoggingDataAdapter()
        Dim ds As New xErrorLoggingDataSet()
        Dim row As xErrorLoggingDataSet.xErrorLoggingRow = ds.xErrorLogging.NewxErrorLoggingRow()
        row.LogDescription = "No date"
        ' LogDate is never set, so this row is saved without a date.
        ds.xErrorLogging.AddxErrorLoggingRow(row)
        adapter.Update(ds)
        Dim read As New xErrorLoggingDataSet()
        adapter.Fill(read)
        read.xErrorLogging(0).LogUser = "ann"
        ' Saving the row again after reading it back must keep LogDate empty and not turn it into
        ' some default date.
        adapter.Update(read)
        row = read.xErrorLogging.NewxErrorLoggingRow()
        row.LogDescription = "Dated"
        row.LogDate = New DateTime(2026, 3, 4)
        read.xErrorLogging.AddxErrorLoggingRow(row)
        ' The data set now holds both rows, and this Update inserts only the new dated one.
        adapter.Update(read)

        Dim reader As New xErrorLoggingDataReader()
        Dim rows As IDataReader = reader.Open()
        Assert.True(rows.Read())
        ' The undated row comes first and gives DBNull, not a date.
        Assert.Equal(DBNull.Value, rows("LogDate"))
        ' A reader gives a DATETIME column as Date.
        Assert.True(rows.Read())
        ' Comparing as Object makes the check fail if the value comes back as text instead of a
        ' DateTime.
        Assert.Equal(Of Object)(New DateTime(2026, 3, 4), rows("LogDate"))
        reader.Close()
    End Sub

    <Fact>
    Public Sub PrivilegesRoundTripThroughAdapter()
        TestDatabase.Create()
        Dim adminId As Long = AddPrivilege("Admin", 9)
        ' Guest is saved with no level at all.
        Dim guestId As Long = AddPrivilege("Guest", DBNull.Value)
        Dim adapter As New xPrivilegesDataAdapter()
        Assert.Equal(2, adapter.GetRecordCount())

        Dim one As New xPrivilegesDataSet()
        Assert.True(adapter.FillByPrivilegeID(one, guestId))
        Assert.Equal("Guest", one.xPrivileges(0).PrivilegeDescription)
        ' IsNull is used here because the level was saved as null.
        Assert.True(one.xPrivileges(0).IsNull("PrivilegeLevel"))
        Dim page As New xPrivilegesDataSet()
        ' From the two privileges, offset 1 with page size 1 yields only Guest.
        adapter.FillPage(page, 1, 1)
        Assert.Equal(guestId, page.xPrivileges(0).PrivilegeID)

        one.xPrivileges(0).PrivilegeLevel = 1
        adapter.Update(one)
        Dim all As New xPrivilegesDataSet()
        adapter.Fill(all)
        ' In key order Admin comes first, keeping level 9, while Guest now holds the 1 saved
        ' above.
        Assert.Equal(adminId, all.xPrivileges(0).PrivilegeID)
        Assert.Equal(9, all.xPrivileges(0).PrivilegeLevel)
        Assert.Equal(1, all.xPrivileges(1).PrivilegeLevel)
        all.xPrivileges(0).Delete()
        adapter.Update(all)
        ' Admin can be deleted here because no user refers to it.
        Assert.Equal(1, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub UsersRoundTripAndLogonFindsOnlyActiveUserWithRightPassword()
        TestDatabase.Create()
        Dim adminId As Long = AddPrivilege("Admin", 9)
        Dim staffId As Long = AddPrivilege("Staff", 1)
        Dim adapter As New xUsersDataAdapter()
        Dim ds As New xUsersDataSet()
        NewUser(ds, "ann", "secret", True, adminId)
        NewUser(ds, "bob", "pw", True, staffId)
        ' carl is the only inactive user, and he shares bob's password and privilege.
        NewUser(ds, "carl", "pw", False, staffId)
        adapter.Update(ds)
        ' Update wrote each generated UserID back into the data set's rows, so bobId can be read
        ' from the row.
        Dim bobId As Long = ds.xUsers(1).UserID

        Dim one As New xUsersDataSet()
        Assert.True(adapter.FillByUserID(one, bobId))
        Assert.Equal("bob", one.xUsers(0).UserName)
        Dim staff As New xUsersDataSet()
        ' Staff has bob and carl, so offset 1 returns carl.
        adapter.FillPageByPrivilegeID(staff, staffId, 1, 5)
        Assert.Equal("carl", staff.xUsers(0).UserName)
        ' The count by privilege includes the inactive carl, giving 2 of the 3 users.
        Assert.Equal(2, adapter.GetRecordCountByPrivilegeID(staffId))
        Assert.Equal(3, adapter.GetRecordCount())

        one.xUsers(0).UserPassword = "new"
        adapter.Update(one)
        ' The view matches parts of name and privilege description, and the active flag.
        Dim view As New vwUsersDataSet()
        ' "ta" appears in "Staff" but not in "Admin", and True excludes carl, which leaves only
        ' bob. An empty name matches every name.
        Call New vwUsersDataAdapter().Fill(view, "", "ta", True)
        Assert.Equal(1, view.xUsers.Count)
        Assert.Equal("new", view.xUsers(0).UserPassword)
        Assert.Equal("Staff", view.xUsers(0).PrivilegeDescription)
        ' Only ann and bob are active.
        Assert.Equal(2, New vwUsersDataAdapter().GetRecordCount("", "", True))
        Dim viewPage As New vwUsersDataSet()
        Call New vwUsersDataAdapter().FillPage(viewPage, "", "", True, 1, 5)
        Assert.Equal("bob", viewPage.xUsers(0).UserName)

        Dim logon As New sLogonDataAdapter()
        Dim found As New sLogonDataSet()
        ' Names compare without regard to letter case, as in SQL Server's default collation.
        logon.Fill(found, "ANN", "secret", True)
        ' The logon row carries the user's privilege level and description, taken from the Admin
        ' privilege.
        Assert.Equal(9, found.xUsers(0).PrivilegeLevel)
        Assert.Equal("Admin", found.xUsers(0).PrivilegeDescription)
        Dim wrongPassword As New sLogonDataSet()
        logon.Fill(wrongPassword, "ann", "wrong", True)
        ' A name with the wrong password finds no row.
        Assert.Equal(0, wrongPassword.xUsers.Count)
        Dim inactive As New sLogonDataSet()
        logon.Fill(inactive, "carl", "pw", True)
        ' carl's password is right, but he is inactive, so with True passed nothing is found.
        Assert.Equal(0, inactive.xUsers.Count)
        ' A reader gives a BIT column as Boolean, as SQL Server's provider does.
        Dim usersReader As New vwUsersDataReader()
        ' Open takes the same three filter values as the view's Fill, and "ann" matches only ann.
        Dim users As IDataReader = usersReader.Open("ann", "", True)
        Assert.True(users.Read())
        ' Comparing as Object makes the check fail unless the value is a Boolean.
        Assert.Equal(Of Object)(True, users("UserIsActive"))
        usersReader.Close()

        Dim all As New xUsersDataSet()
        adapter.Fill(all)
        ' Index 2 is carl, the last key. No log row points at him, so his delete goes through.
        all.xUsers(2).Delete()
        adapter.Update(all)
        Assert.Equal(2, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingKeysAndParentsAreReported()
        TestDatabase.Create()
        ' The database is empty, so a Fill given key 42 is expected to throw, where the FillBy
        ' methods return a Boolean.
        Assert.Throws(Of xPrivilegesDataAdapter.xPrivilegesNotFoundException)(Sub() Call New xPrivilegesDataAdapter().Fill(New xPrivilegesDataSet(), 42))
        Assert.Throws(Of xUsersDataAdapter.xUsersNotFoundException)(Sub() Call New xUsersDataAdapter().Fill(New xUsersDataSet(), 42))

        Dim ds As New xUsersDataSet()
        NewUser(ds, "ann", "pw", True, 42)
        ' No privilege 42 exists, so the insert is refused with the foreign-key exception.
        Assert.Throws(Of xUsersDataAdapter.xPrivilegesForeignKeyNotFoundException)(Sub() Call New xUsersDataAdapter().Update(ds))
        ' The refused Update writes no user row.
        Assert.Equal(0, New xUsersDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub RowsWithChildrenAreNotDeleted()
        TestDatabase.Create()
        Dim adminId As Long = AddPrivilege("Admin", 9)
        Dim annId As Long = AddUser("ann", "pw", True, adminId)
        ' Raw SQL links a log row to ann through UserID, which gives her a child row. The values
        ' bind in order to @p0 and @p1.
        TestDatabase.Execute("INSERT INTO [xErrorLogging] ([LogDescription], [UserID]) VALUES (@p0, @p1)", "Crash", annId)

        Dim users As New xUsersDataSet()
        Call New xUsersDataAdapter().Fill(users)
        users.xUsers(0).Delete()
        ' ann has a log row, so deleting her is refused.
        Assert.Throws(Of xUsersDataAdapter.xErrorLoggingInvalidDeleteException)(Sub() Call New xUsersDataAdapter().Update(users))

        Dim privileges As New xPrivilegesDataSet()
        Call New xPrivilegesDataAdapter().Fill(privileges)
        privileges.xPrivileges(0).Delete()
        ' Admin is still used by ann, so deleting it is refused as well.
        Assert.Throws(Of xPrivilegesDataAdapter.xUsersInvalidDeleteException)(Sub() Call New xPrivilegesDataAdapter().Update(privileges))
        ' Both refused deletes left their rows in place.
        Assert.Equal(1, New xUsersDataAdapter().GetRecordCount())
        Assert.Equal(1, New xPrivilegesDataAdapter().GetRecordCount())
    End Sub

    <Fact>
    Public Sub ChangedRowsAndFiltersAreHonoured()
        TestDatabase.Create()
        Dim adminId As Long = AddPrivilege("Admin", 9)
        Dim staffId As Long = AddPrivilege("Staff", 1)
        AddUser("ann", "pw", True, adminId)
        AddUser("bob", "pw", True, staffId)

        Dim privileges As New xPrivilegesDataSet()
        Call New xPrivilegesDataAdapter().FillByPrivilegeID(privileges, adminId)
        ' The stored row changes after it was read, in a column other than the one edited below.
        TestDatabase.Execute("UPDATE [xPrivileges] SET [PrivilegeLevel] = 8 WHERE [PrivilegeID] = @p0", adminId)
        privileges.xPrivileges(0).PrivilegeDescription = "Boss"
        ' Update of the stale row is rejected even though PrivilegeLevel, not
        ' PrivilegeDescription, is what changed.
        Assert.Throws(Of xPrivilegesDataAdapter.xPrivilegesDataChangedException)(Sub() Call New xPrivilegesDataAdapter().Update(privileges))

        Dim view As New vwUsersDataAdapter()
        ' Filter takes an SQL condition written with the view's TM1 alias. Together with the empty
        ' text and active arguments, it keeps bob and drops ann.
        view.Filter = "TM1.[PrivilegeID] = " & staffId.ToString()
        Dim filtered As New vwUsersDataSet()
        view.Fill(filtered, "", "", True)
        Assert.Equal(1, filtered.xUsers.Count)
        Assert.Equal("bob", filtered.xUsers(0).UserName)
    End Sub
End Class
