Option Strict Off

Imports System
Imports System.Data
Imports System.Collections
Imports System.Resources
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data


'''The vwAttachmentTypeDataReader class returns a IDataReader object for the vwAttachmentType view.
'''To retrieve the records a filter value for (strAttachmentTypeDescription) has to be passed to the Open method.
Public Class vwAttachmentTypeDataReader
	Implements IDisposable

	''' <summary>
	''' Transaction used for the connection. Initialize falls back to the thread's named data slot
	''' when it is empty or has lost its connection.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList

	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' m_Disposed stops Dispose from repeating its work. init_reader resets both flags for each
	''' Open.
	''' </summary>
	Private m_Disposed, m_Closed As Boolean
	''' <summary>
	''' Description after trimming and padding with '%' to 50 characters. This is the value actually
	''' bound to the query parameter.
	''' </summary>
	Private lV8strAtta As String

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmxAttachmentTypeSelect3 As Deklarit.Data.ReadWriteCommand
    Private xAttachmentTypeSelect3 As System.Data.IDataReader

	''' <summary>
	''' Indexed by the Attribute enum value, so the entries must keep the enum's order.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[AttachmentTypeID]", _
	"TM1.[AttachmentTypeDescription]"}


	Public Sub New()

		MyBase.New()
		Init_order_Xattachmenttype()
		' Order is empty here, so both strings are "". Open rebuilds them through init_reader.
		orderString = VwAttachmentTypeDataReader.GetOrderString(Order, True)
		reverseOrderString = VwAttachmentTypeDataReader.GetOrderString(Order, False)
	End Sub


    Private Sub init_reader()
        ' Reopening first closes the previous reader, connection and store. On the first Open
        ' dsDefault is still Nothing, so nothing is disposed.
        If Not m_Disposed AndAlso Not Me.dsDefault Is Nothing Then Me.Dispose()
        Me.xAttachmentTypeSelect3 = Nothing
        Me.connDefault = Nothing
        Initialize()
        orderString = VwAttachmentTypeDataReader.GetOrderString(Order, True)
        reverseOrderString = VwAttachmentTypeDataReader.GetOrderString(Order, False)
        ' A new data store is created for every Open, because Dispose released the previous one.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property

	''' <summary>
	''' Runs the filtered, ordered SELECT and returns the live reader. The caller must call Close or
	''' Dispose on this object to release the reader, the connection and the store.
	''' </summary>
	Public Function Open(ByVal strAttachmentTypeDescription As String) As IDataReader

        Me.init_reader()

		m_Closed = False

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Code
		m_WhereString = " WHERE " & filterString & "  TM1.[AttachmentTypeDescription] like '%' + @strAttachmentTypeDescription + '%'"

		'QueryDeclaration
        Me.scmdbuf = "SELECT TM1.[AttachmentTypeID], TM1.[AttachmentTypeDescription] FROM [xAttachmentType] TM1" & Me.m_WhereString & " " & Me.orderString & "  "
        Me.cmxAttachmentTypeSelect3 = Me.connDefault.GetCommand(Me.scmdbuf, False)

        ' Add parameters
        ' @strAttachmentTypeDescription
        If (Me.cmxAttachmentTypeSelect3.IDbCommand.Parameters.Count = 0) Then
            Me.cmxAttachmentTypeSelect3.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@strAttachmentTypeDescription", DbType.AnsiString, 50))
        End If
        ' Example: "PDF" becomes "PDF" followed by 47 '%' characters. Surrounded by '%' in the
        ' query, it matches descriptions containing "PDF".
        Me.lV8strAtta = StringUtil.PadRight(StringUtil.RTrim(strAttachmentTypeDescription), 50, "%")
        Me.cmxAttachmentTypeSelect3.SetParameter(0, Me.lV8strAtta)

	    ' Query Execution
        Me.cmxAttachmentTypeSelect3.ErrorMask = Me.cmxAttachmentTypeSelect3.ErrorMask Or ErrorMask.NoRowsAffected
		' Outside a transaction the configured reader behavior is used. Inside one, Default is
		' used, which leaves the transaction's connection open when the reader closes.
		Me.xAttachmentTypeSelect3 = Me.cmxAttachmentTypeSelect3.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return Me.xAttachmentTypeSelect3
    End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' Repeated calls do nothing after the first one.
		If Not m_Disposed Then
			m_Disposed = True
            ' The nested Finally blocks still close the connection and dispose the store even when
            ' closing the reader throws.
            Try
                If Not Me.xAttachmentTypeSelect3 Is Nothing Then Me.xAttachmentTypeSelect3.Close()
            Finally
                Try
                    If Not Me.connDefault Is Nothing Then Me.connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
		End If
	End Sub


	Public Sub Close()
		Me.Dispose()
	End Sub

	Public Property Order() As ArrayList
		Get
			Order = orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Joins the entries with ", " after one " ORDER BY ", adding " DESC" when an entry's direction
	''' differs from AscendingOrder. An empty list yields "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

		Dim sep As String
		Dim strOrderBy As String
		Dim orderAttribute As OrderAttribute

		sep = ""
		strOrderBy = ""

		If ListOrder.Count > 0 Then
			strOrderBy = " ORDER BY "
		End If

		For Each orderAttribute In ListOrder
			If orderAttribute.OrderAttributeAscending = AscendingOrder Then
				sep = sep & strOrderBy & " " & orderAttribute.OrderAttributeString
			Else
				sep = sep & strOrderBy & " " & orderAttribute.OrderAttributeString & " DESC"
			End If
			strOrderBy = ", "
		Next

		GetOrderString = sep

	End Function

	Public Property Filter() As String
		Get
			Filter = filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' The converted filter is placed directly after " WHERE " in the next Open.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Xattachmenttype()
		Order = New ArrayList()

	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		GetAttributeName = attributeNames(attribute)
	End Function

	Protected Sub Cleanup()

		' Cleanup code
		If Not Me.dsDefault Is Nothing Then Me.dsDefault.Dispose()

	End Sub

	Private Sub Initialize()

		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		lV8strAtta = ""

		' Uses a transaction shared through thread-local storage when none is set or its
		' connection is gone.
		If Transaction Is Nothing OrElse Transaction.Connection Is Nothing Then
			Transaction = CType(System.Threading.Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub

	Public Enum Attribute
		AttachmentTypeID
		AttachmentTypeDescription
	End Enum

    ''' <summary>
    ''' One ORDER BY entry. The column text comes from attributeNames by enum index. The
    ''' single-argument constructor sorts ascending.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = VwAttachmentTypeDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = VwAttachmentTypeDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

End Class
