''' <summary>
''' Declares Fill and FillPage for vwQuoteItemDataSet or a plain DataSet, paging with startRow and
''' maxRows. Extra typed overloads take an Integer intQuoteID first, and GetRecordCount accepts only
''' that Integer. Filter is a read-write string property.
''' </summary>
Public Interface IvwQuoteItemDataAdapter

    Function FillPage(ByVal dataSet As vwQuoteItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteItemDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal intQuoteID As Integer) As Integer
    Function FillPage(ByVal dataSet As vwQuoteItemDataSet, ByVal intQuoteID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteItemDataSet, ByVal intQuoteID As Integer) As Integer
    Property Filter() As String
End Interface
