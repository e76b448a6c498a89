' Reads and deletes rows of the qUserContact table on SQL Server, either whole or filtered by one
' Int64 key column. Every public Open or Delete method first runs init_reader, which tears down
' the previous call's reader, connection and store through Dispose and then resolves the
' transaction in Initialize. Each method then gets a connection bound to that transaction, builds
' a command with a single parameter at index 0, and runs it. Open methods hand the live reader to
' the caller but keep a reference, so the next call or Dispose closes it.
Option Explicit On 
Imports System
Imports System.Configuration
Imports System.Threading
Imports System.Data
Imports System.Data.SqlTypes
Imports Deklarit.Data
''' <summary>
''' Each Open or Delete call builds a new DataStore and connection, first releasing those of the
''' previous call; call Dispose or Close when done.
''' </summary>
Public Class qUserContactDataReader
	Implements IDisposable
	''' <summary>
	''' Survives across calls and is passed to every GetReadWriteConnection, so all commands run
	''' inside it when it is set.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private scmdbuf As String
	Private m_Disposed As Boolean
	''' <summary>
	''' True means there is no open reader for Dispose to close; only the Open methods clear it.
	''' </summary>
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmqUserContactSelect7 As ReadWriteCommand
	''' <summary>
	''' Kept after being returned so that Dispose can close it before the connection goes.
	''' </summary>
	Private qUserContactSelect7 As IDataReader
	Private cmqUserContactDelete2 As ReadWriteCommand
	Private cmqUserContactDelete3 As ReadWriteCommand

	Private Sub init_reader()
		' The m_Disposed guard makes this a no-op when the previous call has already been
		' disposed.
		If Me.dsDefault IsNot Nothing Then Me.Dispose()
		Me.Initialize()
		Me.dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Me.m_Disposed = False
		' Set after Initialize so that a Delete call, which opens no reader, leaves Dispose
		' skipping the reader close.
		Me.m_Closed = True
	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
		End Set
	End Property


	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK lets the read skip shared locks, so rows from uncommitted transactions can
		' appear.
		cmqUserContactSelect7 = connDefault.GetCommand("SELECT TM1.[UserContactID], TM1.[ContactID], TM1.[UserID] FROM [qUserContact] TM1 WITH (NOLOCK) ORDER BY TM1.[UserContactID] ", False)
		' Outside a transaction the configured reader behavior applies; inside one, Default is
		' used.
		qUserContactSelect7 = cmqUserContactSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
		Return qUserContactSelect7
	End Function

	Public Function OpenByUserContactID(ByVal userContactID As Int64) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqUserContactSelect7 = connDefault.GetCommand("SELECT TM1.[UserContactID], TM1.[ContactID], TM1.[UserID] FROM [qUserContact] TM1 WITH (NOLOCK) WHERE TM1.[UserContactID] = @UserContactID ORDER BY TM1.[UserContactID] ", False)
		' Adds the parameter only when the command has none, so index 0 in SetParameter always
		' refers to it and it is never added twice.
		If ((cmqUserContactSelect7.IDbCommand.Parameters.Count = 0)) Then
			cmqUserContactSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserContactID", DbType.Int64))
		End If
		cmqUserContactSelect7.SetParameter(0, userContactID)
		qUserContactSelect7 = cmqUserContactSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
		Return qUserContactSelect7
	End Function

	Public Function OpenByContactID(ByVal contactID As Int64) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqUserContactSelect7 = connDefault.GetCommand("SELECT TM1.[UserContactID], TM1.[ContactID], TM1.[UserID] FROM [qUserContact] TM1 WITH (NOLOCK) WHERE TM1.[ContactID] = @ContactID ORDER BY TM1.[UserContactID] ", False)
		If ((cmqUserContactSelect7.IDbCommand.Parameters.Count = 0)) Then
			cmqUserContactSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmqUserContactSelect7.SetParameter(0, contactID)
		qUserContactSelect7 = cmqUserContactSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
		Return qUserContactSelect7
	End Function

	Public Function OpenByUserID(ByVal userID As Int64) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqUserContactSelect7 = connDefault.GetCommand("SELECT TM1.[UserContactID], TM1.[ContactID], TM1.[UserID] FROM [qUserContact] TM1 WITH (NOLOCK) WHERE TM1.[UserID] = @UserID ORDER BY TM1.[UserContactID] ", False)
		If ((cmqUserContactSelect7.IDbCommand.Parameters.Count = 0)) Then
			cmqUserContactSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		cmqUserContactSelect7.SetParameter(0, userID)
		qUserContactSelect7 = cmqUserContactSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
		Return qUserContactSelect7
	End Function

	''' <summary>
	''' Returns the number of rows removed, which is 0 when no row has that UserID.
	''' </summary>
	Public Function DeleteByUserID(ByVal userID As Int64) As Integer
		init_reader()
		Dim iRet As Integer
		iRet = 0
		Dim recordsAffected As Int32
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqUserContactDelete2 = connDefault.GetCommand("DELETE FROM [qUserContact]  WHERE [UserID] = @UserID", False)
		If ((cmqUserContactDelete2.IDbCommand.Parameters.Count = 0)) Then
			cmqUserContactDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		End If
		cmqUserContactDelete2.SetParameter(0, userID)
		' Unlike the Open methods, this leaves m_Closed at True, so Dispose will not close a
		' reader.
		recordsAffected = cmqUserContactDelete2.ExecuteStmt()
		iRet = recordsAffected
		Return iRet
	End Function

	Public Function DeleteByContactID(ByVal contactID As Int64) As Integer
		init_reader()
		Dim iRet As Integer
		iRet = 0
		Dim recordsAffected As Int32
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmqUserContactDelete3 = connDefault.GetCommand("DELETE FROM [qUserContact]  WHERE [ContactID] = @ContactID", False)
		If ((cmqUserContactDelete3.IDbCommand.Parameters.Count = 0)) Then
			cmqUserContactDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If
		cmqUserContactDelete3.SetParameter(0, contactID)
		recordsAffected = cmqUserContactDelete3.ExecuteStmt()
		iRet = recordsAffected
		Return iRet
	End Function

	''' <summary>
	''' Repeated calls do nothing until the next init_reader clears m_Disposed.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not m_Closed Then
					If (Not (Me.qUserContactSelect7) Is Nothing) Then
						' The flag is set before Close, so a throwing Close is not retried by a
						' later Dispose.
						m_Closed = True
						Me.qUserContactSelect7.Close()
					End If
				End If
			Finally
				' The nested Finally blocks still close the connection and dispose the store if
				' closing the reader throws.
				Try
					If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
				Finally
					Me.Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Me.Dispose()
	End Sub

	Protected Sub Cleanup()
		' dsDefault is not set to Nothing here, so the next init_reader still calls Dispose, which
		' the m_Disposed guard then skips.
		If Me.dsDefault IsNot Nothing Then Me.dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		Me.m_Disposed = False
		Me.m_Closed = False
		scmdbuf = ""
		If (Transaction Is Nothing) OrElse Transaction.Connection Is Nothing Then
			' Picks up the transaction stored in the thread's named slot only when none was set
			' through Transaction, or the one held has ended, so a live explicitly assigned
			' transaction always wins.
			Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub

End Class
