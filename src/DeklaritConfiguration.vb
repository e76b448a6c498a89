' Configures Deklarit for SQL Server. It takes the connection string from a replaceable provider
' and opens connections through a SQL Server 2005 handler. ConnectionString asks the provider on
' every read, and GetConnection uses that value, so swapping ConfigurationProvider affects the
' next connection made.
Option Explicit On
Option Strict On

Imports Deklarit.Data
Imports System.Data
Imports Deklarit.Configuration

Public Class DeklaritConfiguration
    Implements Deklarit.Configuration.IDeklaritConfiguration

    ''' <summary>
    ''' Defaults to DefaultConfigurationProvider, so a connection string is available without setup.
    ''' The setter accepts Nothing, and after that ConnectionString and GetConnection throw when
    ''' they dereference it.
    ''' </summary>
    Private m_ConfigurationProvider As IConfigurationProvider = New DefaultConfigurationProvider

    Public Property ConfigurationProvider() As IConfigurationProvider Implements _
        Deklarit.Configuration.IDeklaritConfiguration.ConfigurationProvider
        Get
            Return Me.m_ConfigurationProvider
        End Get
        Set(ByVal Value As IConfigurationProvider)
            Me.m_ConfigurationProvider = Value
        End Set
    End Property

    Public ReadOnly Property ConnectionString() As String Implements _
        Deklarit.Configuration.IDeklaritConfiguration.ConnectionString
        Get
            Return Me.m_ConfigurationProvider.ConnectionString
        End Get
    End Property

    Public ReadOnly Property DatabaseEngineType() As Deklarit.Configuration.DatabaseEngineType Implements _
        Deklarit.Configuration.IDeklaritConfiguration.DatabaseEngineType
        Get
            ' Fixed no matter which provider or connection string is in use, and it matches the
            ' handler chosen in GetConnection.
            Return Deklarit.Configuration.DatabaseEngineType.SqlServer2005
        End Get
    End Property

    Public Function GetConnection() As System.Data.IDbConnection Implements _
        Deklarit.Configuration.IDeklaritConfiguration.GetConnection
        Dim dbmsHandlerInstance As IDbmsHandler
        ' A new handler is created on every call. The second argument below names the
        ' System.Data.SqlClient provider.
        dbmsHandlerInstance = New SqlServer2005Handler
        Return dbmsHandlerInstance.NewConnection(Me.ConnectionString, "System.Data.SqlClient")
    End Function

End Class
