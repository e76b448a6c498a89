'===============================================================================
' IxStatusDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xStatus" table.
'''</summary>
Public Interface IxStatusDataAdapter
    ''' <summary>
    ''' Accepts any DataSet, while paging requires an xStatusDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xStatusDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Keyed by a Long statusID and returning a Boolean, unlike the Integer-returning Fill with the
    ''' same key.
    ''' </summary>
    Function FillByStatusID(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Boolean
    Function Fill(ByVal dataSet As xStatusDataSet) As Integer
    Function Fill(ByVal dataSet As xStatusDataSet, ByVal statusID As Long) As Integer
End Interface 'IxStatusDataAdapter 
