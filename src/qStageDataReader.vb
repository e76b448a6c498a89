' Opens forward-only readers over the qStage table, sorted by StageID, for either all rows or the
' rows matching one StageID, through a SQL Server data store. Each Open call first runs
' init_reader, which tears down whatever the previous call left and builds a fresh store. The
' caller reads the returned IDataReader and then calls Close or Dispose. These close the reader,
' then the connection, then the store, and each step still runs if an earlier one throws.
Option Strict Off
Option Explicit On

Imports Deklarit.Data
Imports System.Threading

Public Class qStageDataReader : Implements IDisposable

    Private daCurrentTransaction As IDbTransaction

    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore

    Private connDefault As Deklarit.Data.ReadWriteConnection


    Private cmqStageSelect5 As Deklarit.Data.ReadWriteCommand

    Private qStageSelect5 As IDataReader


    Public Sub New()
        ' No special initialization needed
    End Sub

    Private Sub init_reader()
        ' A second Open first releases what the earlier one holds.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Here m_Closed set to True marks that no reader has been started yet, so Dispose will not
        ' touch a reader until an Open call sets the flag to False.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction

        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set

        Get
            Return daCurrentTransaction
        End Get

    End Property

    Public Function Open() As IDataReader


        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmqStageSelect5 = connDefault.GetCommand("SELECT TM1.[StageID], TM1.[StageDescription], TM1.[StageIsActive] FROM [qStage] TM1 WITH (NOLOCK) ORDER BY TM1.[StageID] ", False)

        ' Whether the configured behavior or Default applies depends only on whether a transaction
        ' was set, or was found in the thread slot during Initialize.
        qStageSelect5 = cmqStageSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qStageSelect5
    End Function

    Public Function OpenByStageID(ByVal stageID As Long) As IDataReader


        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmqStageSelect5 = connDefault.GetCommand("SELECT TM1.[StageID], TM1.[StageDescription], TM1.[StageIsActive] FROM [qStage] TM1 WITH (NOLOCK) WHERE TM1.[StageID] = @StageID ORDER BY TM1.[StageID] ", False)


        ' The parameter is added only when the returned command has none, which keeps @StageID
        ' from being added twice, so index 0 below always refers to it.
        If cmqStageSelect5.IDbCommand.Parameters.Count = 0 Then
            cmqStageSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StageID", DbType.Int64))
        End If
        cmqStageSelect5.SetParameter(0, stageID)

        qStageSelect5 = cmqStageSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qStageSelect5
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes a repeated Dispose or Close call do nothing until init_reader clears it
        ' for the next Open.
        If Not m_Disposed Then
            m_Disposed = True

            Try
                ' The flag is set before Close runs, so even if Close throws, no later pass tries
                ' the reader again.
                If Not m_Closed AndAlso qStageSelect5 IsNot Nothing Then
                    m_Closed = True
                    qStageSelect5.Close()
                End If
            Finally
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

        ' A live transaction set through the property wins; otherwise (none set, or the held one
        ' has ended) the one stored in the thread's named slot is joined, if any.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))

    End Sub

End Class
