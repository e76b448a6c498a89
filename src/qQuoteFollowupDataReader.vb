' Reads rows of the qQuoteFollowup table on SQL Server through a Deklarit DataStore, returning all
' rows or only those matching a follow-up ID or a quote ID, ordered by QuoteFollowupID in each
' case, and deletes rows by quote ID. Every Open or Delete call first runs init_reader, which
' releases any earlier store, picks up a transaction and builds a fresh DataStore. The IDataReader
' an Open method returns stays bound to this object's connection, so the caller reads it fully
' before calling Close or Dispose. Setting Transaction before a call runs that call inside the
' given transaction.
Imports Deklarit.Data
Imports System.Data
Imports System.Threading
Imports Deklarit
''' <summary>
''' Data reader for qQuoteFollowup
'''</summary>
Public Class qQuoteFollowupDataReader
    Implements IDisposable

    ''' <summary> 
    ''' Returns default transaction. To manage transactions in many DataReader operations use
    ''' the object DeklaritTransaction
    ''' </summary>

    Overloads Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
    ''' <summary>
    ''' Set through the property or filled by Initialize from the thread's named slot; when not
    ''' Nothing, the connection joins it and readers use CommandBehavior.Default.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private scmdbuf As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmqQuoteFollowupSelect6 As ReadWriteCommand
    Private qQuoteFollowupSelect6 As System.Data.IDataReader
    Private cmqQuoteFollowupDelete2 As ReadWriteCommand

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private Sub init_reader()
        ' An existing store means an earlier call is still holding a reader, connection and store,
        ' so they are released before new ones replace them.
        If dsDefault IsNot Nothing Then Dispose()
        Call Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Marked closed so that Dispose only closes a reader after an Open method clears this
        ' flag; DeleteByQuoteID leaves it set because it opens no reader.
        m_Closed = True
    End Sub


    Overloads Function Open() As System.Data.IDataReader
        Call init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqQuoteFollowupSelect6 = connDefault.GetCommand("SELECT TM1.[QuoteFollowupID], TM1.[QuoteFollowupDate], TM1.[QuoteFollowupTime], TM1.[QuoteFollowupNote], TM1.[QuoteFollowupPerson], TM1.[QuoteID] FROM [qQuoteFollowup] TM1 WITH (NOLOCK) ORDER BY TM1.[QuoteFollowupID] ", False)

        ' Outside a transaction the configured reader behavior applies; inside one,
        ' CommandBehavior.Default is used instead.
        qQuoteFollowupSelect6 = cmqQuoteFollowupSelect6.ExecuteReader( _
          IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' The reader is left open for the caller and is closed only by this object's Close or
        ' Dispose.
        Return qQuoteFollowupSelect6
    End Function

    Overloads Function OpenByQuoteFollowupID(ByVal quoteFollowupID As Long) As System.Data.IDataReader
        Call init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqQuoteFollowupSelect6 = connDefault.GetCommand("SELECT TM1.[QuoteFollowupID], TM1.[QuoteFollowupDate], TM1.[QuoteFollowupTime], TM1.[QuoteFollowupNote], TM1.[QuoteFollowupPerson], TM1.[QuoteID] FROM [qQuoteFollowup] TM1 WITH (NOLOCK) WHERE TM1.[QuoteFollowupID] = @QuoteFollowupID ORDER BY TM1.[QuoteFollowupID] ", False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second copy; SetParameter(0, …) then fills it by position.
        If cmqQuoteFollowupSelect6.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteFollowupSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteFollowupID", System.Data.DbType.Int64))
        End If
        cmqQuoteFollowupSelect6.SetParameter(0, quoteFollowupID)

        qQuoteFollowupSelect6 = cmqQuoteFollowupSelect6.ExecuteReader( _
          IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qQuoteFollowupSelect6
    End Function
    Overloads Function OpenByQuoteID(ByVal quoteID As Long) As System.Data.IDataReader
        Call init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqQuoteFollowupSelect6 = connDefault.GetCommand("SELECT TM1.[QuoteFollowupID], TM1.[QuoteFollowupDate], TM1.[QuoteFollowupTime], TM1.[QuoteFollowupNote], TM1.[QuoteFollowupPerson], TM1.[QuoteID] FROM [qQuoteFollowup] TM1 WITH (NOLOCK) WHERE TM1.[QuoteID] = @QuoteID ORDER BY TM1.[QuoteFollowupID] ", False)

        If cmqQuoteFollowupSelect6.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteFollowupSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", System.Data.DbType.Int64))
        End If
        cmqQuoteFollowupSelect6.SetParameter(0, quoteID)

        qQuoteFollowupSelect6 = cmqQuoteFollowupSelect6.ExecuteReader( _
          IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qQuoteFollowupSelect6
    End Function

    ''' <summary>
    ''' Returns the count ExecuteStmt reports, for example 3 when the quote has three follow-up rows
    ''' and 0 when it has none.
    ''' </summary>
    Overloads Function DeleteByQuoteID(ByVal quoteID As Long) As Integer
        Call init_reader()

        Dim rowsUpdated As Integer
        rowsUpdated = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqQuoteFollowupDelete2 = connDefault.GetCommand("DELETE FROM [qQuoteFollowup]  WHERE [QuoteID] = @QuoteID", False)

        If cmqQuoteFollowupDelete2.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteFollowupDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", System.Data.DbType.Int64))
        End If
        cmqQuoteFollowupDelete2.SetParameter(0, quoteID)


        rowsUpdated = cmqQuoteFollowupDelete2.ExecuteStmt()

        Return rowsUpdated
    End Function


    ''' <summary>
    ''' Closes the reader, then the connection, then the store; the nested Finally blocks make sure
    ''' the connection and store are still released if an earlier step throws. The m_Disposed guard
    ''' turns repeated calls into no-ops until init_reader clears it again.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True

            Try
                If (m_Closed = False) AndAlso (qQuoteFollowupSelect6 Is Nothing = False) Then
                    m_Closed = True
                    qQuoteFollowupSelect6.Close()
                End If
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    If dsDefault IsNot Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Identical to Dispose, so the object is reusable only through a new Open or Delete call.
    ''' </summary>
    Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the transaction from the thread's named data slot only when none was set through the
    ''' property or the one held has ended, so an open assigned transaction takes priority and
    ''' otherwise the reader joins the shared transaction.
    ''' </summary>
    Private Sub Initialize()
        ' Clears the flags left by the Dispose call in init_reader, so a previously disposed
        ' instance can be used again.
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub
End Class
