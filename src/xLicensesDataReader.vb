' Reads rows of the xLicenses table (key, value and date) through a forward-only data reader,
' either all rows ordered by key or only the rows matching one key. Each Open call first releases
' any earlier reader, connection and data store, then builds a new data store, joins a transaction
' if one is available, and runs the query. The caller reads from the returned reader and must then
' call Dispose or Close, which closes the reader, the connection and the data store in that order.
Option Explicit On 
Option Strict On

Imports System
Imports Deklarit.Data
Imports Microsoft.Practices.EnterpriseLibrary.Security
Imports System.Security.Permissions

Public Class xLicensesDataReader
	Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction

	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmxLicensesSelect5 As ReadWriteCommand
	Private xLicensesSelect5 As System.Data.IDataReader

    Private Sub init_reader()
		' Disposing an existing store first releases the previous reader and connection, so
		' calling Open repeatedly does not leave them open; Initialize then clears the disposed
		' flag that Dispose set.
		If dsDefault IsNot Nothing Then
			Dispose()
		End If
		Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), 
            "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

    ' Transaction property
    Public Property Transaction As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

	Public Function Open() As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxLicensesSelect5 = connDefault.GetCommand("SELECT TM1.[LicenseKey], TM1.[LicenseValue], TM1.[LicenseDate] FROM [xLicenses] TM1 WITH (NOLOCK) ORDER BY TM1.[LicenseKey] ", False)
        ' The configured reader behavior is used only when there is no transaction; inside a
        ' transaction the default behavior is used.
        xLicensesSelect5 = cmxLicensesSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

		Return xLicensesSelect5
	End Function

	Public Function OpenByLicenseKey(ByVal licenseKey As String) As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmxLicensesSelect5 = connDefault.GetCommand("SELECT TM1.[LicenseKey], TM1.[LicenseValue], TM1.[LicenseDate] FROM [xLicenses] TM1 WITH (NOLOCK) WHERE TM1.[LicenseKey] = @LicenseKey ORDER BY TM1.[LicenseKey] ", False)

		' The parameter is added only when the command has none, so a command that already has it
		' does not get a duplicate; SetParameter(0) then fills that single slot.
		If cmxLicensesSelect5.IDbCommand.Parameters.Count = 0 Then
			cmxLicensesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseKey", System.Data.DbType.AnsiString, 250))
		End If
        cmxLicensesSelect5.SetParameter(0, licenseKey)
        xLicensesSelect5 = cmxLicensesSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

		Return xLicensesSelect5
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' Repeated Dispose or Close calls return here, so the resources are released only once.
		If m_Disposed Then Return 
		m_Disposed = True

        Try
            If Not m_Closed AndAlso xLicensesSelect5 IsNot Nothing Then
                m_Closed = True
                xLicensesSelect5.Close()
            End If
        Finally
            ' The nested Finally blocks close the connection and dispose the data store even if
            ' closing the reader throws.
            Try
                If connDefault IsNot Nothing Then
                    connDefault.Close()
                End If
            Finally
                Cleanup()
            End Try
        End Try
	End Sub

    Public Sub [Close]()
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
        ' A transaction the caller set explicitly wins while it has not ended; otherwise the one
        ' stored in the thread's named slot is joined.
        If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
	End Sub
End Class
