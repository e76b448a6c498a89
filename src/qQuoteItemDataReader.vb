' Runs fixed SQL Server queries that read rows of the qQuoteItem table, with the matching
' lead-time description joined in, and deletes qQuoteItem rows by one foreign key at a time. Every
' Open and Delete call first runs init_reader, which releases the previous call's reader and
' connection, picks up a transaction through Initialize, and builds a new DataStore. Then it takes
' a connection tied to that transaction, binds one Int64 parameter and executes. Each call
' replaces the state of the one before, so a reader from an Open call must be fully consumed
' before the next call on the same instance. Close or Dispose releases the reader, connection and
' DataStore.
Imports System
Imports System.Data
Imports DeKlarit.Data

''' <summary>
''' Reads and deletes qQuoteItem rows. Each Open or Delete call releases what an earlier call
''' holds and builds a new DataStore and connection, and Dispose or Close releases them.
''' </summary>
Public Class qQuoteItemDataReader
    Implements IDisposable
    
    ''' <summary>
    ''' Passed to GetReadWriteConnection by every Open and Delete call. When it is not Nothing,
    ''' readers run with CommandBehavior.Default instead of the configured behavior.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    
#Region "Instance Declarations"
    
    Dim scmdbuf As String
    
    ''' <summary>
    ''' Guards Dispose so that its release steps run once per init_reader cycle. Initialize and
    ''' init_reader clear it again for the next call.
    ''' </summary>
    Dim m_Disposed As Boolean
    ''' <summary>
    ''' Dispose closes the reader only while this is False, and only the Open methods set it False.
    ''' </summary>
    Dim m_Closed As Boolean
    
    ''' <summary>
    ''' Recreated by each init_reader and disposed by Cleanup, so it never outlives the current
    ''' call's cycle.
    ''' </summary>
    Dim dsDefault As DeKlarit.Data.DataStore
    Dim connDefault As DeKlarit.Data.ReadWriteConnection
    
#End Region
    
    ''' <summary>
    ''' Shared by all five Open methods, so each Open overwrites the previous command.
    ''' </summary>
    Dim cmqQuoteItemSelect9 As ReadWriteCommand
    ''' <summary>
    ''' Holds only the most recent reader, which is the one Dispose closes.
    ''' </summary>
    Dim qQuoteItemSelect9 As IDataReader
    ''' <summary>
    ''' Each delete statement has its own command field, but these are replaced on every call just
    ''' like the select command.
    ''' </summary>
    Dim cmqQuoteItemDelete2 As ReadWriteCommand
    Dim cmqQuoteItemDelete3 As ReadWriteCommand
    Dim cmqQuoteItemDelete4 As ReadWriteCommand
    Dim cmqQuoteItemDelete5 As ReadWriteCommand
    
    Public Sub New()
    End Sub
    
    Private Sub init_reader()
        ' Initialize must run before the DataStore and connection are built, because
        ' GetReadWriteConnection receives daCurrentTransaction and only then does it hold any
        ' ambient transaction. Whatever an earlier Open or Delete call holds is released first.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        
        ' The transaction slot name is passed here as well, the same name Initialize uses to read
        ' the thread's named data slot.
        dsDefault = New DataStore(New DeKlarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        
        m_Disposed = False
        ' Starts as closed, so a Delete call, which opens no reader, leaves Dispose with no reader
        ' to close.
        m_Closed = True
    End Sub
    
    ''' <summary>
    ''' A value set here is read by the next Open or Delete call. A connection that is already open
    ''' keeps the transaction it was given.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        
        Set
            Me.daCurrentTransaction = Value
        End Set
    End Property
    
    Public Function Open() As IDataReader
        init_reader()
        ' Marks a reader as pending, so that Dispose will close it once it is assigned below.
        m_Closed = false
        
        ' The connection is enlisted in daCurrentTransaction, which may have come from the thread
        ' slot during init_reader.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        ' The LEFT JOIN keeps quote items that have no matching qLeadTime row, and gives them a
        ' null qLeadLeadTimeDescription. WITH (NOLOCK) reads without waiting on locks, so rows
        ' that are not yet committed can appear.
        cmqQuoteItemSelect9 = connDefault.GetCommand("SELECT TM1.[QuoteItemID], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice], TM1.[QuoteItemQty], T2.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], TM1.[QuoteSectionID], TM1.[QuoteID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) ORDER BY TM1.[QuoteItemID] ", False)
        
        ' With no transaction, the configured ReaderCommandBehavior is used. Inside a transaction,
        ' Default is used.
        qQuoteItemSelect9 = cmqQuoteItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The reader depends on connDefault, so it stays readable only until Close, Dispose or the
        ' next Open or Delete call on this instance.
        Open = qQuoteItemSelect9
    End Function
    
    Public Function OpenByQuoteItemID(ByVal quoteItemID As Long) As IDataReader
        init_reader()
        m_Closed = false
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemSelect9 = connDefault.GetCommand("SELECT TM1.[QuoteItemID], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice], TM1.[QuoteItemQty], T2.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], TM1.[QuoteSectionID], TM1.[QuoteID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) WHERE TM1.[QuoteItemID] = @QuoteItemID ORDER BY TM1.[QuoteItemID] ", False)
        ' The parameter is added only when the command has none. SetParameter then always fills
        ' slot 0.
        If cmqQuoteItemSelect9.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteItemID", DbType.Int64))
        End If
        
        ' The Int64 parameter holds the full Long range. For example, 42 matches only rows whose
        ' QuoteItemID is 42.
        cmqQuoteItemSelect9.SetParameter(0, quoteItemID)
        
        qQuoteItemSelect9 = cmqQuoteItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByQuoteItemID = qQuoteItemSelect9
    End Function
    
    ''' <summary>
    ''' Returns every item that uses the given lead time, ordered by QuoteItemID. An id with no
    ''' matching rows gives an empty reader, not an error.
    ''' </summary>
    Public Function OpenByqLeadLeadTimeID(ByVal qLeadLeadTimeID As Long) As IDataReader
        init_reader()
        m_Closed = false
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemSelect9 = connDefault.GetCommand("SELECT TM1.[QuoteItemID], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice], TM1.[QuoteItemQty], T2.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], TM1.[QuoteSectionID], TM1.[QuoteID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) WHERE TM1.[qLeadLeadTimeID] = @qLeadLeadTimeID ORDER BY TM1.[QuoteItemID] ", False)
        If cmqQuoteItemSelect9.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
        End If
        
        cmqQuoteItemSelect9.SetParameter(0, qLeadLeadTimeID)
        
        qQuoteItemSelect9 = cmqQuoteItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByqLeadLeadTimeID = qQuoteItemSelect9
    End Function
    
    ''' <summary>
    ''' Returns every item of one quote, ordered by QuoteItemID.
    ''' </summary>
    Public Function OpenByQuoteID(ByVal quoteID As Long) As IDataReader
        init_reader()
        m_Closed = false
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemSelect9 = connDefault.GetCommand("SELECT TM1.[QuoteItemID], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice], TM1.[QuoteItemQty], T2.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], TM1.[QuoteSectionID], TM1.[QuoteID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) WHERE TM1.[QuoteID] = @QuoteID ORDER BY TM1.[QuoteItemID] ", False)
        If cmqQuoteItemSelect9.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
        End If
        
        cmqQuoteItemSelect9.SetParameter(0, quoteID)
        
        qQuoteItemSelect9 = cmqQuoteItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByQuoteID = qQuoteItemSelect9
    End Function
    
    ''' <summary>
    ''' Returns every item in one quote section, ordered by QuoteItemID.
    ''' </summary>
    Public Function OpenByQuoteSectionID(ByVal quoteSectionID As Long) As IDataReader
        init_reader()
        m_Closed = false
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemSelect9 = connDefault.GetCommand("SELECT TM1.[QuoteItemID], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice], TM1.[QuoteItemQty], T2.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], TM1.[QuoteSectionID], TM1.[QuoteID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) WHERE TM1.[QuoteSectionID] = @QuoteSectionID ORDER BY TM1.[QuoteItemID] ", False)
        If cmqQuoteItemSelect9.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        End If
        
        cmqQuoteItemSelect9.SetParameter(0, quoteSectionID)
        
        qQuoteItemSelect9 = cmqQuoteItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByQuoteSectionID = qQuoteItemSelect9
    End Function
    
    ''' <summary>
    ''' Returns every quote item that references the given ItemID, ordered by QuoteItemID.
    ''' </summary>
    Public Function OpenByItemID(ByVal itemID As Long) As IDataReader
        init_reader()
        m_Closed = false
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemSelect9 = connDefault.GetCommand("SELECT TM1.[QuoteItemID], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice], TM1.[QuoteItemQty], T2.[LeadTimeDescription] AS qLeadLeadTimeDescription, TM1.[ItemID], TM1.[QuoteSectionID], TM1.[QuoteID], TM1.[qLeadLeadTimeID] AS qLeadLeadTimeID FROM ([qQuoteItem] TM1 WITH (NOLOCK) LEFT JOIN [qLeadTime] T2 WITH (NOLOCK) ON T2.[LeadTimeID] = TM1.[qLeadLeadTimeID]) WHERE TM1.[ItemID] = @ItemID ORDER BY TM1.[QuoteItemID] ", False)
        If cmqQuoteItemSelect9.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        
        cmqQuoteItemSelect9.SetParameter(0, itemID)
        
        qQuoteItemSelect9 = cmqQuoteItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByItemID = qQuoteItemSelect9
    End Function
    
    ''' <summary>
    ''' Unlike the Open methods, this leaves m_Closed True, so a later Dispose only closes the
    ''' connection and disposes the DataStore.
    ''' </summary>
    Public Function DeleteByItemID(ByVal itemID As Long) As Integer
        init_reader()
        
        ' Zero is preset, and the result is then replaced by whatever ExecuteStmt returns.
        DeleteByItemID = 0
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemDelete2 = connDefault.GetCommand("DELETE FROM [qQuoteItem]  WHERE [ItemID] = @ItemID", False)
        If cmqQuoteItemDelete2.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", DbType.Int64))
        End If
        
        cmqQuoteItemDelete2.SetParameter(0, itemID)
        
        ' The connection stays open after the statement runs. It is closed by Close, Dispose or
        ' the next call.
        DeleteByItemID = cmqQuoteItemDelete2.ExecuteStmt()
    End Function
    
    Public Function DeleteByQuoteSectionID(ByVal quoteSectionID As Long) As Integer
        init_reader()
        
        DeleteByQuoteSectionID = 0
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemDelete3 = connDefault.GetCommand("DELETE FROM [qQuoteItem]  WHERE [QuoteSectionID] = @QuoteSectionID", False)
        If cmqQuoteItemDelete3.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        End If
        
        cmqQuoteItemDelete3.SetParameter(0, quoteSectionID)
        
        DeleteByQuoteSectionID = cmqQuoteItemDelete3.ExecuteStmt()
    End Function
    
    ''' <summary>
    ''' Removes every item of a quote in one statement, whatever section each item is in.
    ''' </summary>
    Public Function DeleteByQuoteID(ByVal quoteID As Long) As Integer
        init_reader()
        
        DeleteByQuoteID = 0
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemDelete4 = connDefault.GetCommand("DELETE FROM [qQuoteItem]  WHERE [QuoteID] = @QuoteID", False)
        If cmqQuoteItemDelete4.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
        End If
        
        cmqQuoteItemDelete4.SetParameter(0, quoteID)
        
        DeleteByQuoteID = cmqQuoteItemDelete4.ExecuteStmt()
    End Function
    
    ''' <summary>
    ''' Removes every item that uses the given lead time.
    ''' </summary>
    Public Function DeleteByqLeadLeadTimeID(ByVal qLeadLeadTimeID As Long) As Integer
        init_reader()
        
        DeleteByqLeadLeadTimeID = 0
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        cmqQuoteItemDelete5 = connDefault.GetCommand("DELETE FROM [qQuoteItem]  WHERE [qLeadLeadTimeID] = @qLeadLeadTimeID", False)
        If cmqQuoteItemDelete5.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemDelete5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@qLeadLeadTimeID", DbType.Int64))
        End If
        
        cmqQuoteItemDelete5.SetParameter(0, qLeadLeadTimeID)
        
        DeleteByqLeadLeadTimeID = cmqQuoteItemDelete5.ExecuteStmt()
    End Function
    
    ''' <summary>
    ''' The nested Try/Finally blocks make the connection close even if closing the reader throws,
    ''' and make Cleanup run even if closing the connection throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            ' Setting the flag before any release step means a second Dispose, or the Dispose
            ' inside init_reader, does nothing until Initialize clears the flag.
            m_Disposed = True
            Try
                ' Close the IDataReader
                If Not m_Closed Then
                    If qQuoteItemSelect9 IsNot Nothing Then
                        ' The flag is set before Close, so a throwing Close is not retried on a
                        ' later Dispose.
                        m_Closed = True
                        qQuoteItemSelect9.Close()
                    End If
                End If
                    
            Finally
                
                ' Close the Connections
                Try
                    ' A Delete call that leaves no reader still has its connection closed here.
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    
                    ' Cleanup
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close and Dispose are the same operation, so calling one after the other is harmless.
    ''' </summary>
    Public Sub Close()
        ' Close Reader
        Dispose()
    End Sub
    
    ''' <summary>
    ''' Runs last in Dispose, after the reader and connection are closed.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    
    Private Sub Initialize()
        ' Both flags are reset here, then init_reader sets m_Closed back to True. In the end only
        ' an Open call leaves a reader marked as needing to be closed.
        m_Disposed = False
        m_Closed = false
        
        scmdbuf = ""

        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' Only an unset Transaction, or one that has ended, is filled from the thread's named
            ' data slot, so an open transaction the caller assigned always wins.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
        
    End Sub
    
End Class
