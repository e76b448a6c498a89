Option Strict Off
Option Explicit On

''' <summary>
''' Read-only adapter that loads rows of the [xAttachment] table for one ForeignID into a
''' vwAttachmentDataSet. Paging is done with TOP and NOT IN subqueries, optionally narrowed by
''' Filter and sorted by Order.
''' </summary>
Public Class vwAttachmentDataAdapter
    Implements System.Data.IDataAdapter, IvwAttachmentDataAdapter

    Private vwAttachmentSet As vwAttachmentDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    ''' <summary>
    ''' Single-element parameter cache built lazily by GetFillParameters. It keeps the last foreign
    ''' ID so the overloads without an ID can reuse it.
    ''' </summary>
    Dim fillDataParameters As System.Data.Common.DbParameter()
    Private rowxAttachment As vwAttachmentDataSet.xAttachmentRow

    Private m_ForeignID As Short
    Dim AV8intFore As Integer
    Dim m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_AttachmentID As Long
    Private m_AttachmentTypeID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    ''' <summary>
    ''' Null flags filled by the Db getters for the current reader row. They decide whether each
    ''' column receives DBNull or the fetched value.
    ''' </summary>
    Private m__AttachmentIDIsNull As Boolean
    Private m__ForeignIDIsNull As Boolean
    Private m__AttachmentTypeIDIsNull As Boolean
    Private m__AttachmentFileNameIsNull As Boolean
    Private m_AttachmentFileName As String


    Dim dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmxAttachmentSelect1 As Deklarit.Data.ReadWriteCommand
    Dim xAttachmentSelect1 As System.Data.IDataReader
    Dim cmxAttachmentSelect2 As Deklarit.Data.ReadWriteCommand
    Dim xAttachmentSelect2 As System.Data.IDataReader
    ''' <summary>
    ''' Indexed by the Attribute enum values 0 to 3; OrderAttribute and GetAttributeName read column
    ''' expressions from it.
    ''' </summary>
    Private Shared attributeNames As String() = New String() _
        {"TM1.[AttachmentID]", "TM1.[ForeignID]", "TM1.[AttachmentTypeID]", "TM1.[AttachmentFileName]"}

    Public Sub New()
        ' The store uses SQL Server through System.Data.SqlClient, with the configured connection
        ' string and the named thread slot that Initialize reads. An empty Order list is created,
        ' so both order strings start as "".
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Xattachment()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As System.Data.IDbTransaction)
            daCurrentTransaction = value
        End Set
    End Property

    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal value As System.Collections.ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Builds an ORDER BY clause from OrderAttribute items; an empty list returns "". With
    ''' AscendingOrder False each item's direction is flipped. For [AttachmentID ascending,
    ''' AttachmentFileName descending], True gives " ORDER BY  TM1.[AttachmentID],
    ''' TM1.[AttachmentFileName] DESC" and False gives " ORDER BY  TM1.[AttachmentID] DESC,
    ''' TM1.[AttachmentFileName]".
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
            ' After the first item the prefix becomes a comma, so ORDER BY appears once.
            beginString = ", "
        Next

        Return result
    End Function

#Region "Data Access Code"
    ''' <summary>
    ''' Fixed at Passthrough; the setter ignores any value assigned.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal value As System.Data.MissingMappingAction)
            Return
        End Set
    End Property
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal value As System.Data.MissingSchemaAction)
            Return
        End Set
    End Property
    ''' <summary>
    ''' A new empty collection is returned on each call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim result As New System.Data.Common.DataTableMappingCollection
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Returns the dataset's existing tables unchanged, whatever schemaType is. For a dataset with
    ''' no tables the bound -1 gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim result As System.Data.DataTable() = New System.Data.DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(result, 0)
        Return result
    End Function

    ''' <summary>
    ''' Updating is not supported; any call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException
    End Function

    ''' <summary>
    ''' Creates the parameter through the SqlClient factory only on the first call, then returns the
    ''' same array, so a value set earlier survives.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim factory As System.Data.Common.DbProviderFactory
            factory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p0 As System.Data.Common.DbParameter
            p0 = factory.CreateParameter()
            p0.ParameterName = "intForeignID"
            p0.DbType = DbType.Int32
            fillDataParameters = New System.Data.Common.DbParameter() {p0}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal intForeignID As Integer)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        ' Stores the ID in the cached parameter, where the Fill and FillPage overloads that take
        ' no ID read it back.
        fillDataParameters(0).Value = intForeignID
    End Sub

    ''' <summary>
    ''' Returns the number of rows added, worked out from the row count before and after, so rows
    ''' already in the table are not counted.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As vwAttachmentDataSet, ByVal intForeignID As Integer) As Integer Implements IvwAttachmentDataAdapter.Fill
        Initialize()
        vwAttachmentSet = dataSet

        SetFillParameters(intForeignID)

        AV8intFore = intForeignID

        ' Recomputed on each fill, so changes to Order made after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Dim rowsBefore As Integer = dataSet.xAttachment.Rows.Count
        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            ' startRow 0 with maxRows -1 selects the unpaged branch of executePrivate and reads
            ' every matching row.
            executePrivate(0, -1)
        Finally
            ' Make sure that resources are freed also in case of exceptions.
            Cleanup()
        End Try

        Return dataSet.xAttachment.Rows.Count - rowsBefore

    End Function

    ''' <summary>
    ''' Loads rows from startRow up to maxRows rows, but always returns 0 rather than a row count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal intForeignID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentDataAdapter.FillPage
        Initialize()
        vwAttachmentSet = dataSet

        SetFillParameters(intForeignID)

        AV8intFore = intForeignID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            executePrivate(startRow, maxRows)
        Finally
            ' Make sure that resources are freed also in case of exceptions.
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCount(ByVal intForeignID As Integer) As Integer Implements IvwAttachmentDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(intForeignID)
            ' Runs the COUNT query directly and loads no rows.
            Return GetInternalRecordCount(intForeignID)
        Finally
            ' Make sure that resources are freed also in case of exceptions.
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal intForeignID As Integer) As Integer
        Dim m_WhereString As String
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Any filter text from the Filter property is placed in front of the foreign-key
        ' condition.
        m_WhereString = " WHERE " + filterString + "  TM1.[ForeignID] = @intForeignID"

        scmdbuf = "SELECT COUNT(*) FROM [xAttachment] TM1" + m_WhereString + "  "
        cmxAttachmentSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a duplicate.
        If (cmxAttachmentSelect1.IDbCommand.Parameters.Count = 0) Then
            cmxAttachmentSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intForeignID", System.Data.DbType.Int32))
        End If

        cmxAttachmentSelect1.SetParameter(0, intForeignID)
        cmxAttachmentSelect1.ErrorMask = cmxAttachmentSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoError
        xAttachmentSelect1 = cmxAttachmentSelect1.FetchData

        ' A DBNull count sets Nothing, which for an Integer is 0.
        If Not (xAttachmentSelect1.IsDBNull(0)) Then m_RecordCount = xAttachmentSelect1.GetInt32(0) Else m_RecordCount = Nothing

        xAttachmentSelect1.Close()

        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A plain DataSet is filled through a new typed dataset whose rows are then merged in; a typed
    ''' one is filled directly. Both use the foreign ID from the last fill.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IvwAttachmentDataAdapter.Fill
        vwAttachmentSet = TryCast(dataSet, vwAttachmentDataSet)
        If vwAttachmentSet Is Nothing Then
            vwAttachmentSet = New vwAttachmentDataSet
            Dim rowsLoaded As Integer = Fill(vwAttachmentSet)
            dataSet.Merge(vwAttachmentSet)
            Return rowsLoaded
        Else
            Return Fill(vwAttachmentSet)
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentDataAdapter.FillPage
        vwAttachmentSet = TryCast(dataSet, vwAttachmentDataSet)
        If vwAttachmentSet Is Nothing Then
            vwAttachmentSet = New vwAttachmentDataSet
            FillPage(vwAttachmentSet, startRow, maxRows)
            dataSet.Merge(vwAttachmentSet)
            Return 0
        Else
            Return FillPage(vwAttachmentSet, startRow, maxRows)
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As vwAttachmentDataSet) As Integer Implements IvwAttachmentDataAdapter.Fill
        If (Not (fillDataParameters) Is Nothing) Then
            ' Reuses the ID stored in the cached parameter by an earlier call. Without that
            ' parameter array an ArgumentException is thrown.
            Return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IvwAttachmentDataAdapter.FillPage
        If (Not (fillDataParameters) Is Nothing) Then
            FillPage(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Picks one of three queries: maxRows &lt; 0 reads all matching rows; startRow 0 uses TOP
    ''' maxRows; otherwise nested subqueries skip the first startRow IDs. Rows are then copied into
    ''' the typed table.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim RowIndex As Integer
        Dim NoRowsToFetch As Integer

        m_WhereString = " WHERE " + filterString + "  TM1.[ForeignID] = @intForeignID"

        If maxRows >= 0 Then
            Dim pageOrderString As String = orderString
            ' Paging needs a fixed row order, so AttachmentID is used when Order is empty.
            If pageOrderString = "" Then
                pageOrderString = " ORDER BY TM1.[AttachmentID]"
            End If
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[AttachmentID], TM1.[ForeignID], TM1.[AttachmentTypeID], TM1.[AttachmentFileName] FROM [xAttachment] TM1" + m_WhereString + "" + pageOrderString + ""
            Else
                ' m_WhereString always starts with " WHERE " here, so this comparison never
                ' matches and the separator is " AND ".
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                Dim recordCount As Integer
                recordCount = GetInternalRecordCount(AV8intFore)

                ' The count only decides whether the page is empty. With 25 rows, startRow 20 and
                ' maxRows 10, 25 < 30 but 25 >= 20, giving 5; with startRow 30 it gives 0 and the
                ' method returns without querying.
                m_TopRowCount = IIf(recordCount >= (startRow + maxRows), maxRows, IIf(recordCount >= startRow, (recordCount - startRow), 0))
                If m_TopRowCount = 0 Then Return

                ' The innermost query takes the first startRow IDs in page order, and the middle
                ' one takes the next maxRows IDs not among them. The outer query returns those
                ' rows' columns, again in page order. For startRow 20 and maxRows 10 that is rows
                ' 21 to 30.
                scmdbuf = "SELECT TM1.[AttachmentID], TM1.[ForeignID], TM1.[AttachmentTypeID], TM1.[AttachmentFileName] FROM [xAttachment] TM1 WHERE TM1.[AttachmentID] IN ( SELECT TOP " + maxRows.ToString + " TM1.[AttachmentID]  FROM [xAttachment] TM1" + m_WhereString + "" + sWhereSep + "TM1.[AttachmentID] NOT IN ( SELECT TOP " + startRow.ToString + " TM1.[AttachmentID]  FROM [xAttachment] TM1" + m_WhereString + "" + pageOrderString + ")" + pageOrderString + ")" + pageOrderString + ""
            End If
        Else
            scmdbuf = "SELECT TM1.[AttachmentID], TM1.[ForeignID], TM1.[AttachmentTypeID], TM1.[AttachmentFileName] FROM [xAttachment] TM1" + m_WhereString + "" + orderString + " "
        End If

        cmxAttachmentSelect2 = connDefault.GetCommand(scmdbuf, False)
        If (cmxAttachmentSelect2.IDbCommand.Parameters.Count = 0) Then
            cmxAttachmentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@intForeignID", System.Data.DbType.Int32))
        End If
        cmxAttachmentSelect2.SetParameter(0, AV8intFore)
        cmxAttachmentSelect2.ErrorMask = cmxAttachmentSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoError
        xAttachmentSelect2 = cmxAttachmentSelect2.FetchData

        RowIndex = 0
        ' With maxRows -1, RowIndex never equals it, so the loop stops only when no rows remain.
        ' For a page it stops after maxRows rows.
        While (cmxAttachmentSelect2.HasMoreRows AndAlso (RowIndex <> maxRows))
            m_AttachmentID = dsDefault.Db.GetInt64(xAttachmentSelect2, 0, m__AttachmentIDIsNull)
            m_ForeignID = dsDefault.Db.GetInt16(xAttachmentSelect2, 1, m__ForeignIDIsNull)
            m_AttachmentTypeID = dsDefault.Db.GetInt64(xAttachmentSelect2, 2, m__AttachmentTypeIDIsNull)
            m_AttachmentFileName = dsDefault.Db.GetString(xAttachmentSelect2, 3, m__AttachmentFileNameIsNull)

            rowxAttachment = vwAttachmentSet.xAttachment.NewxAttachmentRow()
            ' IIf evaluates both branches; the null flag alone decides whether DBNull or the
            ' fetched value is stored.
            rowxAttachment("AttachmentID") = IIf(m__AttachmentIDIsNull = True, Convert.DBNull, m_AttachmentID)
            rowxAttachment("ForeignID") = IIf(m__ForeignIDIsNull = True, Convert.DBNull, m_ForeignID)
            rowxAttachment("AttachmentTypeID") = IIf(m__AttachmentTypeIDIsNull = True, Convert.DBNull, m_AttachmentTypeID)
            rowxAttachment("AttachmentFileName") = IIf(m__AttachmentFileNameIsNull = True, Convert.DBNull, m_AttachmentFileName)
            AddRowXattachment()
            RowIndex = RowIndex + 1
            ' Moves the reader forward; its result decides whether the loop runs again.
            cmxAttachmentSelect2.HasMoreRows = xAttachmentSelect2.Read()
        End While

        xAttachmentSelect2.Close()

        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the data store; Fill, FillPage and GetRecordCount call this in Finally even after a
    ''' failure.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowXattachment()
        vwAttachmentSet.xAttachment.AddxAttachmentRow(rowxAttachment)
        ' AcceptChanges marks the loaded row Unchanged, so filled rows do not show up as pending
        ' inserts.
        rowxAttachment.AcceptChanges()
    End Sub
#End Region

#Region "Filter Methods"
    Public Property Filter() As String Implements IvwAttachmentDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal value As String)
            ' The raw condition is kept for the getter; the converted string is what the queries
            ' insert.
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
    ''' Maps an Attribute to its SQL expression; for example ForeignID (1) gives "TM1.[ForeignID]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets per-call state before each fill or count. It also clears AV8intFore, so callers set
    ''' it afterwards.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8intFore = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""

        m_TopRowCount = 0
        m__AttachmentIDIsNull = False
        m_AttachmentID = 0
        m__ForeignIDIsNull = False
        m_ForeignID = 0
        m__AttachmentTypeIDIsNull = False
        m_AttachmentTypeID = 0
        m__AttachmentFileNameIsNull = False
        m_AttachmentFileName = ""

        ' When no usable transaction is set, the transaction stored in the thread's named data
        ' slot is used; that may be Nothing.
        If (Me.Transaction Is Nothing OrElse Me.Transaction.Connection Is Nothing) Then Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
    End Sub

    ''' <summary>
    ''' One ORDER BY entry for GetOrderString; the column expression is resolved once, when the
    ''' entry is built.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            ' A value outside 0 to 3 makes this array lookup throw IndexOutOfRangeException.
            OrderAttributeString = vwAttachmentDataAdapter.attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            ' The one-argument form always sorts ascending.
            OrderAttributeAscending = True
            OrderAttributeString = vwAttachmentDataAdapter.attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Each value is also the index of its column expression in attributeNames, so the order of the
    ''' two must match.
    ''' </summary>
    Public Enum Attribute As Integer
        AttachmentID = 0
        ForeignID = 1
        AttachmentTypeID = 2
        AttachmentFileName = 3
    End Enum
End Class
