' Reads the LeadTimeID, description and active flag from the qLeadTime table on SQL Server as an
' IDataReader, ordered by LeadTimeID. It returns either all rows or the rows matching one
' LeadTimeID. Each Open call first disposes any earlier store, then builds a new DataStore that
' uses the caller's Transaction or, failing that, the one in the thread's named data slot. The
' reader it returns depends on this object's connection, so callers must call Close or Dispose
' when done to release the reader, the connection and the store.
Option Explicit On 
Option Strict On 

#Region "Imports statements"

Imports System
Imports System.Threading
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Imports Deklarit.Data

#End Region

#If Not TARGET_DB = "INFORMIX" Then
Public Class qLeadTimeDataReader : Implements IDisposable

#Region " Data Reader Generated Code "
#Region " Class Member Declarations "

    Private daCurrentTransaction As Data.IDbTransaction
    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Dim dsDefault As Deklarit.Data.DataStore

    Dim connDefault As Deklarit.Data.ReadWriteConnection

    Dim cmqLeadTimeSelect5 As Deklarit.Data.ReadWriteCommand
    Dim qLeadTimeSelect5 As IDataReader

#End Region
    Public Sub New()

    End Sub
    Private Sub init_reader()
        ' Reopening disposes the previous reader, connection and store first, so each instance
        ' holds at most one live reader.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString(), DeklaritTransaction.TransactionSlotName)

        ' Initialize dispose flags
        m_Disposed = False
        ' Initialize has just set m_Closed to False, and this resets it to True. The Open methods
        ' set it back to False once a reader is about to be created.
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
        cmqLeadTimeSelect5 = connDefault.GetCommand("SELECT TM1.[LeadTimeID], TM1.[LeadTimeDescription], TM1.[LeadTimeIsActive] FROM [qLeadTime] TM1 WITH (NOLOCK) ORDER BY TM1.[LeadTimeID] ", False)
        ' With no transaction, the configured reader behavior is used. Inside a transaction,
        ' CommandBehavior.Default is used.
        qLeadTimeSelect5 = cmqLeadTimeSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return qLeadTimeSelect5

    End Function


    Public Function OpenByLeadTimeID(ByVal leadTimeID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqLeadTimeSelect5 = connDefault.GetCommand("SELECT TM1.[LeadTimeID], TM1.[LeadTimeDescription], TM1.[LeadTimeIsActive] FROM [qLeadTime] TM1 WITH (NOLOCK) WHERE TM1.[LeadTimeID] = @LeadTimeID ORDER BY TM1.[LeadTimeID] ", False)
        ' The parameter is added only when the command has none, which avoids a duplicate if the
        ' command comes back already prepared. Index 0 is then set.
        If cmqLeadTimeSelect5.IDbCommand.Parameters.Count = 0 Then cmqLeadTimeSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", DbType.Int64))
        cmqLeadTimeSelect5.SetParameter(0, leadTimeID)
        qLeadTimeSelect5 = cmqLeadTimeSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return qLeadTimeSelect5

    End Function


#Region " IDisposable Members "

    ' Public dispose method implementation
    Public Sub Dispose() Implements IDisposable.Dispose

        ' avoid multiple attempts to dispose
        If m_Disposed = False Then
            ' The flag is set before any closing, so later Dispose or Close calls do nothing, even
            ' if closing throws.
            m_Disposed = True

            Try
                ' close opened IDataReader
                If Not m_Closed Then
                    If Not qLeadTimeSelect5 Is Nothing Then
                        m_Closed = True
                        qLeadTimeSelect5.Close()
                    End If

                End If
            Finally
                ' The nested Finally blocks close the connection even if closing the reader fails.
                ' They also dispose the store even if closing the connection fails.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()

                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub


    Protected Sub Cleanup()
        ' terminate here all object used by this class
        If Not dsDefault Is Nothing Then dsDefault.Dispose()

    End Sub


    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        ' Clear sql statement buffer
        scmdbuf = ""

        ' The thread-slot transaction is used when none is set, or when the current one's
        ' Connection is Nothing, as after a commit or rollback.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' Set the default transaction stored in the thread context slot
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub

#End Region
#End Region

End Class
#End If
