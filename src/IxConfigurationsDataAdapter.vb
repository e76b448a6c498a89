'===============================================================================
' IxConfigurationsDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xConfigurations" table.
'''</summary>
Public Interface IxConfigurationsDataAdapter
    ''' <summary>
    ''' Takes a plain DataSet, while paging requires an xConfigurationsDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xConfigurationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Keyed by a String configurationKey rather than a Long. It returns a Boolean, whereas the
    ''' Fill overload taking the same string returns an Integer.
    ''' </summary>
    Function FillByConfigurationKey(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Boolean
    Function Fill(ByVal dataSet As xConfigurationsDataSet) As Integer
    Function Fill(ByVal dataSet As xConfigurationsDataSet, ByVal configurationKey As String) As Integer
End Interface 'IxConfigurationsDataAdapter 
