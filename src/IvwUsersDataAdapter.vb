''' <summary>
''' Declares Fill and FillPage for vwUsersDataSet or a plain DataSet, with FillPage paged by
''' startRow and maxRows. The filtered typed forms take strName, strDescription and a Boolean
''' blnIsActive in that order. GetRecordCount takes those three alone, and the filtered FillPage
''' puts startRow and maxRows after them. Filter is a read-write string.
''' </summary>
Public Interface IvwUsersDataAdapter

    Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwUsersDataSet) As Integer
    Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount(ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
    Function FillPage(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As vwUsersDataSet, ByVal strName As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
    Property Filter() As String
End Interface
