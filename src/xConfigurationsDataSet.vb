Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the xConfigurations table, filled and updated by xConfigurationsDataAdapter.
''' </summary>
<Serializable()> _
Public Class xConfigurationsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in the constructor and never replaced, so the xConfigurations property always
    ''' returns the same table instance that sits in Tables.
    ''' </summary>
    Private tablexConfigurations As xConfigurationsDataTable

    Public ReadOnly Property xConfigurations() As xConfigurationsDataTable
        Get
            Return tablexConfigurations
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xConfigurationsDataSet"
        Me.Namespace = "http://www.tempuri.org/xConfigurations"
        Me.tablexConfigurations = New xConfigurationsDataTable()
        ' Adding the table to Tables ties it to this DataSet, so operations on the whole DataSet,
        ' such as Clear or AcceptChanges, reach its rows.
        Me.Tables.Add(Me.tablexConfigurations)
    End Sub

    ''' <summary>
    ''' The xConfigurations table with typed columns.
    ''' </summary>
    <Serializable()> _
    Public Class xConfigurationsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnConfigurationKey As DataColumn
        Private columnConfigurationValue As DataColumn
        Private columnConfigurationPC As DataColumn

        Public Sub New()
            Me.TableName = "xConfigurations"
            ' BeginInit and EndInit bracket InitClass so that the columns and the primary key are
            ' set up as one ISupportInitialize initialization before the table is used.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder builds every row of this table as an
        ''' xConfigurationsRow. An index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xConfigurationsRow
            Get
                Return CType(MyBase.Rows(index), xConfigurationsRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields each row as Object, so a For Each over the table must cast each item to
        ''' xConfigurationsRow to reach the typed properties.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xConfigurationsDataTable = CType(MyBase.Clone, xConfigurationsDataTable)
            ' InitVars finds the columns by name, so those names must match the ones used in
            ' InitClass, or the column fields end up Nothing.
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Rows.Add checks the rules set in InitClass. A key or value still at DBNull raises
        ''' NoNullAllowedException, and a key already in the table raises ConstraintException.
        ''' </summary>
        Public Sub AddxConfigurationsRow(ByVal row As xConfigurationsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the returned row is typed but detached. It
        ''' joins the table only when passed to AddxConfigurationsRow.
        ''' </summary>
        Public Function NewxConfigurationsRow() As xConfigurationsRow
            Return CType(Me.NewRow, xConfigurationsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xConfigurationsRow(builder)
        End Function

        ''' <summary>
        ''' Reports the row class to the base DataTable, which uses it when it builds arrays of
        ''' rows.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xConfigurationsRow)
        End Function

        Public ReadOnly Property ConfigurationKeyColumn() As DataColumn
            Get
                Return Me.columnConfigurationKey
            End Get
        End Property

        Public ReadOnly Property ConfigurationValueColumn() As DataColumn
            Get
                Return Me.columnConfigurationValue
            End Get
        End Property

        Public ReadOnly Property ConfigurationPCColumn() As DataColumn
            Get
                Return Me.columnConfigurationPC
            End Get
        End Property

        Friend Sub InitVars()
            Me.columnConfigurationKey = MyBase.Columns("ConfigurationKey")
            Me.columnConfigurationValue = MyBase.Columns("ConfigurationValue")
            Me.columnConfigurationPC = MyBase.Columns("ConfigurationPC")
        End Sub

        Private Sub InitClass()
            ' ConfigurationKey is both Unique and the primary key, so each key appears at most
            ' once. With MaxLength 50, a 51-character key is rejected.
            Me.columnConfigurationKey = New DataColumn("ConfigurationKey", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnConfigurationKey.AllowDBNull = False
            Me.columnConfigurationKey.Caption = "Configuration Key"
            Me.columnConfigurationKey.Unique = True
            Me.columnConfigurationKey.MaxLength = 50
            Me.Columns.Add(Me.columnConfigurationKey)
            Me.columnConfigurationValue = New DataColumn("ConfigurationValue", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnConfigurationValue.AllowDBNull = False
            Me.columnConfigurationValue.Caption = "Configuration Value"
            Me.columnConfigurationValue.MaxLength = 250
            Me.Columns.Add(Me.columnConfigurationValue)
            ' ConfigurationPC is the only column here that allows DBNull, which is why only its
            ' getter wraps the null case.
            Me.columnConfigurationPC = New DataColumn("ConfigurationPC", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnConfigurationPC.Caption = "Configuration PC"
            Me.columnConfigurationPC.MaxLength = 50
            Me.Columns.Add(Me.columnConfigurationPC)
            ' The single-column key lets Rows.Find look up a row by its ConfigurationKey string.
            Me.PrimaryKey = New DataColumn() {Me.columnConfigurationKey}
        End Sub
    End Class

    ''' <summary>
    ''' One xConfigurations row with typed column properties.
    ''' </summary>
    Public Class xConfigurationsRow
        Inherits DataRow

        Private tablexConfigurations As xConfigurationsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table is the table that built the row, so the cached reference gives each property
            ' its column without a name lookup.
            Me.tablexConfigurations = CType(Me.Table, xConfigurationsDataTable)
        End Sub

        ''' <summary>
        ''' Returns the key as a String with no DBNull handling. Once the row is in the table, the
        ''' column's AllowDBNull = False keeps DBNull out.
        ''' </summary>
        Public Property ConfigurationKey() As String
            Get
                Return CType(Me(Me.tablexConfigurations.ConfigurationKeyColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexConfigurations.ConfigurationKeyColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The value may be up to 250 characters. It must be set before the row is added, because
        ''' the column disallows DBNull.
        ''' </summary>
        Public Property ConfigurationValue() As String
            Get
                Return CType(Me(Me.tablexConfigurations.ConfigurationValueColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexConfigurations.ConfigurationValueColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading a row with no PC value throws StrongTypingException, so test
        ''' IsNull(ConfigurationPCColumn) first. A string of up to 50 characters can be assigned.
        ''' </summary>
        Public Property ConfigurationPC() As String
            Get
                Try
                    Return CType(Me(Me.tablexConfigurations.ConfigurationPCColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ConfigurationPC because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexConfigurations.ConfigurationPCColumn) = Value
            End Set
        End Property

    End Class
End Class
