''' <summary>
''' Declares Fill and FillPage for vwSectionByCodeDataSet or a plain DataSet, with FillPage taking
''' startRow and maxRows. A second set of typed overloads puts a strSectionCode string first, and
''' GetRecordCount takes only that string. Filter is a read-write string property.
''' </summary>
Public Interface IvwSectionByCodeDataAdapter

    Function FillPage(ByVal dataSet As vwSectionByCodeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwSectionByCodeDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strSectionCode As String) As Integer
    Function FillPage(ByVal dataSet As vwSectionByCodeDataSet, ByVal strSectionCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwSectionByCodeDataSet, ByVal strSectionCode As String) As Integer
    Property Filter() As String
End Interface
