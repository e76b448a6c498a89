Imports System.Data.Common
Imports System.IO
Imports Deklarit.Data
Imports Microsoft.Data.Sqlite
Imports WeldaTra

''' <summary>The host's part: provider, database and schema; then two statuses in and all read back.</summary>
Module Program
    Sub Main()
        ' .NET has no machine.config: the host registers the provider the adapters ask for.
        DbProviderFactories.RegisterFactory("System.Data.SqlClient", SqliteFactory.Instance)

        ' The connection string comes from this program's App.config entry ValtatiaGenericConnectionString;
        ' its relative file name is taken from the program's folder.
        Directory.SetCurrentDirectory(AppContext.BaseDirectory)
        Dim dataFile As String = New SqliteConnectionStringBuilder(Configuration.ConnectionString).DataSource
        If Not File.Exists(dataFile) Then
            Dim store As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
            store.GetReadWriteConnection(Nothing).GetCommand(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql")), False).ExecuteStmt()
            store.Dispose()
        End If

        Dim statuses As New xStatusDataSet()
        statuses.xStatus.AddxStatusRow("Quoted")
        statuses.xStatus.AddxStatusRow("Won")
        Dim adapter As New xStatusDataAdapter()
        adapter.Update(statuses)

        Dim reader As New xStatusDataReader()
        Dim rows As IDataReader = reader.Open()
        While rows.Read()
            Console.WriteLine("{0}  {1}", rows.GetInt64(0), rows.GetString(1))
        End While
        reader.Close()
    End Sub
End Module
