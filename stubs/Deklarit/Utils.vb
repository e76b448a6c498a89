' Stand-in for the outside data runtime (namespace Deklarit.Utils): only the members the project calls.
Imports System.Globalization
Imports System.Resources

Namespace Deklarit.Utils

    ''' <summary>String helpers; a Module, so files importing Deklarit.Utils call them bare.</summary>
    Public Module StringUtil
        ''' <summary>Compares an original column value with a value read back; NULL reads as "".</summary>
        Public Function ObjectStringEquals(ByVal original As Object, ByVal value As String) As Boolean
            Dim text As String = If(original Is Nothing OrElse IsDBNull(original), "", original.ToString())
            Return String.Equals(text.TrimEnd(), If(value, "").TrimEnd(), StringComparison.Ordinal)
        End Function

        Public Function RTrim(ByVal value As String) As String
            Return If(value, "").TrimEnd()
        End Function

        Public Function PadRight(ByVal value As String, ByVal totalWidth As Integer, ByVal padding As String) As String
            Return If(value, "").PadRight(totalWidth, padding(0))
        End Function
    End Module

    Public Class DateTimeUtil
        Public Shared Function ResetMilliseconds(ByVal value As Date) As Date
            Return value.AddTicks(-(value.Ticks Mod TimeSpan.TicksPerSecond))
        End Function

        Public Shared Function ResetMillisecondsObject(ByVal value As Object) As Object
            If TypeOf value Is Date Then Return ResetMilliseconds(CDate(value))
            Return value
        End Function

        Public Shared Function ResetTimeObject(ByVal value As Object) As Object
            If TypeOf value Is Date Then Return CDate(value).Date
            Return value
        End Function

        ''' <summary>Compares the date parts; NULL equals the empty date a getter gives for NULL.</summary>
        Public Shared Function ObjectDateEquals(ByVal original As Object, ByVal value As Date) As Boolean
            If Not TypeOf original Is Date Then Return value = Date.MinValue
            Return CDate(original).Date = value.Date
        End Function

        Public Shared Function ObjectDateTimeEquals(ByVal original As Object, ByVal value As Date) As Boolean
            If Not TypeOf original Is Date Then Return value = Date.MinValue
            Return ResetMilliseconds(CDate(original)) = ResetMilliseconds(value)
        End Function
    End Class

    Public Class BlobUtil
        Public Shared Function IsEqual(ByVal original As Object, ByVal value As Byte()) As Boolean
            Dim bytes As Byte() = TryCast(original, Byte())
            If bytes Is Nothing OrElse value Is Nothing Then
                Return (bytes Is Nothing OrElse bytes.Length = 0) AndAlso (value Is Nothing OrElse value.Length = 0)
            End If
            Return bytes.AsSpan().SequenceEqual(value)
        End Function
    End Class

    Public Class DataSetUtil
        ''' <summary>
        ''' A row of the same typed table holding the deleted row's original values. It sits in a
        ''' copy of the table, so its RowState is Unchanged rather than Deleted.
        ''' </summary>
        Public Shared Function CloneOriginalDataRow(ByVal row As DataRow) As DataRow
            Dim table As DataTable = row.Table.Clone()
            Dim copy As DataRow = table.NewRow()
            For Each column As DataColumn In row.Table.Columns
                If String.IsNullOrEmpty(column.Expression) Then
                    copy(column.Ordinal) = row(column, DataRowVersion.Original)
                End If
            Next
            table.Rows.Add(copy)
            copy.AcceptChanges()
            Return copy
        End Function
    End Class

    Public Class Mode
        Public Shared Function FromRowState(ByVal state As DataRowState) As StatementType
            Select Case state
                Case DataRowState.Added
                    Return StatementType.Insert
                Case DataRowState.Deleted
                    Return StatementType.Delete
                Case Else
                    Return StatementType.Update
            End Select
        End Function
    End Class

End Namespace

' A namespace, not a type: files that import both System.Resources and Deklarit.Utils keep
' reading "ResourceManager" as System.Resources.ResourceManager.
Namespace Deklarit.Utils.ResourceManager

    Public Module ResourceManagerInstance
        Private ReadOnly s_Instance As New MessageResourceManager()

        ''' <summary>The runtime's messages, in plain English.</summary>
        Public ReadOnly Property Instance() As System.Resources.ResourceManager
            Get
                Return s_Instance
            End Get
        End Property
    End Module

    Friend Class MessageResourceManager
        Inherits System.Resources.ResourceManager

        Private Shared ReadOnly s_Messages As New Dictionary(Of String, String) From {
            {"inex", "No matching {0} record exists."},
            {"waschg", "The {0} record was changed by another user."},
            {"lock", "The {0} record is locked by another user."},
            {"nulldset", "The DataSet to update must not be Nothing."},
            {"del", "The record cannot be deleted while {0} records refer to it."},
            {"refinterror", "A referenced record does not exist."},
            {"noupdate", "A record with this key already exists."}}

        Public Overrides Function GetString(ByVal name As String) As String
            Return GetString(name, Nothing)
        End Function

        Public Overrides Function GetString(ByVal name As String, ByVal culture As CultureInfo) As String
            Dim message As String = Nothing
            s_Messages.TryGetValue(name, message)
            Return message
        End Function
    End Class

End Namespace
