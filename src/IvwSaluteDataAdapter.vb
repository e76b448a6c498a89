''' <summary>
''' Declares Fill and FillPage, paged by startRow and maxRows, for vwSaluteDataSet or a plain
''' DataSet. The typed overloads can add a strSalute string before the paging arguments, and
''' GetRecordCount takes strSalute alone. Filter is a read-write string.
''' </summary>
Public Interface IvwSaluteDataAdapter

    Function FillPage(ByVal dataSet As vwSaluteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwSaluteDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strSalute As String) As Integer
    Function FillPage(ByVal dataSet As vwSaluteDataSet, ByVal strSalute As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwSaluteDataSet, ByVal strSalute As String) As Integer
    Property Filter() As String
End Interface
