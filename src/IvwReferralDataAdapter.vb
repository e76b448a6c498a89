''' <summary>
''' Declares loading of vwReferralDataSet data with Fill, or with FillPage paged by startRow and
''' maxRows, into the typed set or a plain DataSet. Further typed overloads take a
''' strReferralDescription string, which is also the only argument of GetRecordCount. Filter is
''' read-write.
''' </summary>
Public Interface IvwReferralDataAdapter

    Function FillPage(ByVal dataSet As vwReferralDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwReferralDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strReferralDescription As String) As Integer
    Function FillPage(ByVal dataSet As vwReferralDataSet, ByVal strReferralDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwReferralDataSet, ByVal strReferralDescription As String) As Integer
    Property Filter() As String
End Interface
