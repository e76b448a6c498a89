'===============================================================================
' IxPrivilegesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xPrivileges" table.
'''</summary>
Public Interface IxPrivilegesDataAdapter
    ''' <summary>
    ''' Update takes a plain DataSet; paging needs an xPrivilegesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xPrivilegesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Boolean-returning form keyed by a Long privilegeID, beside the Fill overload with the same
    ''' argument that returns an Integer.
    ''' </summary>
    Function FillByPrivilegeID(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Boolean
    Function Fill(ByVal dataSet As xPrivilegesDataSet) As Integer
    Function Fill(ByVal dataSet As xPrivilegesDataSet, ByVal privilegeID As Long) As Integer
End Interface 'IxPrivilegesDataAdapter 
