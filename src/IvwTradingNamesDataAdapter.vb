''' <summary>
''' Declares Fill and FillPage for vwTradingNamesDataSet or a plain DataSet, with FillPage paged by
''' startRow and maxRows. Keyed typed overloads take intCompanyID, declared Long, before the paging
''' arguments, and GetRecordCount takes that Long alone. Filter is a read-write string.
''' </summary>
Public Interface IvwTradingNamesDataAdapter

    Function FillPage(ByVal dataSet As vwTradingNamesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwTradingNamesDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal intCompanyID As Long) As Integer
    Function FillPage(ByVal dataSet As vwTradingNamesDataSet, ByVal intCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwTradingNamesDataSet, ByVal intCompanyID As Long) As Integer
    Property Filter() As String
End Interface
