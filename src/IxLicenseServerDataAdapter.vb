'===============================================================================
' IxLicenseServerDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xLicenseServer" table.
'''</summary>
Public Interface IxLicenseServerDataAdapter
    ''' <summary>
    ''' Any DataSet is accepted here, but FillPage requires an xLicenseServerDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xLicenseServerDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' The key is a String licenseServerKey, not a Long. This form returns a Boolean, while the
    ''' Fill overload taking the same string returns an Integer.
    ''' </summary>
    Function FillByLicenseServerKey(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Boolean
    Function Fill(ByVal dataSet As xLicenseServerDataSet) As Integer
    Function Fill(ByVal dataSet As xLicenseServerDataSet, ByVal licenseServerKey As String) As Integer
End Interface 'IxLicenseServerDataAdapter 
