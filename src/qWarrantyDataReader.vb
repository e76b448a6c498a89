' Reads rows of the qWarranty table, either all of them or those matching one WarrantyID, ordered
' by WarrantyID, and hands the caller a live IDataReader. Each open call tears down any earlier
' reader state, builds a new DataStore, and takes either the assigned transaction or the one in
' the thread's named slot. It then runs the query on a connection from that store. The returned
' reader is usable only until Close or Dispose, which closes the reader, then the connection, then
' disposes the store.
Option Explicit On

Public Class qWarrantyDataReader
	Implements IDisposable

#Region " Instance Variables "
	''' <summary>
	''' Read by Open and OpenByWarrantyID to pick the connection and reader behavior; Initialize may
	''' replace it from the thread slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection

	Private cmqWarrantySelect5 As Deklarit.Data.ReadWriteCommand
	Private qWarrantySelect5 As IDataReader

#End Region

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Disposes the previous DataStore only if it exists and was not already disposed, so reopening
	''' after Close does not dispose it a second time.
	''' </summary>
	Private Sub init_reader()
		If Not dsDefault Is Nothing AndAlso Not m_Disposed Then
			Dispose()
		End If
		Initialize()
		' Create instance of Connection and Command object
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal vNewValue As IDbTransaction)
			daCurrentTransaction = vNewValue
		End Set
	End Property

	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False
		' Create instance of Connection and Command object
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		cmqWarrantySelect5 = connDefault.GetCommand("SELECT TM1.[WarrantyID], TM1.[WarrantyDescription], TM1.[WarrantyIsActive] " & _
"FROM [qWarranty] TM1 WITH (NOLOCK) " & _
"ORDER BY TM1.[WarrantyID] ", False)

		' With no transaction the configured reader behavior applies; inside a transaction
		' CommandBehavior.Default is used.
		qWarrantySelect5 = cmqWarrantySelect5.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return qWarrantySelect5
	End Function

	Public Function OpenByWarrantyID(ByVal warrantyID As Long) As IDataReader
		init_reader()
		m_Closed = False
		' Create instance of Connection and Command object
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		cmqWarrantySelect5 = connDefault.GetCommand("SELECT TM1.[WarrantyID], TM1.[WarrantyDescription], TM1.[WarrantyIsActive] " & _
"FROM [qWarranty] TM1 WITH (NOLOCK) " & _
"WHERE " & _
"TM1.[WarrantyID] = @WarrantyID " & _
"ORDER BY TM1.[WarrantyID] ", False)

		' Adds the parameter only when the command has none, so a command that already carries it
		' does not get a second one before index 0 is set.
		If cmqWarrantySelect5.IDbCommand.Parameters.Count = 0 Then
			cmqWarrantySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", System.Data.DbType.Int64))

		End If
		cmqWarrantySelect5.SetParameter(0, warrantyID)


		qWarrantySelect5 = cmqWarrantySelect5.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return qWarrantySelect5
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag is set first, so repeat calls do nothing; the nested Finally blocks still close
		' the connection and dispose the store if closing the reader throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not m_Closed Then
					If Not qWarrantySelect5 Is Nothing Then
						m_Closed = True
						qWarrantySelect5.Close()
					End If
				End If
			Finally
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
	''' Close is the same as Dispose; a later Open builds a fresh DataStore through init_reader.
	''' </summary>
	Public Sub Close()
		Me.Dispose()
	End Sub

	Protected Sub Cleanup()
		If Not dsDefault Is Nothing Then
			dsDefault.Dispose()
		End If
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			' A live, explicitly assigned transaction wins; otherwise (none set, or the held
			' one has ended) the one stored in the thread's named slot is joined.
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub

End Class
