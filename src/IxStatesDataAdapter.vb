'===============================================================================
' IxStatesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xStates" table.
'''</summary>
Public Interface IxStatesDataAdapter
    ''' <summary>
    ''' Takes a plain DataSet, though FillPage accepts only an xStatesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xStatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Boolean result for a Long stateID; the Fill overload taking the same key returns an Integer.
    ''' </summary>
    Function FillByStateID(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Boolean
    Function Fill(ByVal dataSet As xStatesDataSet) As Integer
    Function Fill(ByVal dataSet As xStatesDataSet, ByVal stateID As Long) As Integer
End Interface 'IxStatesDataAdapter 
