' Runs a parameterized SQL Server query over contacts joined to their salutations and returns a
' live IDataReader to the caller. The query filters by company, exact contact code, partial first
' and last name, and active flag. The constructor sets a default ascending sort on company. Each
' Open first disposes any earlier reader, connection and data store, then resets state, picks a
' transaction, builds the WHERE and ORDER BY text, binds four parameters and executes. Filter and
' Order must be set before Open, because Open reads filterString and init_reader rebuilds the
' order strings from Order. Dispose or Close releases the reader, then the connection, then the
' store.
Option Strict Off
Option Explicit On

Imports Deklarit.Data
Imports Deklarit.Utils

Partial Public Class vwContactsDataReader
    Implements IDisposable


    Private daCurrentTransaction As IDbTransaction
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
    Private lV9strFirs As String
    Private lV10strLas As String

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmxContactsSelect3 As ReadWriteCommand
    Private xContactsSelect3 As IDataReader

    ''' <summary>
    ''' Indexed by the numeric value of Attribute, so its 16 entries must stay in the same order as
    ''' the enum's 16 members; SalutationName is the only one taken from the joined T2 alias.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[ContactID]", "TM1.[ContactCode]", "TM1.[ContactPosition]", "TM1.[ContactFirstName]", "TM1.[ContactLastName]", "TM1.[ContactInitials]", "TM1.[ContactPhone1]", "TM1.[ContactPhone2]", "TM1.[ContactMobile]", "TM1.[ContactFax]", "TM1.[ContactEmail]", "TM1.[ContactNote]", "TM1.[ContactIsActive]", "T2.[SalutationName]", "TM1.[CompanyID]", "TM1.[DepartmentID]"}

    Public Sub New()
        MyBase.New()
        Init_order_Xcontacts()
        ' With the default Order this gives " ORDER BY  TM1.[CompanyID]" and a reverse string
        ' ending in " DESC"; init_reader recomputes both, so Order changes made after construction
        ' still reach Open.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    Private Sub init_reader()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)


        ' A new store is created on every Open from the configured connection string; Cleanup
        ' disposes it.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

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

#Disable Warning BC42301
    ''' <summary>
    ''' Metodo di apertura del reader
    ''' </summary>
    Public Function Open(ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal intCompanyID As Integer) As IDataReader

        ' On the first call dsDefault is Nothing and nothing is disposed; on later calls the
        ' previous reader, connection and store are released before their fields are overwritten,
        ' and init_reader then resets m_Disposed to False.
        If Not m_Disposed AndAlso dsDefault IsNot Nothing Then Dispose()
        init_reader()


        m_Closed = False


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' With no Filter set, filterString is Nothing, which VB concatenates as empty, leaving
        ' only the fixed conditions; ContactCode must match exactly, while the name parameters are
        ' wrapped in LIKE wildcards on both sides.
        m_WhereString = " WHERE " & filterString & "  (TM1.[CompanyID] = @intCompanyID) AND (TM1.[ContactFirstName] like '%' + @strFirstName + '%') AND (TM1.[ContactLastName] like '%' + @strLastName + '%') AND (TM1.[ContactIsActive] = 1) AND (TM1.[ContactCode] = @strCode)"

        ' The INNER JOIN drops contacts with no matching salutation row, and SalutationID is
        ' returned as a 17th column that has no Attribute entry.
        scmdbuf = _
            "SELECT TM1.[ContactID], TM1.[ContactCode], TM1.[ContactPosition], TM1.[ContactFirstName], TM1.[ContactLastName], TM1.[ContactInitials], TM1.[ContactPhone1], TM1.[ContactPhone2], TM1.[ContactMobile], TM1.[ContactFax], TM1.[ContactEmail], TM1.[ContactNote], TM1.[ContactIsActive], T2.[SalutationName], TM1.[CompanyID], TM1.[DepartmentID], TM1.[SalutationID] FROM ([xContacts] TM1 INNER JOIN [xSalutation] T2 ON T2.[SalutationID] = TM1.[SalutationID])" & m_WhereString & " " & orderString & "  "

        cmxContactsSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command has none, so a command that already carries
        ' them is not given duplicates; the Add order fixes indices 0 to 3 used by SetParameter
        ' below.
        If cmxContactsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmxContactsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intCompanyID", DbType.Int32))
            cmxContactsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strFirstName", DbType.AnsiString, 50))
            cmxContactsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strLastName", DbType.AnsiString, 50))
            cmxContactsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
        End If

        ' Trailing spaces are trimmed and the value is padded with % toward the 50 characters
        ' declared for the parameter; % is the LIKE wildcard, so the padding does not narrow the
        ' match, and an empty name matches any name.
        lV9strFirs = StringUtil.PadRight(StringUtil.RTrim(strFirstName), 50, "%")
        lV10strLas = StringUtil.PadRight(StringUtil.RTrim(strLastName), 50, "%")

        cmxContactsSelect3.SetParameter(0, intCompanyID)
        cmxContactsSelect3.SetParameter(1, lV9strFirs)
        cmxContactsSelect3.SetParameter(2, lV10strLas)
        cmxContactsSelect3.SetParameter(3, strCode)

        ' Configurazione della command in modo tale da ignorare l'errore provocato 
        ' da una query di selezione che non trova nessun record
        cmxContactsSelect3.ErrorMask = cmxContactsSelect3.ErrorMask Or ErrorMask.RecordNotFound

        ' Inside a transaction CommandBehavior.Default is used, which leaves the connection open
        ' when the reader is closed.
        xContactsSelect3 = cmxContactsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' The caller should call Close or Dispose on this object, not only on the returned reader,
        ' so that the connection and store are released as well.
        Return xContactsSelect3
    End Function

#Enable Warning BC42301


    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is set before any work, so repeated Dispose or Close calls do nothing; the
        ' nested Finally blocks still close the connection and run Cleanup if an earlier step
        ' throws.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If xContactsSelect3 IsNot Nothing Then xContactsSelect3.Close()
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
    ''' The first element gets " ORDER BY " and later ones ", ". An element whose flag equals
    ''' AscendingOrder is written plain, otherwise with " DESC", so passing False inverts every
    ''' direction. An empty list returns "", and a Nothing list throws at Count.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim ListElem As OrderAttribute
        GetOrderString = ""
        Dim ListPrefix As String = ""

        If (ListOrder.Count > 0) Then
            ListPrefix = " ORDER BY "
        End If

        Dim myEnum As IEnumerator = ListOrder.GetEnumerator
        While myEnum.MoveNext()
            ListElem = myEnum.Current
            If (ListElem.OrderAttributeAscending = AscendingOrder) Then
                GetOrderString = GetOrderString & ListPrefix & " " & ListElem.OrderAttributeString
            Else
                GetOrderString = GetOrderString & ListPrefix & " " & ListElem.OrderAttributeString & " DESC"
            End If
            ListPrefix = ", "
        End While
    End Function

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The raw condition is kept for the getter, and the derived fragment is what Open
            ' inserts right after WHERE.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#Disable Warning BC42301
    Private Sub Init_order_Xcontacts()
        ' Replacing Order before Open changes the sort; the default is CompanyID ascending.
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.CompanyID, True))
    End Sub
#Enable Warning BC42301

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Attribute.SalutationName gives "T2.[SalutationName]"; a value outside 0 to 15 throws
        ' IndexOutOfRangeException.
        Return attributeNames(attribute)
    End Function

    '
    ' Should be called by the Dispose method
    '
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' Resets only per-query state; Filter and Order are left as they are, so they carry over
    ''' between Open calls.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV9strFirs = ""
        lV10strLas = ""

        ' An explicitly set Transaction wins while it is active. Otherwise the one in the thread's
        ' named slot is taken.
        If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
            Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub


    ''' <summary>
    ''' Each member's value is its position in attributeNames, so adding a member needs a matching
    ''' entry at the same index.
    ''' </summary>
    Public Enum Attribute As Integer
        ContactID
        ContactCode
        ContactPosition
        ContactFirstName
        ContactLastName
        ContactInitials
        ContactPhone1
        ContactPhone2
        ContactMobile
        ContactFax
        ContactEmail
        ContactNote
        ContactIsActive
        SalutationName
        CompanyID
        DepartmentID
    End Enum

    ''' <summary>
    ''' The column text is resolved once in the constructor from attributeNames; the one-argument
    ''' constructor defaults to ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

End Class
