'===============================================================================
' IxAddressesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xAddresses" table.
'''</summary>
Public Interface IxAddressesDataAdapter
    ''' <summary>
    ''' Update and the plain Fill(DataSet) accept any DataSet, but every paged or keyed method here
    ''' needs an xAddressesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Takes no argument, matching the unkeyed FillPage that follows; each foreign key below has
    ''' its own count method.
    ''' </summary>
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xAddressesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' Six Long keys each get the same trio in this order: a count taking only the key, a page
    ''' taking the key then startRow and maxRows, and a fill taking the key. The keys are CompanyID,
    ''' CountryID, SuburbID, StateID, AddressTypeID and PostcodeID.
    ''' </summary>
    Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
    Function FillPageByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByCompanyID(ByVal dataSet As xAddressesDataSet, ByVal companyID As Long) As Integer
    Function GetRecordCountByCountryID(ByVal countryID As Long) As Integer
    Function FillPageByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByCountryID(ByVal dataSet As xAddressesDataSet, ByVal countryID As Long) As Integer
    Function GetRecordCountBySuburbID(ByVal suburbID As Long) As Integer
    Function FillPageBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillBySuburbID(ByVal dataSet As xAddressesDataSet, ByVal suburbID As Long) As Integer
    Function GetRecordCountByStateID(ByVal stateID As Long) As Integer
    Function FillPageByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByStateID(ByVal dataSet As xAddressesDataSet, ByVal stateID As Long) As Integer
    Function GetRecordCountByAddressTypeID(ByVal addressTypeID As Long) As Integer
    Function FillPageByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByAddressTypeID(ByVal dataSet As xAddressesDataSet, ByVal addressTypeID As Long) As Integer
    Function GetRecordCountByPostcodeID(ByVal postcodeID As Long) As Integer
    Function FillPageByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByPostcodeID(ByVal dataSet As xAddressesDataSet, ByVal postcodeID As Long) As Integer
    ''' <summary>
    ''' The addressID lookup returns a Boolean, whereas the Fill overload below with the same Long
    ''' addressID returns an Integer. No count or page method is keyed by addressID.
    ''' </summary>
    Function FillByAddressID(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Boolean
    ''' <summary>
    ''' Typed unkeyed overload, alongside the plain Fill(DataSet) declared above.
    ''' </summary>
    Function Fill(ByVal dataSet As xAddressesDataSet) As Integer
    Function Fill(ByVal dataSet As xAddressesDataSet, ByVal addressID As Long) As Integer
End Interface 'IxAddressesDataAdapter 
