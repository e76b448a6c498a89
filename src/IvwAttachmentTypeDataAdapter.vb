' Reads vwAttachmentTypeDataSet rows either unfiltered or by a description string, with a count
' taking that same string. The filtered fills accept only the typed dataset, while the unfiltered
' ones also accept a plain System.Data.DataSet.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwAttachmentTypeDataAdapter

    Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwAttachmentTypeDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' Example: to page a description-filtered list with maxRows 25, call this count with the
    ''' description; a result of 60 means 3 FillPage calls with the same string.
    ''' </summary>
    Function GetRecordCount(ByVal strAttachmentTypeDescription As String) As Integer

    Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String) As Integer

    Property Filter() As String

End Interface
