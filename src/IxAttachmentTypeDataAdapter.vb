'===============================================================================
' IxAttachmentTypeDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xAttachmentType" table.
'''</summary>
Public Interface IxAttachmentTypeDataAdapter
    ''' <summary>
    ''' Takes a plain DataSet, unlike FillPage, which only accepts xAttachmentTypeDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Yields a Boolean for a Long attachmentTypeID, while the final Fill overload with that same
    ''' argument yields an Integer.
    ''' </summary>
    Function FillByAttachmentTypeID(ByVal dataSet As xAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Boolean
    Function Fill(ByVal dataSet As xAttachmentTypeDataSet) As Integer
    Function Fill(ByVal dataSet As xAttachmentTypeDataSet, ByVal attachmentTypeID As Long) As Integer
End Interface 'IxAttachmentTypeDataAdapter 
