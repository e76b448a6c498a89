' Opens forward-only readers over the qPayment rows, either all of them or those with one
' PaymentID, always ordered by PaymentID. Each Open call first tears down any earlier reader,
' connection and data store, then picks the transaction, builds a new DataStore and runs the query
' on a connection tied to that transaction. The returned reader stays owned by this object. Close
' and Dispose release the reader, then the connection, then the data store, with each later step
' in a Finally so it runs even if an earlier one throws.
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.VisualBasic

Imports Deklarit
Imports Deklarit.Data

Public Class qPaymentDataReader
    Implements IDisposable
    ''' <summary>
    ''' Each Open passes this to GetReadWriteConnection. When it is Nothing or its connection is
    ''' Nothing, Initialize first replaces it from the thread slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmqPaymentSelect5 As Deklarit.Data.ReadWriteCommand
    Private qPaymentSelect5 As IDataReader

    Sub New()
    End Sub

    Private Sub init_reader()
        ' Releases the previous reader, connection and store, so repeated Open calls on one
        ' instance don't leak them.
        If Not (dsDefault Is Nothing) Then Dispose()
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString,  DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Open sets this back to False straight after this call returns.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal obj As IDbTransaction)
            daCurrentTransaction = obj
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmqPaymentSelect5 = connDefault.GetCommand( _
		"SELECT TM1.[PaymentID], TM1.[PaymentDescription], TM1.[PaymentIsActive] " & _
		"FROM [qPayment] TM1 WITH (NOLOCK) " & _
		"ORDER BY TM1.[PaymentID] ", False)
        ' Outside a transaction the configured reader behavior is used; inside one, plain Default
        ' is used.
        qPaymentSelect5 = cmqPaymentSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qPaymentSelect5
    End Function

    Public Function OpenByPaymentID(ByVal paymentID as Int64) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmqPaymentSelect5 = connDefault.GetCommand( _
		"SELECT TM1.[PaymentID], TM1.[PaymentDescription], TM1.[PaymentIsActive] " & _
		"FROM [qPayment] TM1 WITH (NOLOCK) " & _
		"WHERE TM1.[PaymentID] = @PaymentID " & _
		"ORDER BY TM1.[PaymentID] ", False)
        ' Adds the Int64 parameter only when the command has none, so index 0 set below always
        ' refers to @PaymentID.
        If cmqPaymentSelect5.IDbCommand.Parameters.Count = 0 Then
            cmqPaymentSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PaymentID", DbType.Int64))
        End If
        cmqPaymentSelect5.SetParameter(0, paymentID)
        qPaymentSelect5 = cmqPaymentSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qPaymentSelect5
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            ' Set first, so a second call, such as Close after Dispose, does nothing.
            m_Disposed = True

            Try
                If Not m_Closed Then
                    If Not (qPaymentSelect5 Is Nothing) Then
                        m_Closed = True
                        qPaymentSelect5.Close()
                    End If
                End If
            Finally
                Try
                    If Not (connDefault Is Nothing) Then connDefault.Close()
                Finally
                    ' Runs even if closing the reader or the connection throws.
                    If Not (dsDefault Is Nothing) Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
            ' Uses the transaction stored in the thread's named slot only when none was set
            ' through Transaction or the one held has ended.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
