' Reads vwItemTypeDataSet rows with no filter parameters: GetRecordCount is unparameterised, and
' the typed and untyped Fill and FillPage overloads take only the dataset and paging values.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwItemTypeDataAdapter

    Function GetRecordCount() As Integer

    Function FillPage(ByVal dataSet As vwItemTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwItemTypeDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    Property Filter() As String

End Interface
