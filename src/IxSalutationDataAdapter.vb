'===============================================================================
' IxSalutationDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xSalutation" table.
'''</summary>
Public Interface IxSalutationDataAdapter
    ''' <summary>
    ''' Any DataSet can be passed here, not only an xSalutationDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xSalutationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Returns a Boolean for a Long salutationID, while the last Fill overload with that key
    ''' returns an Integer.
    ''' </summary>
    Function FillBySalutationID(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Boolean
    Function Fill(ByVal dataSet As xSalutationDataSet) As Integer
    Function Fill(ByVal dataSet As xSalutationDataSet, ByVal salutationID As Long) As Integer
End Interface 'IxSalutationDataAdapter 
