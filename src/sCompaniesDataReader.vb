' Opens a forward-only reader over the xCompanies rows whose CompanyCode and CompanyName equal two
' given strings, with Filter and Order applied as in the adapter. Open resets state, builds a new
' DataStore, gets a connection under the set or thread transaction, and returns the command's
' reader directly. The caller reads from it and then calls Dispose or Close on this object, which
' closes the reader, the connection and the store. Opening again first releases what the previous
' Open held.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlDbType
Imports System.Resources
Imports System.Collections
Imports System.Threading

Imports Deklarit.Utils
Imports Deklarit.Data

Public Class sCompaniesDataReader : Implements IDisposable

	#Region "Design Time Properties Definition"
	''' <summary>
	''' Passed to GetReadWriteConnection and also decides the reader's command behavior in Open.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
		End Set
	End Property

	#Region "Filter Property"
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	Public Property Filter() As String
		Get
	  		Return Me.filterCondition
		End Get
		Set(ByVal Value As String)
      		Me.filterCondition = Value
			' Recomputed on each set and spliced into the WHERE at the next Open.
			Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)		
		End Set
	End Property

	#End Region

	#Region "Order Property"
	Private orderString As String
	Private reverseOrderString As String
	''' <summary>
	''' Must hold only OrderAttribute items and not be Nothing when Open runs.
	''' </summary>
	Private orderArray As ArrayList

	Public Property Order() As ArrayList
		Get 
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
	End Class

	#End Region

	#Region "Attributes Definitions"
	Public Enum Attribute As Integer
		CompanyID
	End Enum

	Private Shared attributeNames() As String = {"TM1.[CompanyID]" _
	}

	#End Region

	#End Region

	#Region "Subroutines"

	Private Sub init_reader()
		' A second Open first releases what the earlier one holds.
		If Me.dsDefault IsNot Nothing Then Me.Dispose()
		Me.Initialize()
		Me.orderString = Me.GetOrderString(orderArray, True)
		Me.reverseOrderString = Me.GetOrderString(orderArray, False)
		' Every Open builds a new DataStore; the previous one was released above or by Dispose.
		Me.dsDefault = new DataStore(new SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True		
	End Sub

	''' <summary>
	''' No DataStore is made here; the first Open builds it, so a Dispose before any Open releases
	''' nothing.
	''' </summary>
	Public Sub New()
		Me.Init_order_Xcompanies()
		Me.orderString = Me.GetOrderString(orderArray, True)
		Me.reverseOrderString = Me.GetOrderString(orderArray, False)
	End Sub

	Public Function Open(ByVal strCode As String _
		, ByVal strName As String _
		) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		m_WhereString = " WHERE " + filterString + "  (TM1.[CompanyCode] = @strCode) AND (TM1.[CompanyName] = @strName)"
		' Unlike the adapter there is no paging: every matching row is returned, ordered only if
		' Order has entries.
		scmdbuf = "SELECT TM1.[CompanyID], TM1.[CompanyName], TM1.[CompanyCode] FROM [xCompanies] TM1" & m_WhereString & " " & Me.OrderString & "  "
		cmxCompaniesSelect3 = connDefault.GetCommand(scmdbuf, False)

		If cmxCompaniesSelect3.IDbCommand.Parameters.Count = 0 Then
			cmxCompaniesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 50))
			cmxCompaniesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strName", DbType.AnsiString, 50))
		End If
		cmxCompaniesSelect3.SetParameter(0, strCode)
		cmxCompaniesSelect3.SetParameter(1, strName)
		cmxCompaniesSelect3.ErrorMask = cmxCompaniesSelect3.ErrorMask Or ErrorMask.NoRecordFound
		' The configured ReaderCommandBehavior applies only when no transaction is in use.
		xCompaniesSelect3 = cmxCompaniesSelect3.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		' The returned reader is the same object Dispose closes, so disposing this object ends the
		' caller's reads.
		Return xCompaniesSelect3		
    End Function

	''' <summary>
	''' Each release sits in a Finally, so a failure closing the reader still closes the connection
	''' and releases the store. m_Disposed is set first, so repeat calls do nothing until the next
	''' Open resets it.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not m_Disposed Then 
			m_Disposed = True 
			Try
				If xCompaniesSelect3 IsNot Nothing Then xCompaniesSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					If dsDefault IsNot Nothing Then Me.Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Me.Dispose()
	End Sub

	''' <summary>
	''' Same rule as the adapter's GetOrderString: False flips each entry's direction, and an empty
	''' list gives an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim attribute As OrderAttribute
		Dim str As String = ""
		Dim sep As String = ""
		If ListOrder.Count > 0 Then 
			sep = " ORDER BY "
		End If	
		For Each attribute In ListOrder
			If attribute.OrderAttributeAscending = AscendingOrder Then 
				str = str & sep & " " & attribute.OrderAttributeString
			Else
				str = str & sep & " " & attribute.OrderAttributeString & " DESC"
			End If
			sep = ", "
		Next
		Return str
	End Function

	Private Sub Init_order_Xcompanies()
		Me.Order = New ArrayList
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary>
	''' Only disposes; unlike the adapter, no new store is made until the next Open.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

	#End Region

	#Region "Source Variables"
	Dim scmdbuf As String
	Dim m_WhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Dim dsDefault As DataStore

	Dim connDefault As ReadWriteConnection
	Dim cmxCompaniesSelect3 As ReadWriteCommand
	Dim xCompaniesSelect3 As IDataReader

	''' <summary>
	''' Called from init_reader after earlier resources are released; the transaction choice follows
	''' the same rule as the adapter's Initialize.
	''' </summary>
	Private Sub Initialize()
		'Initialization 
		m_Disposed = false
		m_Closed = false
		scmdbuf = ""
		m_WhereString = ""

		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
		End If 
	End Sub

	#End Region

End Class
