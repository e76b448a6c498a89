'===============================================================================
' IxDefaultsDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xDefaults" table.
'''</summary>
Public Interface IxDefaultsDataAdapter
    ''' <summary>
    ''' Any DataSet can be passed, while FillPage needs an xDefaultsDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Boolean-returning lookup by Long defaultID, beside the Fill overload that takes the same key
    ''' but returns an Integer.
    ''' </summary>
    Function FillByDefaultID(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Boolean
    Function Fill(ByVal dataSet As xDefaultsDataSet) As Integer
    Function Fill(ByVal dataSet As xDefaultsDataSet, ByVal defaultID As Long) As Integer
End Interface 'IxDefaultsDataAdapter 
