''' <summary>
''' Declares an argument-free GetRecordCount, plus Fill and FillPage (startRow, maxRows) for
''' vwUserContactDataSet or a plain DataSet. No overload takes criteria. Filter is read-write.
''' </summary>
Public Interface IvwUserContactDataAdapter
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As vwUserContactDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwUserContactDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Property Filter() As String
End Interface
