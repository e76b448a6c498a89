' Reads the xAttachmentType table's ID and description through a DataStore on SQL Server and hands
' the caller a live IDataReader. Each Open call first runs init_reader, which releases any earlier
' reader, connection and store, picks up a transaction and builds a fresh DataStore. Open returns
' every row ordered by ID, and OpenByAttachmentTypeID returns only the rows matching one ID. The
' caller must call Close or Dispose after reading, and that one call releases the reader, the
' connection and the store.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data

Public Class xAttachmentTypeDataReader
    Implements IDisposable

#Region "Constructors"

    Sub New()
    End Sub

#End Region

#Region "Private Declarations"
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection

    Private cmxAttachmentTypeSelect5 As ReadWriteCommand
    Private xAttachmentTypeSelect5 As IDataReader


#End Region

#Region "Private Methods"

    ' Fix for running multiple DataReaders
    ' (and ExecuteScalar as well)
    Private Sub init_reader()
        ' A non-null store means an earlier Open ran on this instance, so its reader and
        ' connection are released before new ones replace the fields.
        If Not (dsDefault Is Nothing) Then
            Dispose()
            connDefault = Nothing
            xAttachmentTypeSelect5 = Nothing
        End If
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' m_Closed stays True until an Open method sets it False, so a Dispose before any reader
        ' exists skips closing one.
        m_Disposed = False
        m_Closed = True
    End Sub

#End Region

#Region "Public Declarations"

    Public Property Transaction() As IDbTransaction
        Get
            Return (daCurrentTransaction)
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
#End Region

    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxAttachmentTypeSelect5 = connDefault.GetCommand("SELECT " & _
                    "TM1.[AttachmentTypeID], " & _
                    "TM1.[AttachmentTypeDescription] " & _
                "FROM [xAttachmentType] TM1 WITH (NOLOCK) " & _
                "ORDER BY TM1.[AttachmentTypeID] ", False)
        ' Configuration.ReaderCommandBehavior is used only when there is no transaction; inside
        ' one, CommandBehavior.Default is passed instead.
        xAttachmentTypeSelect5 = cmxAttachmentTypeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return xAttachmentTypeSelect5
    End Function

    Public Function OpenByAttachmentTypeID(ByVal attachmentTypeID As Int64) As IDataReader

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxAttachmentTypeSelect5 = connDefault.GetCommand("SELECT " & _
                    "TM1.[AttachmentTypeID], " & _
                    "TM1.[AttachmentTypeDescription] " & _
                "FROM [xAttachmentType] TM1 WITH (NOLOCK) " & _
                "WHERE TM1.[AttachmentTypeID] = @AttachmentTypeID " & _
                "ORDER BY TM1.[AttachmentTypeID] ", False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' it gets no duplicate, and SetParameter(0, ...) below relies on it sitting at index 0.
        If (cmxAttachmentTypeSelect5.IDbCommand.Parameters.Count = 0) Then
            cmxAttachmentTypeSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@AttachmentTypeID", DbType.Int64))
        End If

        cmxAttachmentTypeSelect5.SetParameter(0, attachmentTypeID)


        xAttachmentTypeSelect5 = cmxAttachmentTypeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return xAttachmentTypeSelect5
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The m_Disposed flag makes repeated Dispose or Close calls do nothing after the first.
        If Not m_Disposed Then
            m_Disposed = True
            ' Must call CleanUp also with an unclosed Reader #25751
            Try
                If Not m_Closed Then
                    If Not (xAttachmentTypeSelect5 Is Nothing) Then
                        ' The flag is set before Close so the reader is marked closed even if
                        ' Close throws.
                        m_Closed = True
                        xAttachmentTypeSelect5.Close()
                    End If
                End If
            Finally
                ' Nested Finally blocks make the connection close and the store cleanup run even
                ' when an earlier step throws.
                Try
                    If Not (connDefault Is Nothing) Then
                        connDefault.Close()
                    End If
                Finally
                    CleanUp()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()

        Dispose()

    End Sub

#Region "Cleanup"
    Protected Sub Cleanup()
        If Not (dsDefault Is Nothing) Then
            dsDefault.Dispose()
        End If
    End Sub
#End Region

#Region "Initialize When Created"
    ''' <summary>
    ''' Both flags are reset here, but init_reader then sets m_Closed back to True once the store
    ''' exists.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' A Transaction set explicitly before Open wins while it lasts. Otherwise the transaction
        ' stored in the thread's named slot is joined, or Nothing if there is none.
        If (Transaction Is Nothing) OrElse (Transaction.Connection Is Nothing) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If

    End Sub
#End Region

End Class
