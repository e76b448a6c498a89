' Reads vwItemDataSet rows unfiltered or by item code, description and supplier, with the count
' taking the same three strings in the same order. Unfiltered fills accept a typed or a plain
' DataSet.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwItemDataAdapter

    Function FillPage(ByVal dataSet As vwItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwItemDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' All three filters are Strings, so a misordered call compiles. Unlike the count in
    ''' IvwItemByItemCodeDataAdapter, this one also takes description and supplier.
    ''' </summary>
    Function GetRecordCount(ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String) As Integer

    Function FillPage(ByVal dataSet As vwItemDataSet, ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwItemDataSet, ByVal strItemCode As String, ByVal strItemDescription As String, ByVal strSupplier As String) As Integer

    Property Filter() As String

End Interface
