'===============================================================================
' IxPostcodesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xPostcodes" table.
'''</summary>
Public Interface IxPostcodesDataAdapter
    ''' <summary>
    ''' Accepts any DataSet, while FillPage requires an xPostcodesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xPostcodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Returns a Boolean for a Long postcodeID, whereas the final Fill overload, given the same
    ''' key, returns an Integer.
    ''' </summary>
    Function FillByPostcodeID(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Boolean
    Function Fill(ByVal dataSet As xPostcodesDataSet) As Integer
    Function Fill(ByVal dataSet As xPostcodesDataSet, ByVal postcodeID As Long) As Integer
End Interface 'IxPostcodesDataAdapter 
