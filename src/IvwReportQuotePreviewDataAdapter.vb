''' <summary>
''' Declares Fill and FillPage for vwReportQuotePreviewDataSet or a plain DataSet, with FillPage
''' taking startRow and maxRows last. Keyed typed overloads take an Integer intQuoteID first, and
''' GetRecordCount takes just that Integer. Filter is a read-write string property.
''' </summary>
Public Interface IvwReportQuotePreviewDataAdapter

    Function FillPage(ByVal dataSet As vwReportQuotePreviewDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwReportQuotePreviewDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal intQuoteID As Integer) As Integer
    Function FillPage(ByVal dataSet As vwReportQuotePreviewDataSet, ByVal intQuoteID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwReportQuotePreviewDataSet, ByVal intQuoteID As Integer) As Integer
    Property Filter() As String
End Interface
