' Reads vwAttachmentDataSet rows unfiltered or narrowed by an Integer intForeignID. It uses the
' same count, page and fill trio and the same untyped overloads as IsAttachmentDataAdapter, but
' fills a different dataset type.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwAttachmentDataAdapter

    Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwAttachmentDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' No unfiltered GetRecordCount is declared, so paging through all rows without the foreign ID
    ''' has no matching count here.
    ''' </summary>
    Function GetRecordCount(ByVal intForeignID As Integer) As Integer

    Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal intForeignID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwAttachmentDataSet, ByVal intForeignID As Integer) As Integer

    Property Filter() As String

End Interface
