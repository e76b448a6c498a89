Imports System.Configuration
Imports WeldaTra

Public Class ConfigurationTests
    <Fact>
    Public Sub ConnectionStringPrefersConfigEntryThenSetValueThenBuiltIn()
        Dim provider As New DefaultConfigurationProvider()
        provider.SetConnectionString("Data Source=given.db")
        Dim configuration As New DeklaritConfiguration()
        configuration.ConfigurationProvider = provider

        ' An entry in the program's config file wins.
        Dim config As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        config.ConnectionStrings.ConnectionStrings.Add(New ConnectionStringSettings("ValtatiaGenericConnectionString", "Data Source=configured.db"))
        config.Save()
        ' ConfigurationManager caches sections, so without this refresh the getter would still see
        ' the connection strings from before Save.
        ConfigurationManager.RefreshSection("connectionStrings")
        Try
            Assert.Equal("Data Source=configured.db", configuration.ConnectionString)
        Finally
            ' Removal runs in Finally so that a failed assertion cannot leave the entry in the
            ' config file, where it would win over the values checked next.
            config.ConnectionStrings.ConnectionStrings.Remove("ValtatiaGenericConnectionString")
            config.Save()
            ConfigurationManager.RefreshSection("connectionStrings")
        End Try

        ' Without one, the value given to SetConnectionString; without that, the built-in string.
        Assert.Equal("Data Source=given.db", configuration.ConnectionString)
        ' The configuration object keeps a reference to the provider, so a later
        ' SetConnectionString call is seen without assigning the provider again.
        provider.SetConnectionString("")
        ' Only the start of the built-in string is compared.
        Assert.StartsWith("Data Source=dbserver.example", configuration.ConnectionString)
    End Sub
End Class
