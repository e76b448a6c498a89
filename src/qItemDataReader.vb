' Reads rows of the qItem table through a Deklarit DataStore, either all rows or only those
' matching one id column, and deletes rows by one such column. Every Open and Delete method first
' calls init_reader, which tears down the DataStore, connection and reader left by the previous
' call and builds a new DataStore, so one instance holds one live result at a time. Each method
' then asks for a connection bound to the Transaction property, which Initialize fills from the
' thread's named data slot when unset. The caller reads the returned IDataReader and calls Close
' or Dispose to release the reader, connection and DataStore.
Option Explicit On

Imports System.Threading

'''<summary>
''' Repository component for the qItemDataReader object.
''' </summary>
Public Class qItemDataReader

    Implements IDisposable

    ''' <summary>
    ''' Handed to every connection request; either set by the caller or adopted from the thread slot
    ''' in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
Private scmdbuf As String
''' <summary>
''' Makes a repeated Dispose do nothing; init_reader resets it to False, so the next Dispose does
''' the full teardown again.
''' </summary>
Private m_Disposed As Boolean
''' <summary>
''' True when there is no reader to close: init_reader leaves it True, Open methods set it False,
''' and Dispose closes qItemSelect9 only while it is False. Delete methods leave it True, so Dispose
''' then skips the reader and only closes the connection and DataStore.
''' </summary>
Private m_Closed As Boolean

#Region  "Datastore and commands and readers declarations "

    
Private dsDefault As Deklarit.Data.DataStore
Private connDefault As Deklarit.Data.ReadWriteConnection
''' <summary>
''' Command and reader shared by all Open methods; each call replaces them, so a reader returned
''' earlier is closed by the next Open or Delete call.
''' </summary>
Private cmqItemSelect9 As Deklarit.Data.ReadWriteCommand
Private qItemSelect9 As IDataReader
''' <summary>
''' One command per Delete method, each rebuilt on every call.
''' </summary>
Private cmqItemDelete2 As Deklarit.Data.ReadWriteCommand
Private cmqItemDelete3 As Deklarit.Data.ReadWriteCommand
Private cmqItemDelete4 As Deklarit.Data.ReadWriteCommand
Private cmqItemDelete5 As Deklarit.Data.ReadWriteCommand
#End Region

    Public Sub New()

    End Sub

#Region "Data initialisation methods"

''' <summary>Creates and initializes the Datastore and prepares the reader for the table  qItem.</summary>
Private Sub init_reader()
    ' Each call first releases the DataStore, connection and reader of any earlier Open or Delete
    ' call, then builds a fresh DataStore for the callers to use.
    If dsDefault IsNot Nothing Then Dispose()
    Initialize()

    

    ' Built from the SQL Server handler, the SqlClient provider name and the configured connection
    ' string; no connection is requested until an Open or Delete method asks for one.
    dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    
    m_Disposed = False
    

    ' Overrides the False set by Initialize: no reader exists yet, so a Dispose at this point must
    ' not try to close one.
    m_Closed = True

    

End Sub

#End Region

    
    ''' <summary>
    ''' Set before calling an Open or Delete method to run it inside that transaction; a transaction
    ''' whose Connection is Nothing is replaced from the thread slot on the next call.
    ''' </summary>
    Public Property Transaction() As IDbTransaction

        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
        End Set

    End Property


#Region "qItem Data reader methods"
Public Function Open() As IDataReader
    init_reader()
    ' Marks a reader as about to exist so Dispose or the next init_reader closes it. Example: Open
    ' then OpenByItemID, where the second init_reader sees dsDefault set and m_Closed False, so it
    ' closes the first reader, its connection and DataStore before building new ones.
    m_Closed = False

    
    ' Bound to the current transaction, or to none when Transaction is Nothing.
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' NOLOCK reads without taking shared locks, so rows of uncommitted transactions can
        ' appear; rows come back in ascending ItemID order.
        cmqItemSelect9 = connDefault.GetCommand(  "SELECT TM1.[ItemID], TM1.[ItemCode], " & _
        "TM1.[ItemDescription], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], TM1.[ItemIsTaxable], " & _
        "TM1.[CompanyID], TM1.[WarrantyID], " & _
        "TM1.[LeadTimeID], TM1.[ItemTypeID] FROM [qItem] TM1 WITH (NOLOCK) ORDER BY TM1.[ItemID] " , False)
    
    
    ' The configured reader behavior applies only outside a transaction; inside one,
    ' CommandBehavior.Default is used.
    qItemSelect9 = cmqItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    ' The reader stays owned by this object and is closed by Close, Dispose or the next Open or
    ' Delete call, so read it to the end before calling any of them.
    Return qItemSelect9
End Function

Public Function OpenByItemID(itemID As Long) As IDataReader
    init_reader()
    m_Closed = False

    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmqItemSelect9 = connDefault.GetCommand(  "SELECT TM1.[ItemID], TM1.[ItemCode], " & _
        "TM1.[ItemDescription], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], TM1.[ItemIsTaxable], " & _
        "TM1.[CompanyID], TM1.[WarrantyID], " & _
        "TM1.[LeadTimeID], TM1.[ItemTypeID] FROM [qItem] TM1 WITH (NOLOCK) WHERE TM1.[ItemID] = @ItemID " & _
        "ORDER BY TM1.[ItemID] " , False)
    ' The parameter is added only when the command has none, so a command that already carries it
    ' doesn't get a second; SetParameter(0, ...) then fills that single slot.
    If cmqItemSelect9.IDbCommand.Parameters.Count = 0 Then
        cmqItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemID", System.Data.DbType.Int64))
    End If
    ' The value is bound as Int64; an id with no matching row yields an empty reader rather than
    ' an error.
    cmqItemSelect9.SetParameter(0, itemID)
    qItemSelect9 = cmqItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return qItemSelect9
End Function

Public Function OpenByItemTypeID(itemTypeID As Long) As IDataReader
    init_reader()
    m_Closed = False

    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same column list and ordering as Open, filtered on ItemTypeID.
        cmqItemSelect9 = connDefault.GetCommand(  "SELECT TM1.[ItemID], TM1.[ItemCode], " & _
        "TM1.[ItemDescription], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], TM1.[ItemIsTaxable], " & _
        "TM1.[CompanyID], TM1.[WarrantyID], " & _
        "TM1.[LeadTimeID], TM1.[ItemTypeID] FROM [qItem] TM1 WITH (NOLOCK) WHERE TM1.[ItemTypeID] = @ItemTypeID " & _
        "ORDER BY TM1.[ItemID] " , False)
    If cmqItemSelect9.IDbCommand.Parameters.Count = 0 Then
        cmqItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", System.Data.DbType.Int64))
    End If
    cmqItemSelect9.SetParameter(0, itemTypeID)
    qItemSelect9 = cmqItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return qItemSelect9
End Function

Public Function OpenByLeadTimeID(leadTimeID As Long) As IDataReader
    init_reader()
    m_Closed = False

    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same column list and ordering as Open, filtered on LeadTimeID.
        cmqItemSelect9 = connDefault.GetCommand(  "SELECT TM1.[ItemID], TM1.[ItemCode], " & _
        "TM1.[ItemDescription], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], TM1.[ItemIsTaxable], " & _
        "TM1.[CompanyID], TM1.[WarrantyID], " & _
        "TM1.[LeadTimeID], TM1.[ItemTypeID] FROM [qItem] TM1 WITH (NOLOCK) WHERE TM1.[LeadTimeID] = @LeadTimeID " & _
        "ORDER BY TM1.[ItemID] " , False)
    If cmqItemSelect9.IDbCommand.Parameters.Count = 0 Then
        cmqItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", System.Data.DbType.Int64))
    End If
    cmqItemSelect9.SetParameter(0, leadTimeID)
    qItemSelect9 = cmqItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return qItemSelect9
End Function

Public Function OpenByWarrantyID(warrantyID As Long) As IDataReader
    init_reader()
    m_Closed = False

    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same column list and ordering as Open, filtered on WarrantyID.
        cmqItemSelect9 = connDefault.GetCommand(  "SELECT TM1.[ItemID], TM1.[ItemCode], " & _
        "TM1.[ItemDescription], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], TM1.[ItemIsTaxable], " & _
        "TM1.[CompanyID], TM1.[WarrantyID], " & _
        "TM1.[LeadTimeID], TM1.[ItemTypeID] FROM [qItem] TM1 WITH (NOLOCK) WHERE TM1.[WarrantyID] = @WarrantyID " & _
        "ORDER BY TM1.[ItemID] " , False)
    If cmqItemSelect9.IDbCommand.Parameters.Count = 0 Then
        cmqItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", System.Data.DbType.Int64))
    End If
    cmqItemSelect9.SetParameter(0, warrantyID)
    qItemSelect9 = cmqItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return qItemSelect9
End Function

Public Function OpenByCompanyID(companyID As Long) As IDataReader
    init_reader()
    m_Closed = False

    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same column list and ordering as Open, filtered on CompanyID.
        cmqItemSelect9 = connDefault.GetCommand(  "SELECT TM1.[ItemID], TM1.[ItemCode], " & _
        "TM1.[ItemDescription], TM1.[ItemPrice], TM1.[ItemNote], TM1.[ItemIsActive], TM1.[ItemIsTaxable], " & _
        "TM1.[CompanyID], TM1.[WarrantyID], " & _
        "TM1.[LeadTimeID], TM1.[ItemTypeID] FROM [qItem] TM1 WITH (NOLOCK) WHERE TM1.[CompanyID] = @CompanyID " & _
        "ORDER BY TM1.[ItemID] " , False)
    If cmqItemSelect9.IDbCommand.Parameters.Count = 0 Then
        cmqItemSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
    End If
    cmqItemSelect9.SetParameter(0, companyID)
    qItemSelect9 = cmqItemSelect9.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return qItemSelect9
End Function
''' <summary>
''' Removes every qItem row with the given CompanyID and returns the Integer that ExecuteStmt
''' yields.
''' </summary>
Public Function DeleteByCompanyID(companyID as Long ) As Integer
' Runs the same teardown as the Open methods, so a Delete closes any reader returned earlier;
' m_Closed stays True afterwards.
Init_reader()
Dim num As Integer = 0
    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqItemDelete2 = connDefault.GetCommand("DELETE FROM [qItem] " & _
        " WHERE [CompanyID] = @CompanyID", false)
    
    If cmqItemDelete2.IDbCommand.Parameters.Count = 0 Then
        cmqItemDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
    End If
    cmqItemDelete2.SetParameter(0,companyID)
     ' No transaction is started here; the delete runs in daCurrentTransaction when one is set,
     ' otherwise without one.
     num = cmqItemDelete2.ExecuteStmt
    Return num
End Function
''' <summary>
''' Removes every qItem row with the given WarrantyID, following the same steps as
''' DeleteByCompanyID.
''' </summary>
Public Function DeleteByWarrantyID(warrantyID as Long ) As Integer
Init_reader()
Dim num As Integer = 0
    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqItemDelete3 = connDefault.GetCommand("DELETE FROM [qItem] " & _
        " WHERE [WarrantyID] = @WarrantyID", false)
    
    If cmqItemDelete3.IDbCommand.Parameters.Count = 0 Then
        cmqItemDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WarrantyID", System.Data.DbType.Int64))
    End If
    cmqItemDelete3.SetParameter(0,warrantyID)
     num = cmqItemDelete3.ExecuteStmt
    Return num
End Function
''' <summary>
''' Removes every qItem row with the given LeadTimeID, following the same steps as
''' DeleteByCompanyID.
''' </summary>
Public Function DeleteByLeadTimeID(leadTimeID as Long ) As Integer
Init_reader()
Dim num As Integer = 0
    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqItemDelete4 = connDefault.GetCommand("DELETE FROM [qItem] " & _
        " WHERE [LeadTimeID] = @LeadTimeID", false)
    
    If cmqItemDelete4.IDbCommand.Parameters.Count = 0 Then
        cmqItemDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LeadTimeID", System.Data.DbType.Int64))
    End If
    cmqItemDelete4.SetParameter(0,leadTimeID)
     num = cmqItemDelete4.ExecuteStmt
    Return num
End Function
''' <summary>
''' Removes every qItem row with the given ItemTypeID, following the same steps as
''' DeleteByCompanyID.
''' </summary>
Public Function DeleteByItemTypeID(itemTypeID as Long ) As Integer
Init_reader()
Dim num As Integer = 0
    
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqItemDelete5 = connDefault.GetCommand("DELETE FROM [qItem] " & _
        " WHERE [ItemTypeID] = @ItemTypeID", false)
    
    If cmqItemDelete5.IDbCommand.Parameters.Count = 0 Then
        cmqItemDelete5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", System.Data.DbType.Int64))
    End If
    cmqItemDelete5.SetParameter(0,itemTypeID)
     num = cmqItemDelete5.ExecuteStmt
    Return num
End Function
#End Region

#Region "Generated support methods for qItem"

    
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Second and later calls return at once until init_reader resets the flag.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' m_Closed is set before Close, so a failure inside Close still leaves the reader
                ' marked closed.
                If (Not m_Closed) AndAlso (Not qItemSelect9 Is Nothing) Then
                    m_Closed = True
                    qItemSelect9.Close()
                End If
            Finally
                ' The nested Finally blocks make the connection close and Cleanup run even when
                ' closing the reader throws, and Cleanup still runs if closing the connection
                ' throws.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub


    
    ''' <summary>
    ''' Same teardown as Dispose; the instance can still be used afterwards because every Open and
    ''' Delete method rebuilds the DataStore.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        ' dsDefault is disposed but not set to Nothing, so the next init_reader still calls
        ' Dispose, which does nothing because m_Disposed is True.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Called only from init_reader, after the old resources are released and before the new
    ''' DataStore is created.
    ''' </summary>
    Private Sub Initialize()

        

        
        m_Disposed = False
        m_Closed = False
        
        scmdbuf = ""
        
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' With no transaction assigned, the one stored in this thread's named data slot is
            ' adopted, so work started elsewhere on the same thread joins that transaction. A
            ' Transaction set explicitly is kept until it has ended.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)) 
        End If
    End Sub

#End Region


End Class
