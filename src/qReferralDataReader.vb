' Opens forward-only readers over the qReferral table, returning either every row or the rows for
' one ReferralID, ordered by ReferralID. Each Open call first runs init_reader, which disposes
' anything left by an earlier call, adopts the thread-slot transaction when none is held, and
' builds a fresh DataStore. The caller reads from the returned reader and then calls Close or
' Dispose, which closes the reader, then the connection, then the store.
Option Strict On
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System
Imports Deklarit.Data
Imports Deklarit.Data.SqlClient
Imports Deklarit.Data.OleDb

Public Class qReferralDataReader
	Implements IDisposable


    '''<summary>Specifies the current transaction for the operations on the database.</summary> 
    Private daCurrentTransaction As System.Data.IDbTransaction
 
    Private scmdbuf As String

	''' <summary>
	''' m_Closed stays True until an Open method starts a session, and Dispose closes the reader
	''' only when it is False; m_Disposed makes repeated Dispose calls return at once.
	''' </summary>
	Private m_Disposed, m_Closed As Boolean

	Private Sub init_reader()
        ' Releases the reader, connection and store from a previous Open on this instance before
        ' new ones replace them.
        If Not IsNothing(dsDefault) Then Dispose()

        Initialize()

		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", _
             Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
        ' No reader is open yet; each Open method sets this to False before executing its command.
        m_Closed = True

	End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Private dsDefault As Deklarit.Data.DataStore

    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmqReferralSelect5 As ReadWriteCommand
    Private qReferralSelect5 As System.Data.IDataReader
 
	Public Function Open() As System.Data.IDataReader

				init_reader()

                ' Start a new session
                m_Closed = False


				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

				cmqReferralSelect5 = connDefault.GetCommand("SELECT TM1.[ReferralID], TM1.[ReferralDescription], " & _
					"TM1.[ReferralIsActive] " & _
					"FROM [qReferral] TM1 WITH (NOLOCK) " & _
					"" & _
					"ORDER BY TM1.[ReferralID] ", False _
				)
				
				' Without a transaction the configured reader behaviour applies; inside a
				' transaction CommandBehavior.Default is used.
				qReferralSelect5 = cmqReferralSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing,Configuration.ReaderCommandBehavior,System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

				Return qReferralSelect5

	End Function

	Public Function OpenByReferralID(ByVal referralID As Long) As System.Data.IDataReader

				init_reader()

                ' Start a new session
                m_Closed = False


				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

				cmqReferralSelect5 = connDefault.GetCommand("SELECT TM1.[ReferralID], TM1.[ReferralDescription], " & _
					"TM1.[ReferralIsActive] " & _
					"FROM [qReferral] TM1 WITH (NOLOCK) " & _
					"WHERE TM1.[ReferralID] = @ReferralID " & _
					"" & _
					"ORDER BY TM1.[ReferralID] ", False _
				)
								' The parameter is added only when the command has none, so a
								' command that already carries @ReferralID does not get a second
								' one.
								If cmqReferralSelect5.IDbCommand.Parameters.Count = 0 Then
									cmqReferralSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReferralID", System.Data.DbType.Int64))
								End If

				' Index 0 addresses the single @ReferralID parameter.
				cmqReferralSelect5.SetParameter(0,referralID)
				qReferralSelect5 = cmqReferralSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing,Configuration.ReaderCommandBehavior,System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

				Return qReferralSelect5

	End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        
        If m_Disposed Then Return
        m_Disposed = True
       
        ' The nested Finally blocks still close the connection and dispose the store if closing
        ' the reader throws.
        Try
            If Not m_Closed AndAlso Not IsNothing(qReferralSelect5) Then
                m_Closed = True
                qReferralSelect5.Close()
            End If
             
        Finally
            Try
                If Not IsNothing(connDefault) Then connDefault.Close()
            Finally
                Cleanup()
            End Try
        End Try
    End Sub

    Public Sub Close()
        ' Close and Dispose do the same work, so reading again requires another Open call, which
        ' builds a new store.
        Dispose()
    End Sub

	Protected Sub Cleanup()

		If Not IsNothing(dsDefault) Then dsDefault.Dispose()
	End Sub

    Private Sub Initialize()
     
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' With no transaction set, or when the one held has ended, the reader joins whatever
        ' transaction the current thread holds in the DeklaritTransaction named data slot.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
        
     
    End Sub

End Class
