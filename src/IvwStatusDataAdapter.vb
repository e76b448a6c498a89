''' <summary>
''' Declares Fill and FillPage for vwStatusDataSet or a plain DataSet, with FillPage taking startRow
''' and maxRows. Typed overloads add a strStatus string before those, and GetRecordCount takes
''' strStatus alone. Filter is a read-write string.
''' </summary>
Public Interface IvwStatusDataAdapter

    Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwStatusDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strStatus As String) As Integer
    Function FillPage(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwStatusDataSet, ByVal strStatus As String) As Integer
    Property Filter() As String
End Interface
