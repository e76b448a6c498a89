''' <summary>
''' Declares Fill, and FillPage paged by startRow and maxRows, for vwQuoteDataSet or a plain
''' DataSet. The filtered typed forms take seven criteria in a fixed order: strQuoteNo, strCustomer,
''' strCustomerFirstName, strCustomerLastName, strStage, then the dtFrom and dtTo dates.
''' GetRecordCount takes those same seven in the same order, and the filtered FillPage adds startRow
''' and maxRows after them. Filter is a read-write string.
''' </summary>
Public Interface IvwQuoteDataAdapter

    Function FillPage(ByVal dataSet As vwQuoteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strQuoteNo As String, ByVal strCustomer As String, ByVal strCustomerFirstName As String, ByVal strCustomerLastName As String, ByVal strStage As String, ByVal dtFrom As Date, ByVal dtTo As Date) As Integer
    Function FillPage(ByVal dataSet As vwQuoteDataSet, ByVal strQuoteNo As String, ByVal strCustomer As String, ByVal strCustomerFirstName As String, ByVal strCustomerLastName As String, ByVal strStage As String, ByVal dtFrom As Date, ByVal dtTo As Date, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwQuoteDataSet, ByVal strQuoteNo As String, ByVal strCustomer As String, ByVal strCustomerFirstName As String, ByVal strCustomerLastName As String, ByVal strStage As String, ByVal dtFrom As Date, ByVal dtTo As Date) As Integer
    Property Filter() As String
End Interface
