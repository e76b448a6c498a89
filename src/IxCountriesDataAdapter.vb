'===============================================================================
' IxCountriesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xCountries" table.
'''</summary>
Public Interface IxCountriesDataAdapter
    ''' <summary>
    ''' Takes a plain DataSet, so the argument need not be an xCountriesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xCountriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Returns a Boolean for a Long countryID; the final Fill overload with that key returns an
    ''' Integer.
    ''' </summary>
    Function FillByCountryID(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Boolean
    Function Fill(ByVal dataSet As xCountriesDataSet) As Integer
    Function Fill(ByVal dataSet As xCountriesDataSet, ByVal countryID As Long) As Integer
End Interface 'IxCountriesDataAdapter 
