' Opens forward-only readers over the xStatus table, returning either every row ordered by
' StatusID or only the row matching one StatusID. Each Open call first runs init_reader, which
' disposes any earlier store, reader and connection. It then adopts a transaction from the
' thread's named data slot when none is usable. The open method takes a connection bound to that
' transaction and executes the query. The caller reads the returned IDataReader and then calls
' Close or Dispose, which closes the reader, then the connection, then disposes the store.
Imports Deklarit.Data
Public Class xStatusDataReader
	Implements IDisposable
	
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private scmdbuf As String

	' IDisposable
	Private m_Disposed As Boolean
	''' <summary>
	''' True when no reader of this instance is open; Dispose closes the reader only while this is
	''' False.
	''' </summary>
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmxStatusSelect5 As ReadWriteCommand
	Private xStatusSelect5 As IDataReader
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Disposing first lets one instance be reopened without leaking the previous reader and
	''' connection, and resetting m_Disposed afterwards makes the next Dispose do real work again.
	''' </summary>
	Private Sub init_reader()
		If dsDefault IsNot Nothing Then
			Dispose()
		End If
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As System.Data.IDbTransaction 
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal value As System.Data.IDbTransaction)
			daCurrentTransaction =value
		End Set
	End Property


	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False
		' The connection joins daCurrentTransaction, which Initialize may just have taken from the
		' thread slot.
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		cmxStatusSelect5 = connDefault.GetCommand("SELECT TM1.[StatusID], TM1.[StatusName] FROM [xStatus] TM1 WITH (NOLOCK) ORDER BY TM1.[StatusID] ", False)
		' With no transaction the configured reader behaviour applies; inside a transaction
		' CommandBehavior.Default is used instead.
		xStatusSelect5 =cmxStatusSelect5.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Open = xStatusSelect5
	End Function

	Public Function OpenByStatusID(ByVal statusID as Long) As IDataReader 
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		cmxStatusSelect5 = connDefault.GetCommand("SELECT TM1.[StatusID], TM1.[StatusName] FROM [xStatus] TM1 WITH (NOLOCK) WHERE TM1.[StatusID] = @StatusID ORDER BY TM1.[StatusID] ", False)
		' The parameter is added only while the command has none, so a command handed back with
		' @StatusID already present does not get it twice; slot 0 is then filled with statusID.
		If cmxStatusSelect5.IDbCommand.Parameters.Count = 0 Then
			cmxStatusSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID", DbType.Int64))
		End If
		CType(cmxStatusSelect5, Deklarit.Data.Command).SetParameter(0, statusID )
		xStatusSelect5 =cmxStatusSelect5.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		OpenByStatusID = xStatusSelect5
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag makes repeated calls, such as Close followed by Dispose, do nothing after the
		' first.
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Finally blocks still close the connection and dispose the store when
			' closing the reader throws.
			Try
				If Not m_Closed AndAlso xStatusSelect5 IsNot Nothing Then
					m_Closed = True
					xStatusSelect5.Close()
				End If
			Finally
				Try
					If connDefault IsNot Nothing Then
						connDefault.Close()
					End If
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Me.Dispose()
	End Sub

	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then
			dsDefault.Dispose()
		End If
	End Sub

	Private Sub Initialize()
			m_Disposed = False
			m_Closed = False
			scmdbuf = ""
			If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
				' When no transaction was set, or the one held has ended, one stored in the
				' thread's named data slot is adopted, so a reader opened on that thread joins the
				' transaction already running there.
				Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			End If 
	End Sub

End Class
