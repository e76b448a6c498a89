Imports System.Threading

''' <summary>
''' A database transaction shared by every adapter and reader on the creating thread: it is kept
''' in the thread's named data slot, which they join when no Transaction was set on them.
''' </summary>
Public Class DeklaritTransaction
    Implements Deklarit.Data.IDeklaritTransaction

    Public Shared ReadOnly TransactionSlotName As String = "DeklaritTransaction"

    Private m_Transaction As IDbTransaction

    Public Sub New()
        Me.New(IsolationLevel.Unspecified)
    End Sub

    Public Sub New(ByVal isolationLevel As IsolationLevel)
        Dim connection As IDbConnection = Configuration.GetConnection()
        connection.Open()
        m_Transaction = connection.BeginTransaction(isolationLevel)
        Thread.SetData(Thread.GetNamedDataSlot(TransactionSlotName), m_Transaction)
    End Sub

    Public Sub Commit() Implements Deklarit.Data.IDeklaritTransaction.Commit
        Dim connection As IDbConnection = m_Transaction.Connection
        m_Transaction.Commit()
        EndTransaction(connection)
    End Sub

    Public Sub Rollback() Implements Deklarit.Data.IDeklaritTransaction.Rollback
        Dim connection As IDbConnection = m_Transaction.Connection
        m_Transaction.Rollback()
        EndTransaction(connection)
    End Sub

    Private Sub EndTransaction(ByVal connection As IDbConnection)
        connection.Close()
        Thread.SetData(Thread.GetNamedDataSlot(TransactionSlotName), Nothing)
    End Sub

    ''' <summary>Rolls back a transaction that was neither committed nor rolled back.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Transaction.Connection IsNot Nothing Then Rollback()
    End Sub
End Class
