''' <summary>
''' Declares Fill and FillPage for vwQuoteByQuoteIDDataSet or a plain DataSet, with FillPage taking
''' startRow and maxRows. The typed set also has overloads keyed by a Long longQuoteID, the same
''' single argument GetRecordCount takes. Filter is a read-write string property.
''' </summary>
Public Interface IvwQuoteByQuoteIDDataAdapter

    Function FillPage(ByVal dataSet As vwQuoteByQuoteIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteByQuoteIDDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal longQuoteID As Long) As Integer
    Function FillPage(ByVal dataSet As vwQuoteByQuoteIDDataSet, ByVal longQuoteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteByQuoteIDDataSet, ByVal longQuoteID As Long) As Integer
    Property Filter() As String
End Interface
