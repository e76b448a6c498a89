Option Strict On
Option Explicit On

Imports System
Imports System.Data

''' <summary>
''' Typed DataSet holding the read-only xLicenses rows of the vwLicenses view, filled by vwLicensesDataAdapter.
''' </summary>
<Serializable()> _
Public Class vwLicensesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The single xLicenses table. The constructor creates it and adds it to Tables, and the
    ''' xLicenses property hands back this same object.
    ''' </summary>
    Private tablexLicenses As xLicensesDataTable

    Public ReadOnly Property xLicenses() As xLicensesDataTable
        Get
            Return tablexLicenses
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwLicensesDataSet"
        Me.Namespace = "http://www.tempuri.org/vwLicenses"
        ' The table is kept in the field and also added to Tables, so DataSet operations such as
        ' Merge, Clone and XML output include it.
        Me.tablexLicenses = New xLicensesDataTable()
        Me.Tables.Add(Me.tablexLicenses)
    End Sub

    ''' <summary>
    ''' The xLicenses table with typed columns.
    ''' </summary>
    <Serializable()> _
    Public Class xLicensesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column references that the xLicensesRow properties read. InitClass assigns them for a
        ''' new table, and InitVars assigns them again for a clone.
        ''' </summary>
        Private columnLicenseKey As DataColumn
        Private columnLicenseValue As DataColumn

        Public Sub New()
            Me.TableName = "xLicenses"
            ' Both columns are created inside BeginInit and EndInit, so they are added while the
            ' table is initializing.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As xLicensesRow
            Get
                ' Casts the stored row to xLicensesRow; an index that is negative or not below
                ' Count throws from Rows.
                Return CType(MyBase.Rows(index), xLicensesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns the Rows enumerator, so each item is an xLicensesRow object typed as Object,
            ' and For Each can declare the typed row.
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Used by DataSet.Clone and DataTable.Clone; rebinds the column fields to the copy.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xLicensesDataTable = CType(MyBase.Clone, xLicensesDataTable)
            ' The lookup is by column name, so the copy's fields point at the copy's own columns
            ' and not at the source table's.
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddxLicensesRow(ByVal row As xLicensesRow)
            ' The row must belong to this table, for example one from NewxLicensesRow; Rows.Add
            ' throws for a row from another table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxLicensesRow() As xLicensesRow
            ' NewRow goes through NewRowFromBuilder, which makes an xLicensesRow, so this cast
            ' cannot fail.
            Return CType(Me.NewRow, xLicensesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xLicensesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Lets DataTable create arrays of xLicensesRow when it returns row arrays.
            Return GetType(xLicensesRow)
        End Function

        Public ReadOnly Property LicenseKeyColumn() As DataColumn
            Get
                Return Me.columnLicenseKey
            End Get
        End Property

        Public ReadOnly Property LicenseValueColumn() As DataColumn
            Get
                Return Me.columnLicenseValue
            End Get
        End Property

        Friend Sub InitVars()
            ' A name that is not in Columns yields Nothing, so these fields are only usable if the
            ' table still has both columns.
            Me.columnLicenseKey = MyBase.Columns("LicenseKey")
            Me.columnLicenseValue = MyBase.Columns("LicenseValue")
        End Sub

        Private Sub InitClass()
            Me.columnLicenseKey = New DataColumn("LicenseKey", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLicenseKey.Caption = "License Key"
            ' Key and value are both strings capped at 250 characters; a longer assignment throws.
            ' Both columns accept DBNull.
            Me.columnLicenseKey.MaxLength = 250
            Me.Columns.Add(Me.columnLicenseKey)
            Me.columnLicenseValue = New DataColumn("LicenseValue", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnLicenseValue.Caption = "License Value"
            Me.columnLicenseValue.MaxLength = 250
            Me.Columns.Add(Me.columnLicenseValue)
        End Sub
    End Class

    ''' <summary>
    ''' One xLicenses row with typed column properties.
    ''' </summary>
    Public Class xLicensesRow
        Inherits DataRow

        Private tablexLicenses As xLicensesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table so that each property can reach its typed column without a
            ' lookup.
            Me.tablexLicenses = CType(Me.Table, xLicensesDataTable)
        End Sub

        Public Property LicenseKey() As String
            Get
                Try
                    ' A DBNull key cannot be cast to String; the InvalidCastException is wrapped
                    ' in a StrongTypingException, for example on a new row whose key was never
                    ' set.
                    Return CType(Me(Me.tablexLicenses.LicenseKeyColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LicenseKey because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexLicenses.LicenseKeyColumn) = Value
            End Set
        End Property

        Public Property LicenseValue() As String
            Get
                Try
                    ' Same DBNull rule as LicenseKey: an unset or null value throws a
                    ' StrongTypingException instead of returning Nothing.
                    Return CType(Me(Me.tablexLicenses.LicenseValueColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value LicenseValue because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tablexLicenses.LicenseValueColumn) = Value
            End Set
        End Property

    End Class
End Class
