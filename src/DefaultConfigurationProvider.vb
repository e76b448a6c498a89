' Works out the database connection string from application configuration, then from a value set
' in code, then from a built-in string. The lookup runs on every read of ConnectionString, so a
' configured key always takes precedence over SetConnectionString.
Imports System.Configuration

Public Class DefaultConfigurationProvider
    Implements Deklarit.Configuration.IConfigurationProvider

    Private m_ConnectionString As String

    ''' <summary>
    ''' The stored value is used only when the key is in neither the connectionStrings section nor
    ''' appSettings.
    ''' </summary>
    Public Sub SetConnectionString(ByVal sConnStr As String)
        Me.m_ConnectionString = sConnStr
    End Sub

    Public Overloads Overridable ReadOnly Property ConnectionString() As String Implements _
        Deklarit.Configuration.IConfigurationProvider.ConnectionString
        Get
            Dim connStr As String = Nothing

            ' The connectionStrings entry wins, and appSettings is read only when that entry is
            ' absent. An appSettings value that is present but empty is returned as it is.
            If Not ConfigurationManager.ConnectionStrings("ValtatiaGenericConnectionString") Is Nothing Then
                connStr = ConfigurationManager.ConnectionStrings("ValtatiaGenericConnectionString").ConnectionString
            ElseIf Not ConfigurationManager.AppSettings("ValtatiaGenericConnectionString") Is Nothing Then
                connStr = ConfigurationManager.AppSettings("ValtatiaGenericConnectionString")
            End If

            If connStr Is Nothing Then
                ' Nothing and an empty string are treated alike, so after SetConnectionString("")
                ' the built-in string is returned.
                If Me.m_ConnectionString Is Nothing OrElse Me.m_ConnectionString.Length = 0 Then
                    connStr = "Data Source=dbserver.example\SQLEXPRESS;Initial Catalog=CyrofenQuotationSystem;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD"
                Else
                    connStr = Me.m_ConnectionString
                End If
            End If

            Return connStr
        End Get
    End Property
End Class
