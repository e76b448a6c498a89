Imports System.Data.Common
Imports System.IO
Imports Deklarit.Data
Imports Microsoft.Data.Sqlite
Imports WeldaTra

' Every test points the shared Configuration at its own database, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A fresh SQLite database made from src/Schema.sql, as the library's host would set it up.</summary>
Public Module TestDatabase
    Sub New()
        ' .NET has no machine.config: the host registers the provider the adapters ask for.
        DbProviderFactories.RegisterFactory("System.Data.SqlClient", SqliteFactory.Instance)
    End Sub

    ''' <summary>Points the library at a new empty database holding the schema.</summary>
    Public Sub Create()
        Dim provider As New DefaultConfigurationProvider()
        provider.SetConnectionString("Data Source=" & Path.Combine(Path.GetTempPath(), "weldatra-" & Guid.NewGuid().ToString("N") & ".db"))
        Configuration.ConfigurationProvider = provider
        Execute(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql")))
    End Sub

    ''' <summary>Runs SQL the library has no adapter for (e.g. seeding a read-only table).</summary>
    Public Sub Execute(ByVal sql As String, ParamArray values As Object())
        Dim store As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Try
            Dim command As ReadWriteCommand = store.GetReadWriteConnection(Nothing).GetCommand(sql, False)
            For i As Integer = 0 To values.Length - 1
                command.IDbCommand.Parameters.Add(New SqliteParameter("@p" & i, values(i)))
            Next
            command.ExecuteStmt()
        Finally
            store.Dispose()
        End Try
    End Sub
End Module
