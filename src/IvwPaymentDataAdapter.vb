''' <summary>
''' Declares how vwPaymentDataSet data is loaded. Fill loads it and FillPage loads it paged by
''' startRow and maxRows, each into either the typed set or a plain DataSet. The typed forms can
''' also take a strPaymentDescription string, which is the only argument GetRecordCount takes.
''' Filter is a read-write string.
''' </summary>
Public Interface IvwPaymentDataAdapter

    Function FillPage(ByVal dataSet As vwPaymentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwPaymentDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strPaymentDescription As String) As Integer
    Function FillPage(ByVal dataSet As vwPaymentDataSet, ByVal strPaymentDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwPaymentDataSet, ByVal strPaymentDescription As String) As Integer
    Property Filter() As String
End Interface
