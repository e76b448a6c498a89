'===============================================================================
' IxCompanyTypesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xCompanyTypes" table.
'''</summary>
Public Interface IxCompanyTypesDataAdapter
    ''' <summary>
    ''' Any DataSet can be passed here, not only an xCompanyTypesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Returns a Boolean for a Long companyTypeID; the last overload takes the same key and returns
    ''' an Integer.
    ''' </summary>
    Function FillByCompanyTypeID(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Boolean
    Function Fill(ByVal dataSet As xCompanyTypesDataSet) As Integer
    Function Fill(ByVal dataSet As xCompanyTypesDataSet, ByVal companyTypeID As Long) As Integer
End Interface 'IxCompanyTypesDataAdapter 
