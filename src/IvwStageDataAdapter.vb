''' <summary>
''' Declares Fill, and FillPage paged by startRow and maxRows, for vwStageDataSet or a plain
''' DataSet. The typed overloads may also take a strStageDescription string first, the same lone
''' argument GetRecordCount takes. Filter is a read-write string property.
''' </summary>
Public Interface IvwStageDataAdapter

    Function FillPage(ByVal dataSet As vwStageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwStageDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strStageDescription As String) As Integer
    Function FillPage(ByVal dataSet As vwStageDataSet, ByVal strStageDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwStageDataSet, ByVal strStageDescription As String) As Integer
    Property Filter() As String
End Interface
