'===============================================================================
' IxDepartmentDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xDepartment" table.
'''</summary>
Public Interface IxDepartmentDataAdapter
    ''' <summary>
    ''' Accepts any DataSet, not only an xDepartmentDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xDepartmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Returns a Boolean for a Long departmentID, whereas the last Fill overload, given the same
    ''' departmentID, returns an Integer.
    ''' </summary>
    Function FillByDepartmentID(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Boolean
    Function Fill(ByVal dataSet As xDepartmentDataSet) As Integer
    Function Fill(ByVal dataSet As xDepartmentDataSet, ByVal departmentID As Long) As Integer
End Interface 'IxDepartmentDataAdapter 
