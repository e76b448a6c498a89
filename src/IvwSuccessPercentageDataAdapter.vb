''' <summary>
''' Declares an argument-free GetRecordCount, plus Fill and FillPage (paged by startRow and maxRows)
''' for vwSuccessPercentageDataSet or a plain DataSet. No overload takes criteria. Filter is
''' read-write.
''' </summary>
Public Interface IvwSuccessPercentageDataAdapter
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As vwSuccessPercentageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwSuccessPercentageDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Property Filter() As String
End Interface
