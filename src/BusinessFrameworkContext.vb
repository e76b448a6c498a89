' Gives the Deklarit business framework its Deklarit configuration, Enterprise Library
' configuration source, data adapter factory and transactions through one shared instance. Each
' property hands back an object held in a shared member elsewhere, so the framework reaches all of
' them through Instance.
Imports Deklarit.Data
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.Data
Imports Deklarit.Configuration

Public Class BusinessFrameworkContext
    Inherits BusinessFrameworkContextBase

    ''' <summary>
    ''' Shared instance created with the class. The properties only return shared objects, so any
    ''' other instance reports the same values.
    ''' </summary>
    Public Shared Instance As New BusinessFrameworkContext

    Public Overrides ReadOnly Property DeklaritConfiguration() As Deklarit.Configuration.IDeklaritConfiguration
        Get
            ' Returns whatever Configuration.Instance currently holds, so reassigning that public
            ' field changes what this property reports.
            Return Configuration.Instance
        End Get
    End Property

    Public Overrides ReadOnly Property EnterpriseLibraryConfigurationSource() As Object
        Get
            Return EnterpriseLibrary.Instance.ConfigurationContext
        End Get
    End Property

    Public Overrides ReadOnly Property DataAdapterFactory() As Object
        Get
            Return Global.WeldaTra.DataAdapterFactory.Provider
        End Get
    End Property
    ''' <summary>
    ''' Each call builds a new transaction object, and nothing is cached here.
    ''' </summary>
    Public Overrides Function GetDeklaritTransaction() As Deklarit.Data.IDeklaritTransaction
        Return New DeklaritTransaction
    End Function

    Public Overrides Function GetDeklaritTransaction(ByVal isolationLevel As System.Data.IsolationLevel) As Deklarit.Data.IDeklaritTransaction
        Return New DeklaritTransaction(isolationLevel)
    End Function
End Class
