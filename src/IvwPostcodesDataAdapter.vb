''' <summary>
''' Declares Fill, and FillPage paged by startRow and maxRows, for either vwPostcodesDataSet or a
''' plain DataSet. Further typed overloads put a strPostcodeNumber string before the paging
''' arguments, and GetRecordCount takes that string alone. Filter is a read-write string property.
''' </summary>
Public Interface IvwPostcodesDataAdapter

    Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwPostcodesDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strPostcodeNumber As String) As Integer
    Function FillPage(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwPostcodesDataSet, ByVal strPostcodeNumber As String) As Integer
    Property Filter() As String
End Interface
