Imports System.Threading
Imports Deklarit.Enterprise.Framework.Layering


Public Class qQuoteSectionDataReader


    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    ' data store for the defaults connection
    Private dsDefault As Deklarit.Data.DataStore

	' connection: defaults
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ' commands for table: qQuoteSection
    Private cmqQuoteSectionSelect5 As Deklarit.Data.ReadWriteCommand

    ' readers for table: qQuoteSection
    Private qQuoteSectionSelect5 As IDataReader

    Public Sub New()

    End Sub

    Private Sub init_reader()
        If (Not dsDefault Is Nothing) AndAlso Not m_Disposed Then
            Dispose()
        End If
        connDefault = Nothing
        qQuoteSectionSelect5 = Nothing
        Initialize()

        ' A new data store is built on every Open, bound to the same thread slot that Initialize
        ' reads the transaction from.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    ' it is possible that a transaction is available outside of this class. If
    ' present, use it instead of a locally created one
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Function Open() As IDataReader

        ' Returns a data reader populated with all the quote sections.
        init_reader()
        ' Set only once the reader is about to be opened.
        m_Closed = False

        ' connection: defaults
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' command: qQuoteSectionSelect5
        cmqQuoteSectionSelect5 = connDefault.GetCommand( _
            "SELECT TM1.[QuoteSectionID], TM1.[QuoteSectionCode], TM1.[QuoteSectionDesc], TM1.[QuoteSectionSubTotal] FROM [qQuoteSection]" & _
            " TM1 WITH (NOLOCK)" & _
            " ORDER BY TM1.[QuoteSectionID] ", _
            False)

        ' reader: qQuoteSectionSelect5
        qQuoteSectionSelect5 = cmqQuoteSectionSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qQuoteSectionSelect5
    End Function

    Public Function OpenByQuoteSectionID(ByVal quoteSectionID As Long) As IDataReader

        ' Returns a data reader populated with the quote section of the given ID.
        init_reader()
        m_Closed = False

        ' connection: defaults
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' command: qQuoteSectionSelect5
        cmqQuoteSectionSelect5 = connDefault.GetCommand( _
            "SELECT TM1.[QuoteSectionID], TM1.[QuoteSectionCode], TM1.[QuoteSectionDesc], TM1.[QuoteSectionSubTotal] FROM [qQuoteSection]" & _
            " TM1 WITH (NOLOCK)" & _
            " WHERE TM1.[QuoteSectionID] = @QuoteSectionID" & _
            " ORDER BY TM1.[QuoteSectionID] ", _
            False)
        ' Adds the @QuoteSectionID parameter only when the command has none, so it is never added
        ' twice; SetParameter(0) relies on it being at index 0.
        If cmqQuoteSectionSelect5.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSectionSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        End If
        cmqQuoteSectionSelect5.SetParameter(0, quoteSectionID)

        ' reader: qQuoteSectionSelect5
        qQuoteSectionSelect5 = cmqQuoteSectionSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return qQuoteSectionSelect5
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose runs only once until Open is called again; Open resets the flags through
        ' init_reader, so the instance can be reopened.
        If Not m_Disposed Then

            m_Disposed = True

            ' The nested Finally blocks make sure the connection is closed and the data store
            ' disposed even when closing the reader throws.
            Try
                If Not m_Closed Then
                    If (Not qQuoteSectionSelect5 Is Nothing) Then
                        ' Marked closed before Close is called, so a failing Close is not retried
                        ' by a later Dispose.
                        m_Closed = True
                        qQuoteSectionSelect5.Close()
                    End If

                End If
            Finally
                Try
                    ' connection: defaults
                    If (Not connDefault Is Nothing) Then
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
        If (Not dsDefault Is Nothing) Then
            dsDefault.Dispose()
        End If
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' A live transaction set through the Transaction property takes precedence; otherwise
            ' (none set, or the held one has ended) the one stored in the thread's named slot is
            ' joined, if any.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
        End If
    End Sub

End Class
