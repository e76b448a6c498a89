' Reads vwAddressTypesDataSet rows unfiltered or by a strAddressType string, pairing a count with
' paged and full fills on that string. Typed and plain DataSet overloads exist for the unfiltered
' fills only.
Option Strict On 
Option Explicit On 

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwAddressTypesDataAdapter

    Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwAddressTypesDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' The count takes the same strAddressType as the fills; a count taken with one string will not
    ''' match pages fetched with another.
    ''' </summary>
    Function GetRecordCount(ByVal strAddressType As String) As Integer

    Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String) As Integer

    Property Filter() As String

End Interface
