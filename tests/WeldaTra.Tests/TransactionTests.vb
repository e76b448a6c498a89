Imports WeldaTra

''' <summary>
''' Tests that adapters and readers created on a thread join the Deklarit transaction that
''' BusinessFrameworkContext holds for that thread. Once that transaction ends, they fall back to
''' their own connections.
''' </summary>
Public Class TransactionTests
    ''' <summary>
    ''' Inserts one status row through a new adapter, which joins any transaction open on the
    ''' thread.
    ''' </summary>
    Private Shared Sub AddStatus(ByVal name As String)
        Dim ds As New xStatusDataSet()
        ds.xStatus.AddxStatusRow(name)
        Dim adapter As New xStatusDataAdapter()
        adapter.Update(ds)
    End Sub

    ''' <summary>
    ''' Returns column 1 of every status row as text, in the order the reader gives them. The reader
    ''' is closed before returning, so the next call can open it again.
    ''' </summary>
    Private Shared Function StatusNames() As List(Of String)
        Dim names As New List(Of String)
        Dim reader As New xStatusDataReader()
        Dim rows As IDataReader = reader.Open()
        While rows.Read()
            names.Add(rows.GetString(1))
        End While
        reader.Close()
        Return names
    End Function

    <Fact>
    Public Sub ThreadTransactionSpansAdaptersAndReaders()
        TestDatabase.Create()
        ' Both inserts below run inside this transaction and stay uncommitted until it ends.
        Dim transaction As Deklarit.Data.IDeklaritTransaction = BusinessFrameworkContext.Instance.GetDeklaritTransaction()
        AddStatus("First")
        AddStatus("Second")
        ' A reader on the thread joins the transaction and sees its uncommitted rows.
        Assert.Equal({"First", "Second"}, StatusNames())
        ' Rollback undoes both inserts, leaving the table empty.
        transaction.Rollback()
        Assert.Empty(StatusNames())

        ' A new transaction can begin once the first has ended, and this one asks for Serializable
        ' isolation.
        transaction = BusinessFrameworkContext.Instance.GetDeklaritTransaction(IsolationLevel.Serializable)
        AddStatus("First")
        AddStatus("Second")
        ' Commit keeps both rows, so a reader outside any transaction still finds them.
        transaction.Commit()
        Assert.Equal({"First", "Second"}, StatusNames())
    End Sub

    <Fact>
    Public Sub AdapterOutlivesTheTransactionItJoined()
        TestDatabase.Create()
        Dim transaction As Deklarit.Data.IDeklaritTransaction = BusinessFrameworkContext.Instance.GetDeklaritTransaction()
        Dim adapter As New xStatusDataAdapter()
        Dim ds As New xStatusDataSet()
        ds.xStatus.AddxStatusRow("First")
        ' This insert runs inside the open transaction, so the rollback below removes it.
        adapter.Update(ds)
        transaction.Rollback()
        ' The ended transaction is no transaction: the adapter works on a connection of its own.
        Assert.Equal(0, adapter.GetRecordCount())
        ' The next thread transaction is joined again: its rollback takes the adapter's write back.
        Using BusinessFrameworkContext.Instance.GetDeklaritTransaction()
            ds = New xStatusDataSet()
            ds.xStatus.AddxStatusRow("Second")
            adapter.Update(ds)
        End Using
        ' The count is taken after the Using block ended the second transaction without a Commit,
        ' so it sees only committed data.
        Assert.Equal(0, adapter.GetRecordCount())
    End Sub

    <Fact>
    Public Sub ViewAdapterCountsWhatItsFillSeesInTheTransaction()
        TestDatabase.Create()
        Dim transaction As Deklarit.Data.IDeklaritTransaction = BusinessFrameworkContext.Instance.GetDeklaritTransaction()
        AddStatus("Open")
        Dim ds As New vwStatusDataSet()
        Dim adapter As New vwStatusDataAdapter()
        ' The view's Fill takes a value to match, and "Open" finds the one row inserted inside the
        ' transaction.
        adapter.Fill(ds, "Open")
        Assert.Equal(1, ds.xStatus.Count)
        ' A second, new view adapter counts the same uncommitted row, because it too joins the
        ' thread's transaction.
        Assert.Equal(1, New vwStatusDataAdapter().GetRecordCount("Open"))
        transaction.Rollback()
        ds = New vwStatusDataSet()
        Call New vwStatusDataAdapter().Fill(ds, "Open")
        ' After the rollback, both Fill and the count see zero rows.
        Assert.Equal(0, ds.xStatus.Count)
        Assert.Equal(0, New vwStatusDataAdapter().GetRecordCount("Open"))
        ' The adapter whose transaction has ended counts inside the next one.
        Using BusinessFrameworkContext.Instance.GetDeklaritTransaction()
            AddStatus("Open")
            ' The adapter made during the first transaction counts the row added in this one, and
            ' leaving the Using block then undoes that row.
            Assert.Equal(1, adapter.GetRecordCount("Open"))
        End Using
    End Sub
End Class
