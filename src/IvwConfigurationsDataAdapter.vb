' Reads vwConfigurationsDataSet rows unfiltered or by three strings (strKey, strValue and strPC),
' passed in that order to the count, the paged fill and the full fill. Untyped overloads cover the
' unfiltered case.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwConfigurationsDataAdapter

    Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwConfigurationsDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' All three filter arguments are Strings, so a wrong order still compiles; keep strKey,
    ''' strValue, strPC in each of the three calls.
    ''' </summary>
    Function GetRecordCount(ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer

    Function FillPage(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwConfigurationsDataSet, ByVal strKey As String, ByVal strValue As String, ByVal strPC As String) As Integer

    Property Filter() As String

End Interface
