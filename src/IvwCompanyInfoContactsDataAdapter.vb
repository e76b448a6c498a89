' Reads vwCompanyInfoContactsDataSet rows unfiltered or by an Integer company ID and a Boolean
' active flag, with a count taking the same pair. Typed and untyped overloads exist for the
' unfiltered fills, and Filter is read-write.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwCompanyInfoContactsDataAdapter

    Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' intCompanyID is Integer, so a Long key from the q adapters must be narrowed first, and
    ''' values above 2147483647 do not fit. blnActive cannot be left unset.
    ''' </summary>
    Function GetRecordCount(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer

    Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer

    Property Filter() As String

End Interface
