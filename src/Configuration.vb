' Exposes the shared IDeklaritConfiguration through static members, so callers need no instance.
' Every member except ReaderCommandBehavior delegates to Instance, which starts as a
' DeklaritConfiguration. Assigning Instance or ConfigurationProvider changes the connection string
' and the connections that every caller gets.
Option Strict On
Option Explicit On

Imports Deklarit.Data
Imports System.Data

Public Class Configuration

    ''' <summary>
    ''' Public and mutable, so reassigning it redirects every member below and
    ''' BusinessFrameworkContext.DeklaritConfiguration.
    ''' </summary>
    Public Shared Instance As Deklarit.Configuration.IDeklaritConfiguration = New DeklaritConfiguration

    Public Shared Property ConfigurationProvider() As Deklarit.Configuration.IConfigurationProvider
        Get
            Return Instance.ConfigurationProvider
        End Get
        Set(ByVal Value As Deklarit.Configuration.IConfigurationProvider)
            ' Sets the provider on the current Instance only. If Instance is replaced later, this
            ' setting does not carry over.
            Instance.ConfigurationProvider = Value
        End Set
    End Property

    Public Shared ReadOnly Property ConnectionString() As String
        Get
            Return Instance.ConnectionString
        End Get
    End Property

    Public Shared ReadOnly Property DatabaseEngineType() As Deklarit.Configuration.DatabaseEngineType
        Get
            Return Instance.DatabaseEngineType
        End Get
    End Property

    Public Shared ReadOnly Property ReaderCommandBehavior() As System.Data.CommandBehavior
        Get
            ' Readers opened with this behavior close their connection when the reader is closed,
            ' so callers need not close it separately.
            Return CommandBehavior.CloseConnection
        End Get
    End Property

    Public Shared Function GetConnection() As System.Data.IDbConnection
        Return Instance.GetConnection
    End Function
End Class
