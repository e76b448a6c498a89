' Opens forward-only readers over the xErrorLogging table, either every row or the rows for one
' LogId, ordered by LogId. Each open call first runs init_reader, which releases any earlier
' reader, connection and data store and then builds a fresh DataStore. The query runs under the
' assigned Transaction or, failing that, the one held in the thread's named slot. Dispose closes
' the reader, then the connection, then the data store, and each later step runs even if an
' earlier one throws.
Option Explicit On

Imports System
Imports system.Collections
Imports System.Configuration
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading

Imports Deklarit.Data
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

Public Class xErrorLoggingDataReader
    Implements IDisposable

    ''' <summary>
    ''' Shared by both open calls, and Initialize may replace it with the thread-slot transaction.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String

    ''' <summary>
    ''' Makes Dispose run once per open, and init_reader resets it for each new open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmxErrorLoggingSelect5 As ReadWriteCommand
    Private xErrorLoggingSelect5 As IDataReader


    Public Sub New()
    End Sub

    Private Sub init_reader()
        ' An earlier Open not yet closed is released first.
        If Not m_Disposed AndAlso dsDefault IsNot Nothing Then Dispose()
        ' Cleared after Dispose so a later Dispose never closes objects from the previous open.
        xErrorLoggingSelect5 = Nothing
        connDefault = Nothing
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' The open calls set this back to False straight away, so the reader is closed on Dispose.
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
        cmxErrorLoggingSelect5 = connDefault.GetCommand("SELECT TM1.[LogId], TM1.[LogDescription], TM1.[LogDate], TM1.[LogUser] FROM [xErrorLogging] TM1 WITH (NOLOCK) ORDER BY TM1.[LogId] ", False)

        ' With a transaction, CommandBehavior.Default is used, so closing the reader leaves the
        ' transaction's connection open.
        xErrorLoggingSelect5 = cmxErrorLoggingSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, _
                  Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return xErrorLoggingSelect5

    End Function

    Public Function OpenByLogId(ByVal logId As Int64) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxErrorLoggingSelect5 = connDefault.GetCommand("SELECT TM1.[LogId], TM1.[LogDescription], TM1.[LogDate], TM1.[LogUser] FROM [xErrorLogging] TM1 WITH (NOLOCK) WHERE TM1.[LogId] = @LogId ORDER BY TM1.[LogId] ", False)
        ' Adds @LogId only when the returned command has no parameters, so it is never added
        ' twice.
        If cmxErrorLoggingSelect5.IDbCommand.Parameters.Count = 0 Then _
            cmxErrorLoggingSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LogId", DbType.Int64))

        ' Index 0 is the single @LogId parameter.
        cmxErrorLoggingSelect5.SetParameter(0, logId)
        xErrorLoggingSelect5 = cmxErrorLoggingSelect5.ExecuteReader( _
                  IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return xErrorLoggingSelect5

    End Function

    Public Sub Dispose() Implements IDisposable.Dispose

        If Not (m_Disposed) Then
            m_Disposed = True


            Try
                If Not (m_Closed) AndAlso (Not (xErrorLoggingSelect5 Is Nothing)) Then
                    m_Closed = True
                    xErrorLoggingSelect5.Close()

                End If

            Finally

                ' The nested Finally blocks close the connection and dispose the data store even
                ' if closing the reader throws.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()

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
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' An explicitly assigned Transaction wins while it runs. Otherwise, or once it has ended,
        ' the one stored in the thread's named slot is joined, if any.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then _
                                        Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)

    End Sub

End Class
