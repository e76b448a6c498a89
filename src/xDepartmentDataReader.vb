' Opens forward-only readers over the xDepartment table's DepartmentID, DepartmentCode and
' DepartmentName columns, returning either every row or the rows matching one DepartmentID,
' ordered by DepartmentID. Each Open call first runs init_reader, which releases any earlier
' reader, connection and DataStore and then builds a fresh DataStore. It also joins the
' transaction set on Transaction, or the one held in the thread's named data slot. The returned
' reader belongs to this object, and Close or Dispose releases the reader, then the connection,
' then the DataStore.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.ActiveUser
Imports Deklarit.Debug

Public Class xDepartmentDataReader
    Implements IDisposable

    ' Client-side transaction variable
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property
    ''' <summary>
    ''' Initialize replaces this value from the thread slot whenever it is Nothing or its Connection
    ''' is Nothing.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private scmdbuf As String

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Dim cmxDepartmentSelect5 As ReadWriteCommand

    Dim xDepartmentSelect5 As IDataReader

    ''' <summary>
    ''' Set by the first Dispose so later calls do nothing, and cleared again by init_reader so the
    ''' object can be reopened.
    ''' </summary>
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Left True by init_reader and set False only by Open, so Dispose closes a reader only after
    ''' an Open has started.
    ''' </summary>
    Private m_Closed As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Private Sub init_reader()
        ' An earlier Open not yet closed is released first.
        If Not m_Disposed AndAlso Not dsDefault Is Nothing Then Dispose()
        xDepartmentSelect5 = Nothing
        connDefault = Nothing
        ' Initialize clears both flags, then the lines below set m_Closed back to True until an
        ' Open runs.
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        ' Create a new connection to open the readers on
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        cmxDepartmentSelect5 = connDefault.GetCommand("SELECT TM1.[DepartmentID], " & _
"TM1.[DepartmentCode], " & _
"TM1.[DepartmentName] " & _
"FROM [xDepartment] TM1 WITH (NOLOCK) " & _
"ORDER BY TM1.[DepartmentID] ", False)


        ' Inside a transaction the behavior is always Default, so the configured reader behavior
        ' applies only when there is no transaction.
        xDepartmentSelect5 = cmxDepartmentSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return xDepartmentSelect5
    End Function

    Public Function OpenByDepartmentID(ByVal departmentID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        ' Create a new connection to open the readers on
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        cmxDepartmentSelect5 = connDefault.GetCommand("SELECT TM1.[DepartmentID], " & _
"TM1.[DepartmentCode], " & _
"TM1.[DepartmentName] " & _
"FROM [xDepartment] TM1 WITH (NOLOCK) " & _
"WHERE TM1.[DepartmentID] = @DepartmentID " & _
"ORDER BY TM1.[DepartmentID] ", False)

        ' The parameter is added only when the command has none, so it never gets a second one;
        ' SetParameter then sets the value at index 0.
        If cmxDepartmentSelect5.IDbCommand.Parameters.Count = 0 Then
            cmxDepartmentSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@DepartmentID", DbType.Int64))
        End If
        cmxDepartmentSelect5.SetParameter(0, departmentID)


        xDepartmentSelect5 = cmxDepartmentSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return xDepartmentSelect5
    End Function


    ''' <summary>
    ''' The nested Finally blocks make the connection close and Cleanup run even if closing the
    ''' reader throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not xDepartmentSelect5 Is Nothing Then
                    m_Closed = True
                    xDepartmentSelect5.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Calling Open again after Close builds a new DataStore and connection.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    'This procedure is here to destroy any resources created for 
    'operational reasons (Associated DataStore objects and other
    'resources).
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub


    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' Picks up a transaction already stored in this thread's slot when none was set, or
            ' the one set has ended, so the reader joins it.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If


    End Sub
End Class
