' Reads vwDepartmentDataSet rows unfiltered or by a code and a name, with the same two strings
' feeding the count, paged fill and full fill. No Update is declared, and Filter is read-write.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwDepartmentDataAdapter

    Function FillPage(ByVal dataSet As vwDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwDepartmentDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' Because strCode and strName are both Strings, swapped arguments compile; all three filtered
    ''' calls expect code first, then name.
    ''' </summary>
    Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer

    Function FillPage(ByVal dataSet As vwDepartmentDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwDepartmentDataSet, ByVal strCode As String, ByVal strName As String) As Integer

    Property Filter() As String

End Interface
