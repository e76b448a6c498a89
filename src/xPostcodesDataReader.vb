' Reads the xPostcodes table through one live data reader, returning either every row or only the
' row matching a given PostcodeID, ordered by PostcodeID. Each Open call first runs init_reader,
' which disposes whatever the previous call left open and builds a new DataStore; it then takes a
' connection tied to the current transaction, builds the command and runs it. The reader,
' connection and DataStore stay held in fields until Close or Dispose releases them in that order.
' The transaction comes from the Transaction property or, failing that, from the thread's named
' data slot.
Option Explicit On 
Option Strict On

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Threading
Imports Deklarit.Data

Public Class xPostcodesDataReader
    Implements IDisposable

    ''' <summary>
    ''' Transaction the select runs in. Initialize replaces it from the thread's named data slot
    ''' whenever it is Nothing or its Connection is Nothing.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String
    ''' <summary>
    ''' Stops Dispose from repeating its cleanup. init_reader resets it to False, so the Dispose
    ''' called at the start of the next Open does its work again.
    ''' </summary>
    Private m_Disposed As Boolean
    ''' <summary>
    ''' False only while a reader from Open may still be live. Dispose closes the reader only in
    ''' that state.
    ''' </summary>
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmxPostcodesSelect5 As Deklarit.Data.ReadWriteCommand
    Private xPostcodesSelect5 As System.Data.IDataReader

    ''' <summary>
    ''' Dispose comes first, so the reader, connection and DataStore left by an earlier Open are
    ''' released before a new DataStore replaces them. On the very first call every field is Nothing
    ''' and Dispose does nothing.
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

    ''' <summary>
    ''' Returns the live reader over all rows. The caller must call Close or Dispose afterwards,
    ''' which closes the reader, the connection and the DataStore.
    ''' </summary>
    Public Function Open() As System.Data.IDataReader

        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxPostcodesSelect5 = connDefault.GetCommand("SELECT TM1.[PostcodeID], TM1.[PostcodeNumber] FROM [xPostcodes] TM1 WITH (NOLOCK) ORDER BY TM1.[PostcodeID] ", False)
        ' Without a transaction the configured ReaderCommandBehavior is passed; inside a
        ' transaction CommandBehavior.Default is used instead.
        xPostcodesSelect5 = cmxPostcodesSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return xPostcodesSelect5

    End Function

    Public Function OpenByPostcodeID(ByVal postcodeID As Long) As System.Data.IDataReader

        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxPostcodesSelect5 = connDefault.GetCommand("SELECT TM1.[PostcodeID], TM1.[PostcodeNumber] FROM [xPostcodes] TM1 WITH (NOLOCK) WHERE TM1.[PostcodeID] = @PostcodeID ORDER BY TM1.[PostcodeID] ", False)

        ' The parameter is added only when the command has none, so a command already carrying one
        ' does not get a duplicate. SetParameter(0, ...) relies on @PostcodeID being the first
        ' parameter.
        If cmxPostcodesSelect5.IDbCommand.Parameters.Count = 0 Then
            cmxPostcodesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PostcodeID", DbType.Int64))
        End If
        cmxPostcodesSelect5.SetParameter(0, postcodeID)
        xPostcodesSelect5 = cmxPostcodesSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return xPostcodesSelect5

    End Function

    ''' <summary>
    ''' Sets m_Disposed before any work, so a second call does nothing. The nested Finally blocks
    ''' make sure the connection is closed and Cleanup runs even if closing the reader throws.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed Then
                    If Not (xPostcodesSelect5 Is Nothing) Then
                        m_Closed = True
                        xPostcodesSelect5.Close()
                    End If
                End If
            Finally
                Try
                    If Not (connDefault Is Nothing) Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same effect as Dispose. After it, the next Open starts over through init_reader.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' The slot is read only when no transaction was assigned or the one held has ended, so an
        ' explicit Transaction that is still open takes precedence.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

End Class
