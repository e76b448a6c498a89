Option Strict Off
Option Explicit On

Imports System
Imports System.Resources
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Threading
Imports System.Configuration

Imports Deklarit.Data
Imports Deklarit.Utils


Public Class vwQuoteGetQuoteIDDataReader
    Implements IDisposable


#Region " Private declaration "

    ' The current transaction object.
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

    ' DataStore for the data connection
    Private dsDefault As DataStore
    ' Database connection
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ' DL statement
    Private cmqQuoteSelect3 As Deklarit.Data.ReadWriteCommand
    ' Data reader
    Private qQuoteSelect3 As IDataReader

#End Region


#Region " Constructor "

    Public Sub New()
        Init_order_Qquote()
        orderString = GetOrderString(Order, true)
        reverseOrderString = GetOrderString(Order, false)
    End Sub


    ' Initialize
    Private Sub init_reader()
        Initialize()

        ' Initialize Order by string
        orderString = GetOrderString(Order, true)
        reverseOrderString = GetOrderString(Order, false)

        ' Instantiate a new DataStore
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = false
        m_Closed = true
    End Sub

#End Region


#Region " Read fields "

    ''' <Summary>
    ''' The current transaction.
    ''' </Summary>
    Public Property Transaction As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set
            daCurrentTransaction = Value
        End Set
    End Property

    ''' <Summary>
    ''' Populates a table readed from the database.
    ''' </Summary>
    Public Function Open(dtFrom As Date, dtTo As Date) As IDataReader
        ' Every Open rebuilds the order strings and creates a fresh DataStore, so Order and Filter
        ' changes made before the call take effect. Resources from an earlier Open are released first.
        If Not m_Disposed Then
            Dispose()
        End If
        init_reader()

        m_Closed = false
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' filterString sits directly in front of the date condition, so it must be empty or end
        ' with a connector. When no filter was ever set it is Nothing, which & treats as an empty
        ' string.
        m_WhereString = " WHERE " & filterString & _
                        "  TM1.[QuoteDateTime] >= @dtFrom and TM1.[QuoteDateTime] <= @dtTo"

        scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteDateTime] FROM [qQuote] TM1" & m_WhereString & " " & orderString & "  "

        ' Create command if doesn't exist already
        cmqQuoteSelect3 = connDefault.GetCommand(scmdbuf, false)
        ' GetCommand can return an existing command for the same SQL text, so parameters are added
        ' only once. Values are then set by position, so @dtFrom must stay at index 0 and @dtTo at
        ' index 1.
        If cmqQuoteSelect3.IDbCommand.Parameters.Count = 0 Then
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtFrom", DbType.DateTime))
            cmqQuoteSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@dtTo", DbType.DateTime))
        End If
        cmqQuoteSelect3.SetParameterDateTimeObject(0, dtFrom)
        cmqQuoteSelect3.SetParameterDateTimeObject(1, dtTo)

        ' Execute DL cursor
        cmqQuoteSelect3.ErrorMask = cmqQuoteSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoWarning
        ' Outside a transaction the configured reader behavior applies. Inside one,
        ' CommandBehavior.Default is used, so closing the reader leaves the transaction's
        ' connection open.
        qQuoteSelect3 = cmqQuoteSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        Return qQuoteSelect3

    End Function

    ''' <Summary>
    ''' Closes the DataReader and frees the Connection.
    ''' </Summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed Then
            Return
        End If

        ' Set first, so a repeat call returns at once even if this call throws.
        m_Disposed = true
        ' The nested Finally blocks close the connection and dispose the DataStore even when
        ' closing the reader throws.
        Try
            If qQuoteSelect3 IsNot Nothing Then
                qQuoteSelect3.Close()
            End If
        Finally
            Try
                If connDefault IsNot Nothing Then
                    connDefault.Close()
                End If
            Finally
                Cleanup()
            End Try
        End Try
    End Sub

    ''' <Summary>
    ''' Closes the DataReader and frees the Connection.
    ''' </Summary>
    Public Sub Close()
        Dispose()
    End Sub

#End Region


#Region " Read order "

    ''' <Summary>
    ''' Gets or Sets the order of a key/descendingOrder pair.
    ''' </Summary>
	Public Property Order As ArrayList
		Get
			Order = orderArray
		End Get
		Set
			orderArray = Value
		End Set
	End Property

    ''' <Summary>
    ''' Utility function to build the order string.
    ''' </Summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
		Dim Att As OrderAttribute

		Dim sOrder As String = ""
		Dim sSeparator As String = ""
		' An empty list yields an empty string and no ORDER BY clause. A Nothing list throws at
		' Count.
		If ListOrder.Count > 0 Then
			sSeparator = " ORDER BY "
		End If

		' Every item must be an OrderAttribute of this class; any other type, including the
		' adapter's OrderAttribute, fails the cast. Example: (QuoteDateTime, False) then (QuoteID)
		' with AscendingOrder True gives " ORDER BY  TM1.[QuoteDateTime] DESC,  TM1.[QuoteID]".
		' With False, the DESC moves to QuoteID.
		For Each Att In ListOrder
			If Att.OrderAttributeAscending = AscendingOrder Then
				sOrder += sSeparator + " " + Att.OrderAttributeString
			Else
				sOrder += sSeparator + " " + Att.OrderAttributeString + " DESC"
			End If
			sSeparator = ", "
		Next

		Return sOrder
    End Function

#End Region


#Region " Read filter "

    ''' <Summary>
    ''' Gets or Sets the current filter condition.
    ''' </Summary>
    Public Property Filter As String
        Get
            Filter = filterCondition
        End Get
        Set
            filterCondition = Value
            ' The filter becomes part of the SQL text rather than a parameter, so each distinct
            ' filter produces a different command text.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region


#Region " Initialize order by arrays "

    ' Add key to qQuote.
    Private Sub Init_order_Qquote()
        Order = New ArrayList()
    End Sub

#End Region


#Region " Read attributes description "

    ''' <Summary>
    ''' Builds and return the attribute names corresponding to members of the attribute enumeration.
    ''' </Summary>
    Public Shared Function GetAttributeName(attribute As vwQuoteGetQuoteIDDataReader.Attribute) As String
        GetAttributeName = attributeNames(attribute)
    End Function

#End Region


#Region " Enumerator "

    ''' <Summary>
    ''' Enumeration of the field names.
    ''' </Summary>
    Public Enum Attribute
        QuoteID
        QuoteDateTime
    End Enum

    ''' <summary>
    ''' Indexed by Attribute value, so the order here must match the enum. A value outside 0 to 1
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Private Shared attributeNames As String() = { _
        "TM1.[QuoteID]", _
        "TM1.[QuoteDateTime]" _
        }

#End Region


#Region " Order Attributes external class "

    ''' <Summary>
    '''Define internal OrderAttribute to help GetOrderString return right order.
    ''' </Summary>
    Public Class OrderAttribute
        Public OrderAttributeName As vwQuoteGetQuoteIDDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As vwQuoteGetQuoteIDDataReader.Attribute, ByVal orderAttributeAscending as Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As vwQuoteGetQuoteIDDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = true
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

#End Region


    ' Instance cleanup
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then
            dsDefault.Dispose()
        End If
    End Sub

    ' Initialize
    Private Sub Initialize()
        ' Initialize internal objects
        m_Disposed = false
        m_Closed = false

        scmdbuf = ""
        m_WhereString = ""

        ' Initialize transaction to the current transaction associated with the thread
        If (Transaction Is Nothing OrElse Transaction.Connection Is Nothing) Then
            ' The thread-slot transaction is used when none was assigned or the one held has
            ' ended.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub

	End Class
