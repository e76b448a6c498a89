' Reads vwGetQuoteItemBySectionIDDataSet rows unfiltered or by a Long lngSectionID, with a count
' on that same ID. Several vw contracts take Integer IDs, but this one takes Long, so q-adapter
' keys pass straight through.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwGetQuoteItemBySectionIDDataAdapter

    Function FillPage(ByVal dataSet As vwGetQuoteItemBySectionIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwGetQuoteItemBySectionIDDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' GetRecordCount requires the section ID, and no unfiltered count is declared, so paging the
    ''' unfiltered fill has no matching total.
    ''' </summary>
    Function GetRecordCount(ByVal lngSectionID As Long) As Integer

    Function FillPage(ByVal dataSet As vwGetQuoteItemBySectionIDDataSet, ByVal lngSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwGetQuoteItemBySectionIDDataSet, ByVal lngSectionID As Long) As Integer

    Property Filter() As String

End Interface
