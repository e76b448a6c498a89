' Opens forward-only readers over the xLicenseServer table, either for all rows or for the rows
' matching one key, ordered by key and read with a NOLOCK hint. Each Open call first tears down
' anything left from an earlier call, then resolves the transaction, builds a data store on the
' configured connection string, gets a connection and executes the command. The caller uses the
' returned reader, but this object closes it: Dispose or Close closes the reader, then the
' connection, then the store, and each later step still runs if an earlier one throws.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data

Public Class xLicenseServerDataReader
Implements IDisposable

	Dim daCurrentTransaction As IDbTransaction

	Private scmdbuf As String

	Private m_Disposed, m_Closed As Boolean

	' Data Stores
	Private dsDefault As DataStore

	' Connections
	Private connDefault As ReadWriteConnection

	' Commands
	Private cmxLicenseServerSelect5 As ReadWriteCommand

	' Readers
	Private xLicenseServerSelect5 As IDataReader

	Public Sub New()

		MyBase.New()

	End Sub

	Private Sub init_reader()

		If dsDefault IsNot Nothing Then
			' Releases the previous reader, connection and store before reuse. When the earlier
			' objects were already disposed, m_Disposed is True and this call does nothing.
			Dispose()
		End If

		Initialize()

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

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

		' Marked open before the command runs so that Dispose will close the new reader.
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmxLicenseServerSelect5 = connDefault.GetCommand("SELECT TM1.[LicenseServerKey], TM1.[LicenseServerValue], TM1.[LicenseServerDate] FROM [xLicenseServer] TM1 WITH (NOLOCK) ORDER BY TM1.[LicenseServerKey] ", False)

		' Inside a transaction, CommandBehavior.Default is used, so closing the reader does not
		' close the transaction's connection.
		xLicenseServerSelect5 = cmxLicenseServerSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return xLicenseServerSelect5

	End Function

	Public Function OpenByLicenseServerKey(ByVal licenseServerKey As String) As IDataReader

		init_reader()

		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmxLicenseServerSelect5 = connDefault.GetCommand("SELECT TM1.[LicenseServerKey], TM1.[LicenseServerValue], TM1.[LicenseServerDate] FROM [xLicenseServer] TM1 WITH (NOLOCK) WHERE TM1.[LicenseServerKey] = @LicenseServerKey ORDER BY TM1.[LicenseServerKey] ", False)

		' Adds the parameter only when the command has none, so that a command that already has it
		' does not get a duplicate.
		If cmxLicenseServerSelect5.IDbCommand.Parameters.Count = 0 Then
			cmxLicenseServerSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LicenseServerKey", DbType.AnsiString, 250))
		End If

		cmxLicenseServerSelect5.SetParameter(0, licenseServerKey)

		xLicenseServerSelect5 = cmxLicenseServerSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return xLicenseServerSelect5

	End Function

	Public Sub Dispose() Implements IDisposable.Dispose

		If Not m_Disposed Then

			m_Disposed = True

			Try
				' m_Closed stops the reader from being closed twice.
				If Not m_Closed AndAlso xLicenseServerSelect5 IsNot Nothing Then
					m_Closed = True
					xLicenseServerSelect5.Close()
				End If
			Finally
				' Close the connection.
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

		Dispose()

	End Sub

	''' <summary>
	''' The store is not set to Nothing here, so the next init_reader still calls Dispose.
	''' </summary>
	Protected Sub Cleanup()

		If dsDefault IsNot Nothing Then
			dsDefault.Dispose()
		End If

	End Sub

	Private Sub Initialize()

		m_Disposed = False
		m_Closed = False

		scmdbuf = ""

		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			' An explicitly set Transaction that has not ended wins; otherwise the one stored in the
			' thread's named data slot is joined, which may be Nothing.
			Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If

	End Sub

End Class
