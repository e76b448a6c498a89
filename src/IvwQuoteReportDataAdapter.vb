''' <summary>
''' Declares Fill and FillPage for vwQuoteReportDataSet or a plain DataSet, paging by startRow and
''' maxRows. Its quote argument intQuoteID is declared Long, both in the keyed typed overloads and
''' in GetRecordCount. Filter is a read-write string.
''' </summary>
Public Interface IvwQuoteReportDataAdapter

    Function FillPage(ByVal dataSet As vwQuoteReportDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteReportDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal intQuoteID As Long) As Integer
    Function FillPage(ByVal dataSet As vwQuoteReportDataSet, ByVal intQuoteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteReportDataSet, ByVal intQuoteID As Long) As Integer
    Property Filter() As String
End Interface
