' Reads rows of the qTradingNames table through a forward-only data reader, either all rows or
' those matching one trading name ID or one company ID, and deletes every row for a company. Each
' public call first runs init_reader. init_reader disposes any earlier store and connection,
' adopts the thread's slotted transaction when no live one is held, and builds a fresh DataStore.
' The call then opens a connection bound to that transaction. The reader handed back stays owned
' by this object, so the caller must call Close or Dispose once done. Those close the reader, then
' the connection, then the store, with each step running even if the step before it throws.
Imports System
Imports System.Data
Imports Deklarit.Data

Public Class qTradingNamesDataReader
    Implements IDisposable

    ''' <summary>
    ''' Bound into every connection this class opens. When it is Nothing or its Connection is gone,
    ''' Initialize swaps in the transaction held in the thread's slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True whenever no reader is open. Dispose closes qTradingNamesSelect6 only while this is
    ''' False.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmqTradingNamesSelect6 As Deklarit.Data.ReadWriteCommand
    Private qTradingNamesSelect6 As System.Data.IDataReader
    Private cmqTradingNamesDelete2 As Deklarit.Data.ReadWriteCommand

    Sub New()
        MyBase.New()
    End Sub

    Private Sub init_reader()
        ' A store exists only after an earlier call, so any reader and connection left open by
        ' that call are closed before the fields are overwritten.
        If dsDefault IsNot Nothing Then
            Dispose()
        End If
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' The Open methods flip this to False at once. DeleteByCompanyID leaves it True because it
        ' opens no reader.
        m_Closed = True
    End Sub

    Property Transaction() As IDbTransaction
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
        cmqTradingNamesSelect6 = connDefault.GetCommand("SELECT TM1.[TradingNameID], TM1.[TradingNameCode], TM1.[TradingNameDescription], TM1.[CompanyID] FROM [qTradingNames] TM1 WITH (NOLOCK) ORDER BY TM1.[TradingNameID] ", False)
        ' With no transaction, the configured behaviour applies. Inside a transaction,
        ' CommandBehavior.Default is used whatever Configuration.ReaderCommandBehavior holds.
        qTradingNamesSelect6 = cmqTradingNamesSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return qTradingNamesSelect6
    End Function

    Public Function OpenByTradingNameID(ByVal tradingNameID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqTradingNamesSelect6 = connDefault.GetCommand("SELECT TM1.[TradingNameID], TM1.[TradingNameCode], TM1.[TradingNameDescription], TM1.[CompanyID] FROM [qTradingNames] TM1 WITH (NOLOCK) WHERE TM1.[TradingNameID] = @TradingNameID ORDER BY TM1.[TradingNameID] ", False)
        ' The guard stops a command that already carries a parameter from gaining a second one, so
        ' SetParameter(0) always fills the single @TradingNameID slot.
        If cmqTradingNamesSelect6.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TradingNameID", DbType.Int64))
        End If
        cmqTradingNamesSelect6.SetParameter(0, tradingNameID)
        qTradingNamesSelect6 = cmqTradingNamesSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return qTradingNamesSelect6
    End Function

    Public Function OpenByCompanyID(ByVal companyID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqTradingNamesSelect6 = connDefault.GetCommand("SELECT TM1.[TradingNameID], TM1.[TradingNameCode], TM1.[TradingNameDescription], TM1.[CompanyID] FROM [qTradingNames] TM1 WITH (NOLOCK) WHERE TM1.[CompanyID] = @CompanyID ORDER BY TM1.[TradingNameID] ", False)
        If cmqTradingNamesSelect6.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If
        cmqTradingNamesSelect6.SetParameter(0, companyID)
        qTradingNamesSelect6 = cmqTradingNamesSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return qTradingNamesSelect6
    End Function

    ''' <summary>
    ''' Returns the count ExecuteStmt reports; for example, a company owning three trading names
    ''' gives 3 and an unknown company gives 0. The connection stays open until Dispose or Close
    ''' runs.
    ''' </summary>
    Public Function DeleteByCompanyID(ByVal companyID As Int64) As Integer
        init_reader()
        Dim affectedRows As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqTradingNamesDelete2 = connDefault.GetCommand("DELETE FROM [qTradingNames]  WHERE [CompanyID] = @CompanyID", False)
        If cmqTradingNamesDelete2.IDbCommand.Parameters.Count = 0 Then
            cmqTradingNamesDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If
        cmqTradingNamesDelete2.SetParameter(0, companyID)
        affectedRows = cmqTradingNamesDelete2.ExecuteStmt()
        Return affectedRows
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeat calls, such as Close after Dispose, do nothing. It is set before
        ' any closing, so a throw part-way does not cause a retry.
        If (Not m_Disposed) Then
            m_Disposed = True
            Try
                ' The reader is closed before its connection, and only if an Open method left it
                ' open.
                If (Not m_Closed AndAlso Not qTradingNamesSelect6 Is Nothing) Then
                    m_Closed = True
                    qTradingNamesSelect6.Close()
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
        Dispose()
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
        ' A held transaction whose Connection is Nothing counts as finished and is replaced.
        If (Transaction Is Nothing) OrElse Transaction.Connection Is Nothing Then
            ' A live transaction set explicitly is kept. Otherwise (none set, or the held one
            ' has ended) the one stored in the thread's named DeklaritTransaction slot is picked
            ' up, so reads and deletes join a transaction opened elsewhere on this thread.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
