''' <summary>
''' Declares Fill and FillPage for vwQuoteFollowupDataSet or a plain DataSet, with FillPage paged by
''' startRow and maxRows. The typed overloads can also take an Integer intQuoteID ahead of the
''' paging arguments, and GetRecordCount takes that Integer alone. Filter is a read-write string.
''' </summary>
Public Interface IvwQuoteFollowupDataAdapter

    Function FillPage(ByVal dataSet As vwQuoteFollowupDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteFollowupDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal intQuoteID As Integer) As Integer
    Function FillPage(ByVal dataSet As vwQuoteFollowupDataSet, ByVal intQuoteID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteFollowupDataSet, ByVal intQuoteID As Integer) As Integer
    Property Filter() As String
End Interface
