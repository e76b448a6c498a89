'===============================================================================
' IxSuburbsDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xSuburbs" table.
'''</summary>
Public Interface IxSuburbsDataAdapter
    ''' <summary>
    ''' Update takes a plain DataSet; FillPage needs an xSuburbsDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xSuburbsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Returns a Boolean for a Long suburbID, while the last Fill overload, given the same
    ''' suburbID, returns an Integer.
    ''' </summary>
    Function FillBySuburbID(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Boolean
    Function Fill(ByVal dataSet As xSuburbsDataSet) As Integer
    Function Fill(ByVal dataSet As xSuburbsDataSet, ByVal suburbID As Long) As Integer
End Interface 'IxSuburbsDataAdapter 
