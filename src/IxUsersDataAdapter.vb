'===============================================================================
' IxUsersDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xUsers" table.
'''</summary>
Public Interface IxUsersDataAdapter
    ''' <summary>
    ''' Accepts any DataSet, while the paged and keyed members need an xUsersDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xUsersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' privilegeID is the one foreign key here with a full trio: a count taking only the Long key,
    ''' a page taking it before startRow and maxRows, and a fill.
    ''' </summary>
    Function GetRecordCountByPrivilegeID(ByVal privilegeID As Long) As Integer
    Function FillPageByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByPrivilegeID(ByVal dataSet As xUsersDataSet, ByVal privilegeID As Long) As Integer
    ''' <summary>
    ''' The userID lookup returns a Boolean, whereas the last Fill overload with the same Long
    ''' userID returns an Integer. userID has no count or page method.
    ''' </summary>
    Function FillByUserID(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Boolean
    Function Fill(ByVal dataSet As xUsersDataSet) As Integer
    Function Fill(ByVal dataSet As xUsersDataSet, ByVal userID As Long) As Integer
End Interface 'IxUsersDataAdapter 
