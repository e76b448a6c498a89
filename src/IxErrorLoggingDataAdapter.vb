'===============================================================================
' IxErrorLoggingDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xErrorLogging" table.
'''</summary>
Public Interface IxErrorLoggingDataAdapter
    ''' <summary>
    ''' Takes a plain DataSet; paging accepts only an xErrorLoggingDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xErrorLoggingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Keyed by a Long logId and returning a Boolean, while the Fill overload with the same logId
    ''' returns an Integer.
    ''' </summary>
    Function FillByLogId(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Boolean
    Function Fill(ByVal dataSet As xErrorLoggingDataSet) As Integer
    Function Fill(ByVal dataSet As xErrorLoggingDataSet, ByVal logId As Long) As Integer
End Interface 'IxErrorLoggingDataAdapter 
