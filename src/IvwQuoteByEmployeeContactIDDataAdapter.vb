''' <summary>
''' Declares Fill and FillPage, with FillPage paged by startRow and maxRows, for
''' vwQuoteByEmployeeContactIDDataSet or a plain DataSet. The filtered typed forms take
''' strContactFirstName, dtStartDate and dtEndDate in that order. GetRecordCount takes exactly those
''' three, and FillPage appends startRow and maxRows after them. Filter is a read-write string.
''' </summary>
Public Interface IvwQuoteByEmployeeContactIDDataAdapter

    Function FillPage(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strContactFirstName As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date) As Integer
    Function FillPage(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet, ByVal strContactFirstName As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteByEmployeeContactIDDataSet, ByVal strContactFirstName As String, ByVal dtStartDate As Date, ByVal dtEndDate As Date) As Integer
    Property Filter() As String
End Interface
