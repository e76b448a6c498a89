' Reads vwAddressDataSet rows, unfiltered or by an Integer intCompanyID, with GetRecordCount
' taking that same ID so callers can size pages before FillPage. There is no unfiltered count and
' no Update, and Filter is read-write.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwAddressDataAdapter

    Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwAddressDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' intCompanyID is Integer, not Long as in the q adapters, so a company key above 2147483647
    ''' cannot be passed here.
    ''' </summary>
    Function GetRecordCount(ByVal intCompanyID As Integer) As Integer

    Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer) As Integer

    Property Filter() As String

End Interface
