''' <summary>
''' Declares Fill and FillPage, paged by startRow and maxRows, for vwStatesDataSet or a plain
''' DataSet. The typed overloads can take a strName string first, and GetRecordCount takes strName
''' alone. Filter is a read-write string property.
''' </summary>
Public Interface IvwStatesDataAdapter

    Function FillPage(ByVal dataSet As vwStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwStatesDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strName As String) As Integer
    Function FillPage(ByVal dataSet As vwStatesDataSet, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwStatesDataSet, ByVal strName As String) As Integer
    Property Filter() As String
End Interface
