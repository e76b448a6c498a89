'===============================================================================
' IxAttachmentDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xAttachment" table.
'''</summary>
Public Interface IxAttachmentDataAdapter
    ''' <summary>
    ''' Accepts any DataSet, while the page and keyed fills require an xAttachmentDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' attachmentTypeID is the one Long key with a full trio here: a count, a page taking the key
    ''' before startRow and maxRows, and a fill.
    ''' </summary>
    Function GetRecordCountByAttachmentTypeID(ByVal attachmentTypeID As Long) As Integer
    Function FillPageByAttachmentTypeID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByAttachmentTypeID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentTypeID As Long) As Integer
    ''' <summary>
    ''' Keyed by attachmentID and returning a Boolean; the last Fill overload takes the same Long
    ''' but returns an Integer, and neither has a count or page form.
    ''' </summary>
    Function FillByAttachmentID(ByVal dataSet As xAttachmentDataSet, ByVal attachmentID As Long) As Boolean
    Function Fill(ByVal dataSet As xAttachmentDataSet) As Integer
    Function Fill(ByVal dataSet As xAttachmentDataSet, ByVal attachmentID As Long) As Integer
End Interface 'IxAttachmentDataAdapter 
