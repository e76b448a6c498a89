' Reads vwLeadTimeDataSet rows without filter parameters, pairing a bare GetRecordCount with typed
' and untyped Fill and FillPage overloads and a read-write Filter.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwLeadTimeDataAdapter

    Function GetRecordCount() As Integer

    Function FillPage(ByVal dataSet As vwLeadTimeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwLeadTimeDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    Property Filter() As String

End Interface
