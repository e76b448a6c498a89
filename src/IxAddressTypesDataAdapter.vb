'===============================================================================
' IxAddressTypesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xAddressTypes" table.
'''</summary>
Public Interface IxAddressTypesDataAdapter
    ''' <summary>
    ''' Takes a plain DataSet, so the argument need not be an xAddressTypesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Returns a Boolean, while the last Fill overload takes the same Long addressTypeID and
    ''' returns an Integer instead.
    ''' </summary>
    Function FillByAddressTypeID(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Boolean
    Function Fill(ByVal dataSet As xAddressTypesDataSet) As Integer
    Function Fill(ByVal dataSet As xAddressTypesDataSet, ByVal addressTypeID As Long) As Integer
End Interface 'IxAddressTypesDataAdapter 
