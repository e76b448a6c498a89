''' <summary>
''' Declares reading vwQuoteGetQuoteIDDataSet rows unfiltered or between two Date values, with a
''' count on the same pair so pages can be sized first. Unfiltered fills also accept a plain
''' DataSet, and Filter is read-write.
''' </summary>
Public Interface IvwQuoteGetQuoteIDDataAdapter

    Function FillPage(ByVal dataSet As vwQuoteGetQuoteIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteGetQuoteIDDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' dtFrom and dtTo are both Date, so swapping them compiles. Date is a value type, so Nothing
    ''' passed here becomes the default Date rather than an open bound.
    ''' </summary>
    Function GetRecordCount(ByVal dtFrom As Date, ByVal dtTo As Date) As Integer
    Function FillPage(ByVal dataSet As vwQuoteGetQuoteIDDataSet, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteGetQuoteIDDataSet, ByVal dtFrom As Date, ByVal dtTo As Date) As Integer
    Property Filter() As String
End Interface
