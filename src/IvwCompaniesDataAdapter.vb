' Reads vwCompaniesDataSet rows unfiltered or by five values at once: code, name, company type, an
' active flag and a show flag. The count, paged fill and full fill take these five in the same
' order, so a pager passes identical arguments to each.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwCompaniesDataAdapter

    Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwCompaniesDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' Three adjacent Strings and two adjacent Booleans mean swapped arguments still compile. Both
    ''' Booleans are non-nullable, so every call fixes blnIsActive and blnShow to True or False.
    ''' </summary>
    Function GetRecordCount(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer

    Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer

    Property Filter() As String

End Interface
