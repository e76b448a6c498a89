' Runs one parameterized query for the quote items of a section, joining each item to its
' catalogue item and that item's warranty, and returns the open data reader to the caller. Each
' Open first calls init_reader, which closes whatever an earlier Open left open, takes the
' thread's transaction if none is set, rebuilds the ORDER BY text from Order and creates a fresh
' DataStore. Open then builds the SQL from the processed Filter, the section parameter and the
' order text, so Order and Filter must be set before Open to take effect. Dispose closes the
' reader, then the connection, then the data store, each in a Finally so a failure in one step
' does not skip the others.
Imports Deklarit.Data

Public Class vwGetQuoteItemBySectionIDDataReader
    Inherits System.Object
    Implements System.IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private scmdbuf As String
    Private m_WhereString As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmqQuoteItemSelect3 As ReadWriteCommand
    Private qQuoteItemSelect3 As System.Data.IDataReader

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum value is used as an index into attributeNames, so QuoteItemID maps to
            ' "TM1.[QuoteItemID]".
            OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Each member's position indexes attributeNames, so adding or reordering members requires the
    ''' array to change in step.
    ''' </summary>
    Enum Attribute
            QuoteItemID
            ItemCode
            QuoteItemDescription
            QuoteItemPrice
            QuoteItemQty
            ItemID
            QuoteID
            QuoteSectionID
            WarrantyDescription
            LeadTimeID
    End Enum

    ''' <summary>
    ''' The prefixes TM1, T2 and T3 are the table aliases in Open's FROM clause, so these strings
    ''' are valid only inside that query.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[QuoteItemID]", "T2.[ItemCode]", "TM1.[QuoteItemDescription]", "TM1.[QuoteItemPrice]", "TM1.[QuoteItemQty]", "TM1.[ItemID]", "TM1.[QuoteID]", "TM1.[QuoteSectionID]", "T3.[WarrantyDescription]", "T2.[LeadTimeID]"}

    ''' <summary>
    ''' The default order is QuoteItemID ascending, giving an orderString of " ORDER BY
    ''' TM1.[QuoteItemID]".
    ''' </summary>
    Sub New()
        Init_order_Qquoteitem()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' Releases what an earlier Open on this instance still holds.
        If Not m_Disposed Then Dispose()
        qQuoteItemSelect3 = Nothing
        connDefault = Nothing
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Dispose set m_Disposed to True, so it is reset here and a later Dispose will release the
        ' new DataStore.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

    Public Function Open(ByVal lngSectionID As Long) As System.Data.IDataReader

        init_reader()

        m_Closed = False

        ' daCurrentTransaction may be the thread-slot transaction that Initialize picked up, so
        ' the query can run inside the caller's transaction.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The processed filter text goes directly between WHERE and the section condition, and the
        ' section condition is always applied.
        m_WhereString = " WHERE " & filterString & "  TM1.[QuoteSectionID] = @lngSectionID"
        scmdbuf = "SELECT TM1.[QuoteItemID], T2.[ItemCode], TM1.[QuoteItemDescription], TM1.[QuoteItemPrice], TM1.[QuoteItemQty], TM1.[ItemID], TM1.[QuoteID], TM1.[QuoteSectionID], T3.[WarrantyDescription], T2.[LeadTimeID], T2.[WarrantyID] FROM (([qQuoteItem] TM1 INNER JOIN [qItem] T2 ON T2.[ItemID] = TM1.[ItemID]) INNER JOIN [qWarranty] T3 ON T3.[WarrantyID] = T2.[WarrantyID])" & m_WhereString + " " + orderString + "  "
        cmqQuoteItemSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' A parameter is added only when the command has none, so @lngSectionID is not added
        ' twice; SetParameter then fills index 0.
        If cmqQuoteItemSelect3.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteItemSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSectionID", System.Data.DbType.Int64))
        End If
        cmqQuoteItemSelect3.SetParameter(0, lngSectionID)
        cmqQuoteItemSelect3.ErrorMask = cmqQuoteItemSelect3.ErrorMask Or ErrorMask.IgnoreNoRecordAffected
        ' With no transaction, the configured reader behavior is used; inside a transaction,
        ' CommandBehavior.Default is used.
        qQuoteItemSelect3 = cmqQuoteItemSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

        ' The caller reads from this reader but must call Close or Dispose on this object to
        ' release the connection and the DataStore.
        Return qQuoteItemSelect3
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' The flag makes repeated Dispose or Close calls do nothing.
        If m_Disposed = False Then
            m_Disposed = True

            Try
                If qQuoteItemSelect3 IsNot Nothing Then qQuoteItemSelect3.Close()
            Finally
                Try
                     If connDefault IsNot Nothing Then connDefault.Close()
                 Finally
                     Cleanup()
                 End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Example: [QuoteItemID ascending, ItemCode descending] with True gives " ORDER BY
    ''' TM1.[QuoteItemID],  T2.[ItemCode] DESC", and with False gives " ORDER BY  TM1.[QuoteItemID]
    ''' DESC,  T2.[ItemCode]". An empty list gives "". ListOrder must not be Nothing, because Count
    ''' is read first.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim attr As OrderAttribute
        Dim strOrder As String = ""
        Dim strSeparator As String = ""

        If ListOrder.Count > 0 Then
            strSeparator = " ORDER BY "
        End If
        For Each attr In ListOrder
            If attr.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder + strSeparator + " " + attr.OrderAttributeString
            Else
                strOrder = strOrder + strSeparator + " " + attr.OrderAttributeString + " DESC"
            End If
            strSeparator = ", "
        Next

        GetOrderString = strOrder
    End Function

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The raw text is kept for the getter, and only the processed form is placed into the
            ' WHERE clause in Open.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Qquoteitem()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.QuoteItemID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    ''' <summary>
    ''' Only the DataStore is released here, because Dispose has already closed the reader and the
    ''' connection before calling this.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""

        ' A transaction whose Connection is Nothing is treated as absent and is replaced from the
        ' thread slot.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            ' With no live transaction set, the reader picks up the one stored in this thread's
            ' named slot and so joins the caller's transaction.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub
End Class
