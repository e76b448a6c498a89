'===============================================================================
' IxContactsDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xContacts" table.
'''</summary>
Public Interface IxContactsDataAdapter
    ''' <summary>
    ''' Update accepts any DataSet, while every paged or keyed member needs an xContactsDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Takes no argument and matches the unkeyed FillPage; each foreign key below carries its own
    ''' count.
    ''' </summary>
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Three Long keys, DepartmentID, SalutationID and CompanyID, each get a count taking only the
    ''' key, a page taking the key then startRow and maxRows, and a fill taking the key, in that
    ''' order.
    ''' </summary>
    Function GetRecordCountByDepartmentID(ByVal departmentID As Long) As Integer
    Function FillPageByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByDepartmentID(ByVal dataSet As xContactsDataSet, ByVal departmentID As Long) As Integer
    Function GetRecordCountBySalutationID(ByVal salutationID As Long) As Integer
    Function FillPageBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillBySalutationID(ByVal dataSet As xContactsDataSet, ByVal salutationID As Long) As Integer
    Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
    Function FillPageByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByCompanyID(ByVal dataSet As xContactsDataSet, ByVal companyID As Long) As Integer
    ''' <summary>
    ''' The contactID lookup returns a Boolean, while the last Fill overload with the same Long
    ''' contactID returns an Integer. contactID has no count or page method.
    ''' </summary>
    Function FillByContactID(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Boolean
    Function Fill(ByVal dataSet As xContactsDataSet) As Integer
    Function Fill(ByVal dataSet As xContactsDataSet, ByVal contactID As Long) As Integer
End Interface 'IxContactsDataAdapter 
