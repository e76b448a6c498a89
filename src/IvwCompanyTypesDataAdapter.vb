' Reads vwCompanyTypesDataSet rows unfiltered or by a company-type string and a show flag, with a
' count on the same pair so pages can be sized before FillPage. No Update is declared.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwCompanyTypesDataAdapter

    Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwCompanyTypesDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' blnShow is a plain Boolean, so every filtered call passes a definite value, and no argument
    ''' value stands for both.
    ''' </summary>
    Function GetRecordCount(ByVal strCompanyType As String, ByVal blnShow As Boolean) As Integer

    Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal strCompanyType As String, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwCompanyTypesDataSet, ByVal strCompanyType As String, ByVal blnShow As Boolean) As Integer

    Property Filter() As String

End Interface
