' Reads vwItemByItemCodeDataSet rows unfiltered or by a single strItemCode, with the count, paged
' fill and full fill all taking that code. Filter is read-write, and no Update is declared.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwItemByItemCodeDataAdapter

    Function FillPage(ByVal dataSet As vwItemByItemCodeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwItemByItemCodeDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' The count uses the same strItemCode as the fills, so it can be checked before any fill to
    ''' learn how many rows the code matches.
    ''' </summary>
    Function GetRecordCount(ByVal strItemCode As String) As Integer

    Function FillPage(ByVal dataSet As vwItemByItemCodeDataSet, ByVal strItemCode As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwItemByItemCodeDataSet, ByVal strItemCode As String) As Integer

    Property Filter() As String

End Interface
