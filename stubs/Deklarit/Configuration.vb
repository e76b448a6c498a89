' Stand-in for the outside runtime's configuration types (Deklarit.Configuration) and the one
' Enterprise Library member the project reads, as a plain object.
Namespace Deklarit.Configuration

    Public Enum DatabaseEngineType
        SqlServer2005
    End Enum

    Public Interface IConfigurationProvider
        ReadOnly Property ConnectionString() As String
    End Interface

    Public Interface IDeklaritConfiguration
        Property ConfigurationProvider() As IConfigurationProvider
        ReadOnly Property ConnectionString() As String
        ReadOnly Property DatabaseEngineType() As DatabaseEngineType
        Function GetConnection() As IDbConnection
    End Interface

End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Common

    Public Class EnterpriseLibrary
        Public Shared ReadOnly Property Instance() As New EnterpriseLibrary
        Public Property ConfigurationContext() As Object
    End Class

End Namespace
