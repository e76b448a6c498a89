''' <summary>
''' Declares Fill, and FillPage paged by startRow and maxRows, for vwWarrantyDataSet or a plain
''' DataSet. Typed overloads can take a strWarrantyDescription string first, which is the one
''' argument GetRecordCount takes. Filter is a read-write string property.
''' </summary>
Public Interface IvwWarrantyDataAdapter

    Function FillPage(ByVal dataSet As vwWarrantyDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwWarrantyDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strWarrantyDescription As String) As Integer
    Function FillPage(ByVal dataSet As vwWarrantyDataSet, ByVal strWarrantyDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwWarrantyDataSet, ByVal strWarrantyDescription As String) As Integer
    Property Filter() As String
End Interface
