Option Explicit On
Imports Deklarit.Data
Imports System.Security.Principal

Public Class vwAddressDataReader
    Implements IDisposable

    ''' <summary>
    ''' Holds the transaction set through the Transaction property; Open passes it to
    ''' GetReadWriteConnection and uses it to choose the reader's command behavior.
    ''' </summary>
    Dim daCurrentTransaction As System.Data.IDbTransaction

    Sub New()
        ' The default order must exist before the order strings are built, because GetOrderString
        ' walks the Order list, e.g. giving " ORDER BY  TM1.[CompanyID]".
        Init_order_Xaddresses()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    Private Sub init_reader()
        ' Dispose runs only while m_Disposed is False, closing any earlier reader and connection
        ' and disposing the old data store; Initialize then clears the flags so a later Dispose
        ' works again.
        Dispose()
        xAddressesSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        'perhaps for future extension of the reader,
        'or to apply same filter and sort on other objects.
        orderString = GetOrderString(Order, True)
        ' The order strings are rebuilt here so changes made to Order after construction reach the
        ' next query.
        reverseOrderString = GetOrderString(Order, False)
        ' A new DataStore is built on every Open, because Dispose, through Cleanup, disposes the
        ' previous one.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Global.WeldaTra.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    'use the same transaction than the associated search
    Public Property Transaction() As System.Data.IDbTransaction
        Set(Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
        Get
            Return daCurrentTransaction
        End Get
    End Property

    ''' <summary>
    ''' Returns an open data reader over the given company's addresses, joined to suburb, state,
    ''' postcode, country and address type names and sorted by Order; the caller reads it and then
    ''' calls Close or Dispose.
    ''' </summary>
    Public Function Open(ByVal intCompanyID As System.Int32) As System.Data.IDataReader

        init_reader() 'initialize variables, orders paths, etc
        m_Closed = False 'indicate the reader is open
        ' daCurrentTransaction may have just been filled by Initialize from the thread's
        ' transaction slot, so the connection joins that transaction when one exists.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        'initialize strings
        m_WhereString = " WHERE " & filterString & "  TM1.[CompanyID] = @intCompanyID"

        scmdbuf = "SELECT TM1.[AddressID], T6.[AddressTypeName], TM1.[AddressLine1], TM1.[AddressLine2], T2.[SuburbName], T4.[PostcodeNumber], T3.[StateName], T5.[CountryName], TM1.[AddressTypeID], TM1.[SuburbID], TM1.[StateID], TM1.[PostcodeID], TM1.[CountryID], TM1.[CompanyID] FROM ((((([xAddresses] TM1 INNER JOIN [xSuburbs] T2 ON T2.[SuburbID] = TM1.[SuburbID]) INNER JOIN [xStates] T3 ON T3.[StateID] = TM1.[StateID]) INNER JOIN [xPostcodes] T4 ON T4.[PostcodeID] = TM1.[PostcodeID]) INNER JOIN [xCountries] T5 ON T5.[CountryID] = TM1.[CountryID]) INNER JOIN [xAddressTypes] T6 ON T6.[AddressTypeID] = TM1.[AddressTypeID])" & m_WhereString & " " & orderString & "  "
        cmxAddressesSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' The single parameter is added only when the command has none, so index 0 set below
        ' always refers to @intCompanyID.
        If cmxAddressesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxAddressesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int32))
        End If
        cmxAddressesSelect3.SetParameter(0, intCompanyID)
        cmxAddressesSelect3.ErrorMask = cmxAddressesSelect3.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreMissingRow
        ' Without a transaction the configured reader behavior is used; inside a transaction
        ' CommandBehavior.Default is used, so the configured behavior is not applied to the
        ' transaction's connection.
        xAddressesSelect3 = cmxAddressesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Open = xAddressesSelect3
    End Function
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Try/Finally blocks make sure the connection is closed and Cleanup runs
            ' even when closing the reader throws.
            Try
                If xAddressesSelect3 IsNot Nothing Then xAddressesSelect3.Close()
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

#Region " OrderAttribute class "

    Public Class OrderAttribute

        Public OrderAttributeName As vwAddressDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As vwAddressDataReader.Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            ' The enum value is used as an index into attributeNames, so the column text is fixed
            ' when the object is built.
            OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal attributeName As vwAddressDataReader.Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub

    End Class

#End Region

#Region " Order "

    Private orderArray As System.Collections.ArrayList
    Private scmdbuf As String
    Private orderString As String
    Private reverseOrderString As String
    Public Property Order() As System.Collections.ArrayList
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
        Get
            Return orderArray
        End Get
    End Property

    ''' <summary>
    ''' Builds an ORDER BY clause, or an empty string for an empty list; entries whose flag equals
    ''' AscendingOrder are left plain and the rest get DESC, so passing False reverses every entry.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim aListOrder As OrderAttribute
        Dim OrderLine As String = ""
        Dim FirstSeparator As String = ""
        If ListOrder.Count > 0 Then FirstSeparator = " ORDER BY "

        For Each aListOrder In ListOrder
            If aListOrder.OrderAttributeAscending = AscendingOrder Then
                OrderLine = OrderLine & FirstSeparator & " " & aListOrder.OrderAttributeString
            Else
                OrderLine = OrderLine & FirstSeparator & " " & aListOrder.OrderAttributeString & " DESC"
            End If
            ' After the first entry the separator becomes a comma, e.g. CompanyID then AddressID
            ' yields " ORDER BY  TM1.[CompanyID],  TM1.[AddressID]".
            FirstSeparator = ", "
        Next

        Return OrderLine
    End Function

#End Region

#Region "Filter"

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Only the processed filterString is put into the SQL; filterCondition keeps the raw
            ' text for the getter.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


#End Region

#Region " Init order "
    Private Sub Init_order_Xaddresses()
        Order = New System.Collections.ArrayList
        Order.Add(New OrderAttribute(vwAddressDataReader.Attribute.CompanyID, True))
    End Sub
#End Region

#Region "Attribute Enum"
    Public Enum Attribute
        CompanyID
        AddressID
        AddressTypeName
        AddressLine1
        AddressLine2
        SuburbName
        PostcodeNumber
        StateName
        CountryName
        AddressTypeID
    End Enum
#End Region

#Region "GetAttributeName shared function"
    ''' <summary>
    ''' The entries follow the Attribute enum order one for one, since both GetAttributeName and
    ''' OrderAttribute index this array by the enum value.
    ''' </summary>
    Shared attributeNames() As String = {"TM1.[CompanyID]", "TM1.[AddressID]", "T6.[AddressTypeName]", "TM1.[AddressLine1]", "TM1.[AddressLine2]", "T2.[SuburbName]", "T4.[PostcodeNumber]", "T3.[StateName]", "T5.[CountryName]", "TM1.[AddressTypeID]"}
    Public Shared Function GetAttributeName(ByVal [attribute] As vwAddressDataReader.Attribute) As String
        Return attributeNames([attribute])
    End Function
#End Region


#Region " internal variables "
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmxAddressesSelect3 As Deklarit.Data.ReadWriteCommand
    Private xAddressesSelect3 As System.Data.IDataReader

#End Region
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' When there is no usable transaction, the one stored in the thread's named data slot is
        ' taken instead, so the reader can share a transaction opened elsewhere on the same
        ' thread.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        End If
    End Sub

End Class
