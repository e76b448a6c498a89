' Reads vwContactsDataSet rows unfiltered or by a code, first name, last name and Integer company
' ID, with the count taking the same four so a pager can size its pages. Only the unfiltered fills
' have plain DataSet overloads.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwContactsDataAdapter

    Function FillPage(ByVal dataSet As vwContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwContactsDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' Three Strings come first and the Integer company ID last. Swapping the names compiles
    ''' silently, and a Long company key must be narrowed to Integer and cannot exceed 2147483647.
    ''' </summary>
    Function GetRecordCount(ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal intCompanyID As Integer) As Integer

    Function FillPage(ByVal dataSet As vwContactsDataSet, ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwContactsDataSet, ByVal strCode As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal intCompanyID As Integer) As Integer

    Property Filter() As String

End Interface
