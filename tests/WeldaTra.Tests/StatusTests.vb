Imports Microsoft.Data.Sqlite
Imports WeldaTra

''' <summary>
''' Tests for the status adapter, data set and reader. Each test first calls TestDatabase.Create,
''' which repoints the shared Configuration at a new database holding only the schema.
''' </summary>
Public Class StatusTests
    <Fact>
    Public Sub StatusRoundTripsThroughAdapter()
        TestDatabase.Create()
        Dim adapter As New xStatusDataAdapter()
        Dim ds As New xStatusDataSet()
        Dim row As xStatusDataSet.xStatusRow = ds.xStatus.NewxStatusRow()
        row.StatusName = "Open"
        ds.xStatus.AddxStatusRow(row)
        adapter.Update(ds)
        ' The test relies on Update writing the StatusID that the database generated back into the
        ' added row, so a positive value shows the insert came back.
        Dim id As Long = row.StatusID
        Assert.True(id > 0)

        Dim read As New xStatusDataSet()
        ' FillByStatusID is expected to return True when a row with that key exists, and it is run
        ' on a different adapter from the one that wrote the row.
        Assert.True(New xStatusDataAdapter().FillByStatusID(read, id))
        Assert.Equal("Open", read.xStatus(0).StatusName)

        ' The row edited here was loaded by another adapter, yet the first adapter's Update must
        ' still save it.
        read.xStatus(0).StatusName = "Closed"
        adapter.Update(read)
        Dim all As New xStatusDataSet()
        adapter.Fill(all)
        Assert.Equal("Closed", all.xStatus(0).StatusName)

        ' Delete only marks the row. The delete reaches the table at the next Update, and because
        ' this was the only row, the count then drops to zero.
        all.xStatus(0).Delete()
        adapter.Update(all)
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub MissingStatusNamesTheTable()
        TestDatabase.Create()
        Dim adapter As New xStatusDataAdapter()
        ' The new database holds no rows, so the key 42 set on the first fill parameter can match
        ' nothing.
        adapter.GetFillParameters()(0).Value = 42
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() adapter.Fill(New xStatusDataSet()))
        Assert.IsType(Of xStatusDataAdapter.xStatusNotFoundException)(ex)
        ' The readable name from the Tables resource, not the table's own name.
        Assert.Contains("Status", ex.Message)
        Assert.DoesNotContain("xStatus", ex.Message)
    End Sub

    <Fact>
    Public Sub LockedDatabaseFailsPlainReads()
        TestDatabase.Create()
        Dim ds As New xStatusDataSet()
        ds.xStatus.AddxStatusRow("Open")
        Call New xStatusDataAdapter().Update(ds)
        Dim provider As New DefaultConfigurationProvider()
        ' Default Timeout=1 keeps any wait for the lock below to about one second, so the test
        ' fails fast instead of hanging.
        provider.SetConnectionString(Configuration.ConnectionString & ";Default Timeout=1")
        ' From here on, every adapter and Configuration.ConnectionString use this provider, so the
        ' holder below opens the same file.
        Configuration.ConfigurationProvider = provider
        Using holder As New SqliteConnection(Configuration.ConnectionString)
            holder.Open()
            Dim lock As SqliteCommand = holder.CreateCommand()
            lock.CommandText = "BEGIN EXCLUSIVE"
            ' The exclusive lock lasts until the Using block disposes the holder connection, so
            ' every other connection to the file is blocked until then.
            lock.ExecuteNonQuery()
            ' A plain read raises the lock time-out instead of finding nothing.
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() Call New xStatusDataAdapter().Fill(New xStatusDataSet()))
            ' The SQLite error may arrive wrapped, so If takes the inner exception when there is
            ' one.
            Assert.IsType(Of SqliteException)(If(ex.InnerException, ex))
        End Using
    End Sub

    <Fact>
    Public Sub SchemaAndReadersHandleEmptyAndRepeatedUse()
        TestDatabase.Create()
        Dim ds As New xStatusDataSet()
        ' FillSchema is expected to hand back the data set's own xStatus table, not a copy of it.
        Dim tables As DataTable() = New xStatusDataAdapter().FillSchema(ds, SchemaType.Source)
        Assert.Equal(New DataTable() {ds.xStatus}, tables)
        ' A reader never opened closes quietly, as a Using block that failed early does.
        Call New xStatusDataReader().Dispose()
        ds.xStatus.AddxStatusRow("Open")
        Call New xStatusDataAdapter().Update(ds)
        Dim reader As New xStatusDataReader()
        Dim first As IDataReader = reader.Open()
        ' Opening the same reader a second time closes the result of the first Open before
        ' returning a new one.
        Dim second As IDataReader = reader.Open()
        Assert.True(first.IsClosed)
        Assert.True(second.Read())
        ' Disposing the reader closes the result it handed out last.
        reader.Dispose()
        Assert.True(second.IsClosed)
    End Sub
End Class
