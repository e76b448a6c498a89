'===============================================================================
' IxLicensesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xLicenses" table.
'''</summary>
Public Interface IxLicensesDataAdapter
    ''' <summary>
    ''' Takes a plain DataSet, so the argument need not be an xLicensesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Keyed by a String licenseKey and returning a Boolean; the last Fill overload takes that
    ''' string and returns an Integer.
    ''' </summary>
    Function FillByLicenseKey(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Boolean
    Function Fill(ByVal dataSet As xLicensesDataSet) As Integer
    Function Fill(ByVal dataSet As xLicensesDataSet, ByVal licenseKey As String) As Integer
End Interface 'IxLicensesDataAdapter 
