' Opens forward-only readers over the qItemType table, returning either every row or only the row
' with a given ItemTypeID, both ordered by ItemTypeID. Each Open call first tears down the
' previous reader, connection and DataStore through Dispose. It then builds a new DataStore and
' runs the query on a connection obtained for the current transaction. Close and Dispose release
' the reader, then the connection, then the DataStore, and each later step still runs if an
' earlier one throws.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports Deklarit.Data.SqlTypes
Imports Deklarit.Data
Imports Deklarit.Data.DataProvider


Public Class qItemTypeDataReader

    Implements IDisposable


    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String



    ''' <summary>
    ''' m_Disposed makes Dispose act only once per Open, and m_Closed keeps the returned reader from
    ''' being closed twice.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean


    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmqItemTypeSelect5 As ReadWriteCommand
    Private qItemTypeSelect5 As IDataReader 

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Because Dispose runs first, calling Open again closes the reader that the previous Open
    ''' returned. The flags are reset after the new DataStore exists, so a later Dispose releases
    ''' it.
    ''' </summary>
    Private Sub init_reader()
        Dispose()
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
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
        ' Every Open first picks up the thread's transaction if none is set or the held one has
        ' ended, then builds a fresh DataStore.
        init_reader()
        m_Closed = False


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqItemTypeSelect5 = connDefault.GetCommand("SELECT TM1.[ItemTypeID], TM1.[ItemTypeName] FROM [qItemType] TM1 WITH (NOLOCK) ORDER BY TM1.[ItemTypeID] ", False)


        ' Without a transaction the configured reader behavior is used; inside a transaction
        ' CommandBehavior.Default is forced instead.
        qItemTypeSelect5 = cmqItemTypeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return qItemTypeSelect5

    End Function 
    
    Public Function OpenByItemTypeID(BYVAL itemTypeID As Long) As IDataReader
        init_reader()
        m_Closed = False


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmqItemTypeSelect5 = connDefault.GetCommand("SELECT TM1.[ItemTypeID], TM1.[ItemTypeName] FROM [qItemType] TM1 WITH (NOLOCK) WHERE TM1.[ItemTypeID] = @ItemTypeID ORDER BY TM1.[ItemTypeID] ", False)


        ' The parameter is added only when the command has none yet, so a command that already
        ' carries it just gets its value set at index 0.
        If cmqItemTypeSelect5.IDbCommand.Parameters.Count = 0 Then
          cmqItemTypeSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ItemTypeID", DbType.Int64))
        End If
        cmqItemTypeSelect5.SetParameter(1-1, itemTypeID)

        qItemTypeSelect5 = cmqItemTypeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return qItemTypeSelect5

    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True

            Try
                If (Not m_Closed ) AndAlso Not qItemTypeSelect5 Is Nothing Then
                    m_Closed = True
                    qItemTypeSelect5.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then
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
        If Not dsDefault Is Nothing Then
            dsDefault.Dispose()
        End If
    End Sub

    Private Sub Initialize()
	   
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""


        ' initialize the current transaction
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Dim slot As LocalDataStoreSlot
            ' If the slot holds nothing, Transaction stays Nothing and the query runs without a
            ' transaction.
            slot = System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)
            Transaction = CType(System.Threading.Thread.GetData(slot), IDbTransaction)
        End If

    End Sub
End Class
