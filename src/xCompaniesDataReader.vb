' Reads rows of the xCompanies table (all of them, or those matching a CompanyID or a
' CompanyTypeID, always ordered by CompanyID) and deletes rows by CompanyTypeID. Each public call
' starts with init_reader, which releases the previous call's reader and connection and resolves
' the transaction. It then takes a connection bound to that transaction, builds a command, binds
' one Int64 parameter when needed and executes it. A returned reader still runs over this object's
' connection, so closing only the reader leaves the connection and DataStore open.
Imports System.Threading
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Data.Common

Public Class xCompaniesDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True means there is no open reader for Dispose to close; delete calls leave it True, so
    ''' Dispose only closes their connection.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmxCompaniesSelect6 As ReadWriteCommand
    ''' <summary>
    ''' Handed to the caller but still closed by this object's Dispose.
    ''' </summary>
    Private xCompaniesSelect6 As IDataReader
    Private cmxCompaniesDelete2 As ReadWriteCommand

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Every query or delete first releases what an earlier call still holds, then builds a fresh
    ''' DataStore and clears the disposed flag, so Dispose must follow each call to release it.
    ''' </summary>
    Private Sub init_reader()
        If Not m_Disposed AndAlso Not dsDefault Is Nothing Then Dispose()
        ' Dropping the old reader and connection keeps a later Dispose from touching them again if
        ' the next steps fail.
        xCompaniesSelect6 = Nothing
        connDefault = Nothing
        Initialize()
        dsDefault = CType(New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", WeldaTra.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName), DataStore)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without shared locks, so rows from uncommitted transactions can
        ' appear.
        cmxCompaniesSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], TM1.[CompanyWebsite], TM1.[CompanyTypeID] FROM [xCompanies] TM1 WITH (NOLOCK) ORDER BY TM1.[CompanyID] ", False)
        ' Inside a transaction the reader uses CommandBehavior.Default, which leaves the
        ' connection open after the reader closes; otherwise the configured behavior applies.
        xCompaniesSelect6 = cmxCompaniesSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, WeldaTra.Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return xCompaniesSelect6
    End Function

    Public Function OpenByCompanyID(ByVal companyID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxCompaniesSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], TM1.[CompanyWebsite], TM1.[CompanyTypeID] FROM [xCompanies] TM1 WITH (NOLOCK) WHERE TM1.[CompanyID] = @CompanyID ORDER BY TM1.[CompanyID] ", False)
        ' The guard stops a command that already carries a parameter from getting a second one, so
        ' index 0 in SetParameter is always this parameter.
        If cmxCompaniesSelect6.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If
        cmxCompaniesSelect6.SetParameter(0, companyID)
        xCompaniesSelect6 = cmxCompaniesSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, WeldaTra.Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return xCompaniesSelect6
    End Function

    Public Function OpenByCompanyTypeID(ByVal companyTypeID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxCompaniesSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], TM1.[CompanyWebsite], TM1.[CompanyTypeID] FROM [xCompanies] TM1 WITH (NOLOCK) WHERE TM1.[CompanyTypeID] = @CompanyTypeID ORDER BY TM1.[CompanyID] ", False)
        If cmxCompaniesSelect6.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
        End If
        cmxCompaniesSelect6.SetParameter(0, companyTypeID)
        xCompaniesSelect6 = cmxCompaniesSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, WeldaTra.Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return xCompaniesSelect6
    End Function

    ''' <summary>
    ''' Returns the count reported by ExecuteStmt, for example 0 when no company has that type.
    ''' </summary>
    Public Function DeleteByCompanyTypeID(ByVal companyTypeID As Long) As Integer
        init_reader()
        Dim NRowsAffected As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxCompaniesDelete2 = connDefault.GetCommand("DELETE FROM [xCompanies] " & " WHERE [CompanyTypeID] = @CompanyTypeID", False)
        If cmxCompaniesDelete2.IDbCommand.Parameters.Count = 0 Then
            cmxCompaniesDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
        End If
        cmxCompaniesDelete2.SetParameter(0, companyTypeID)
        NRowsAffected = cmxCompaniesDelete2.ExecuteStmt()
        Return NRowsAffected
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is set first, so a second Dispose or Close does nothing even if the steps below
        ' throw.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' m_Closed is set before the reader closes, so the reader is marked closed even
                ' when Close throws.
                If Not m_Closed Then
                    If Not xCompaniesSelect6 Is Nothing Then
                        m_Closed = True
                        xCompaniesSelect6.Close()
                    End If
                End If
            Finally
                ' The nested Finally blocks still close the connection and dispose the DataStore
                ' when an earlier step throws.
                Try
                    If Not connDefault Is Nothing Then
                        connDefault.Close()
                    End If
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close is the same as Dispose; the object can still be reused, because the next query or
    ''' delete builds a new DataStore.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        ' dsDefault keeps its reference after disposal, so the check in init_reader relies on
        ' m_Disposed to avoid disposing it twice.
        If Not dsDefault Is Nothing Then
            dsDefault.Dispose()
        End If
    End Sub

    Private Sub Initialize()
        ' These resets are partly overridden: init_reader sets m_Closed back to True straight
        ' after this call.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' A transaction set through the property wins while it runs; otherwise, or once it has
        ' ended, the one stored in the thread's named slot is joined, which may also be Nothing.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
