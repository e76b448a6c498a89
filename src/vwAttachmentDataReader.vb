Option Strict Off
Option Explicit On

Public Class vwAttachmentDataReader
    Implements IDisposable


    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection in Open. If it is Nothing or its Connection is
    ''' Nothing, Initialize replaces it with the value held in the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmxAttachmentSelect3 As Deklarit.Data.ReadWriteCommand
    Dim xAttachmentSelect3 As System.Data.IDataReader
    ''' <summary>
    ''' SQL column expressions indexed by the Attribute enum, so their order must match the enum
    ''' values 0 to 3. OrderAttribute and GetAttributeName both read from this array.
    ''' </summary>
    Private Shared attributeNames As String() = New String() _
        {"TM1.[AttachmentID]", "TM1.[ForeignID]", "TM1.[AttachmentTypeID]", "TM1.[AttachmentFileName]"}

    ''' <summary>
    ''' Order starts empty, so both order strings are "" here. Open rebuilds them from Order through
    ''' init_reader, so keys added after construction still take effect.
    ''' </summary>
    Public Sub New()
        Init_order_Xattachment()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Runs at the start of every Open. Dispose first releases the reader, connection and data
    ''' store left by the previous call. The flags are then reset so that the next Dispose acts
    ''' again, and a fresh DataStore is built from the configured connection string.
    ''' </summary>
    Private Sub init_reader()
        Dispose()
        xAttachmentSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As System.Data.IDbTransaction)
            daCurrentTransaction = value
        End Set
    End Property

#Region "Mandatory Data Access Code"
    ''' <summary>
    ''' Returns a live reader over the xAttachment rows whose ForeignID equals intForeignID. Call
    ''' Close or Dispose on this object afterwards, so the reader, the connection and the data store
    ''' are all released.
    ''' </summary>
    Public Function Open(ByVal intForeignID As Integer) As System.Data.IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' With no filter set, this gives " WHERE   TM1.[ForeignID] = @intForeignID". A filter
        ' fragment is placed directly before the ForeignID test.
        m_WhereString = " WHERE " + filterString + "  TM1.[ForeignID] = @intForeignID"

        scmdbuf = "SELECT TM1.[AttachmentID], TM1.[ForeignID], TM1.[AttachmentTypeID], TM1.[AttachmentFileName] FROM [xAttachment] TM1" + m_WhereString + " " + orderString + "  "
        cmxAttachmentSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second @intForeignID. SetParameter then binds the value at index 0.
        If (cmxAttachmentSelect3.IDbCommand.Parameters.Count = 0) Then
            cmxAttachmentSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intForeignID", System.Data.DbType.Int32))
        End If
        cmxAttachmentSelect3.SetParameter(0, intForeignID)
        cmxAttachmentSelect3.ErrorMask = cmxAttachmentSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoError
        ' The configured reader behaviour is used only when no transaction is set. Inside a
        ' transaction the reader is opened with CommandBehavior.Default.
        xAttachmentSelect3 = cmxAttachmentSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return xAttachmentSelect3

    End Function

    ''' <summary>
    ''' The nested Try/Finally blocks close the reader, then the connection, then dispose the data
    ''' store, and each step still runs if the one before it throws. m_Disposed makes repeat calls
    ''' do nothing until init_reader clears it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If xAttachmentSelect3 IsNot Nothing Then xAttachmentSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    If dsDefault IsNot Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Me.Dispose()
    End Sub
#End Region


    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the ORDER BY clause. Keys whose direction matches AscendingOrder stay plain and the
    ''' others get DESC, so passing False reverses the sort. Example: AttachmentID ascending then
    ''' AttachmentFileName descending gives " ORDER BY  TM1.[AttachmentID],
    ''' TM1.[AttachmentFileName] DESC" for True and " ORDER BY  TM1.[AttachmentID] DESC,
    ''' TM1.[AttachmentFileName]" for False. An empty list gives "", and ListOrder must not be
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim anOrderAttribute As OrderAttribute
        Dim result As String = ""

        Dim beginString As String = ""
        If ListOrder.Count > 0 Then
            beginString = " ORDER BY "
        End If

        For Each anOrderAttribute In ListOrder
            If (anOrderAttribute.OrderAttributeAscending = AscendingOrder) Then
                result = result & beginString & " " & anOrderAttribute.OrderAttributeString
            Else
                result = result & beginString & " " & anOrderAttribute.OrderAttributeString & " DESC"
            End If
            beginString = ", "
        Next

        Return result
    End Function

#Region "Filter Methods"
    ''' <summary>
    ''' Setting a condition also stores the fragment returned by QueryHelper.AddFilterString. Open
    ''' inserts that fragment into the WHERE clause on its next call.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
            filterCondition = value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
#End Region


#Region "Sort Methods"
    Private Sub Init_order_Xattachment()
        Order = New System.Collections.ArrayList
    End Sub
#End Region

    ''' <summary>
    ''' Maps an Attribute to its column expression. A value outside 0 to 3 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the query text and flags for a new query. It does not touch the reader or connection,
    ''' which Dispose has already closed.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        If (Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing) Then Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
    End Sub

    ''' <summary>
    ''' One sort key for Order. The column expression is resolved in the constructor, so
    ''' GetOrderString needs no lookup.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = vwAttachmentDataReader.attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = vwAttachmentDataReader.attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Each value is also the index of its column expression in attributeNames.
    ''' </summary>
    Public Enum Attribute As Integer
        AttachmentID = 0
        ForeignID = 1
        AttachmentTypeID = 2
        AttachmentFileName = 3
    End Enum

End Class
