Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' Returns a live IDataReader over the same active-stage search, unpaged. The caller must Close
''' or Dispose this object to release the reader, the connection and the data store.
''' </summary>
Public Class vwStageDataReader
	Implements IDisposable

	' Attribute name usabled for order.
	Public Enum Attribute
		StageID
		StageDescription
	End Enum


	''' <summary>
	''' Indexed by the Attribute value; keep the entries in enum order.
	''' </summary>
	Private Shared attributeNames As String() = { _
		"TM1.[StageID]", _
		"TM1.[StageDescription]" _
		}


	' Specify the current active transaction.
	Private daCurrentTransaction As IDbTransaction
	' Store the Filter conditions
	Private filterCondition As String

	' Store the Filter conditions after AddFilterString(...)
	Private filterString As String

	' Store the Filter conditions after AddFilterString(...)
	Private filterStringCond As String

	' Store the Order string
	Private orderString As String

	' Store the Order string
	Private reverseOrderString As String

	' Store the order list
	Private orderArray As ArrayList


	' Create a new VwStage data reader.
	Public Sub New()
		' Set default ordering.
		Init_order_Qstage()
		' Also rebuilt on each Open, so later changes to Order apply.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	' init_reader: initialize the _reader variables
	Private Sub init_reader()
		' Release the reader, connection and store of an earlier Open.
		Dispose()
		' Initialize the variables.
		Initialize()

		' Set default ordering.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		' Create a new DataStore object.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", _
			Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		' Initialize the states.
		m_Disposed = False
		' Resetting m_Disposed lets Dispose release the resources of a new Open even after an
		' earlier one was disposed.
		m_Closed = True
	End Sub

	' Define the current transaction
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
		End Set
	End Property


	' Read and iterate the result rows using a IDataReader object.
	Public Function Open( _
	ByVal strStageDescription As String _
	) As IDataReader
		' Initialize the variables.
		init_reader()

		' Initialize the states.
		m_Closed = False

		' Define the default command.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Define the Filter
		m_WhereString = " WHERE " & filterString & "  (TM1.[StageDescription] like '%' + @strStageDescription + '%') AND (TM1.[StageIsActive] = 1)"
		' Create the right SQL string

		scmdbuf = "SELECT TM1.[StageID], TM1.[StageDescription], " & _
				  "TM1.[StageIsActive] FROM [qStage] TM1" + _
				  m_WhereString + " " + orderString + "  "

		' Use base class helper to create the Command object to create SqlCommand.
		cmqStageSelect3 = connDefault.GetCommand(scmdbuf, False)

		' Use base class helper to create the Parameter object.
		If cmqStageSelect3.IDbCommand.Parameters.Count = 0 Then _
			cmqStageSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strStageDescription", System.Data.DbType.AnsiString, 50)) ' The parameter name is strStageDescription
		' Example: "Lead" is padded with 46 "%" to the 50-character parameter size; trailing
		' "%" still match anything.
		lV8strStag = StringUtil.PadRight(StringUtil.RTrim(strStageDescription), 50, "%")

		cmqStageSelect3.SetParameter(0, lV8strStag)
		cmqStageSelect3.ErrorMask = cmqStageSelect3.ErrorMask Or ErrorMask.ErrSeverity

		' Outside a transaction the configured reader behavior applies; inside one, Default is
		' used so the transaction's connection is left as it is.
		qStageSelect3 = cmqStageSelect3.ExecuteReader( _
			CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

		' Return the reader to fetch.
		Return qStageSelect3
	End Function

	' Implementation of IDisposable. Close and Dispose the data reader.
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag makes Dispose and Close run only once. The nested Finally blocks still
		' close the connection and dispose the data store if closing the reader throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If qStageSelect3 IsNot Nothing Then qStageSelect3.Close()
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
		' Close is the same as Dispose.
		Dispose()
	End Sub

#Region "Order"

	' Order class contains properties of one order item
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	' Define the current order
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	' Return the SQL String of the Order property
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim current As OrderAttribute
		Dim result As String = ""
		Dim strCondition As String = ""

		If ListOrder.Count > 0 Then strCondition = " ORDER BY "

		For Each current In ListOrder
			If (current.OrderAttributeAscending = AscendingOrder) Then
				result = result & strCondition & " " & current.OrderAttributeString
			Else
				' A Descending sort
				result = result & strCondition & " " & current.OrderAttributeString & " DESC"
			End If
			strCondition = ", "
		Next

		Return result
	End Function
#End Region

	' Property helper to set and get the Filter Conditions
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' Recomputed on every set and read by the next Open.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	' Init Default Order Item.
	Private Sub Init_order_Qstage()
		Order = New ArrayList()
		' Default ordering: description ascending.
		Order.Add(New OrderAttribute(Attribute.StageDescription, True))
	End Sub

	' Get the associated AttributeName.
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		' Example: Attribute.StageDescription gives "TM1.[StageDescription]".
		Return attributeNames(attribute)
	End Function

	' Clean up the variables
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	' Initialize the variables
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""
		m_WhereString = ""

		lV8strStag = ""

		' An explicitly set Transaction wins while it is active; otherwise the thread's named slot
		' is read again.
		If Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing Then
			Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
		End If
	End Sub


	' The default datastore.
	Private dsDefault As DataStore

	' The Default connection.
	Private connDefault As ReadWriteConnection

	' Command.
	Private cmqStageSelect3 As ReadWriteCommand
	Private qStageSelect3 As IDataReader

	' Statements used by DataReader in dsDefault of datasource
	Private scmdbuf As String
	Private m_WhereString As String


	' Define a database parameter
	Private lV8strStag As String

End Class
