' Reads vwCountriesDataSet rows unfiltered or by a code and a name, with a count on the same two
' strings so pages can be sized before FillPage. Filter is read-write, and there is no Update.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwCountriesDataAdapter

    Function FillPage(ByVal dataSet As vwCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwCountriesDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' Example: with a count of 250 and maxRows 50, five FillPage calls with the same strCode and
    ''' strName are needed; changing either string between calls changes the set being paged.
    ''' </summary>
    Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer

    Function FillPage(ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwCountriesDataSet, ByVal strCode As String, ByVal strName As String) As Integer

    Property Filter() As String

End Interface
