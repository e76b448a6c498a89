''' <summary>
''' Declares Fill, and FillPage paged by startRow and maxRows, for vwSuburbsDataSet or a plain
''' DataSet. The typed overloads may take a strSuburb string first, the sole argument of
''' GetRecordCount. Filter is a read-write string property.
''' </summary>
Public Interface IvwSuburbsDataAdapter

    Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwSuburbsDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strSuburb As String) As Integer
    Function FillPage(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwSuburbsDataSet, ByVal strSuburb As String) As Integer
    Property Filter() As String
End Interface
