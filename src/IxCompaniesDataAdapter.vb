'===============================================================================
' IxCompaniesDataAdapter
'===============================================================================

' Imports statements
Imports System
Imports System.Data

'''<summary>
''' Data access class for "xCompanies" table.
'''</summary>
Public Interface IxCompaniesDataAdapter
    ''' <summary>
    ''' Update takes a plain DataSet; the paged and keyed members need an xCompaniesDataSet.
    ''' </summary>
    Function Update(ByVal dataSet As DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As xCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As DataSet) As Integer
    ''' <summary>
    ''' companyTypeID gets a count, a page (key, then startRow and maxRows) and a fill, all taking
    ''' the same Long.
    ''' </summary>
    Function GetRecordCountByCompanyTypeID(ByVal companyTypeID As Long) As Integer
    Function FillPageByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByCompanyTypeID(ByVal dataSet As xCompaniesDataSet, ByVal companyTypeID As Long) As Integer
    ''' <summary>
    ''' Keyed by companyID and returning a Boolean, whereas the Fill overload taking the same Long
    ''' companyID returns an Integer. companyID has no count or page method.
    ''' </summary>
    Function FillByCompanyID(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Boolean
    Function Fill(ByVal dataSet As xCompaniesDataSet) As Integer
    Function Fill(ByVal dataSet As xCompaniesDataSet, ByVal companyID As Long) As Integer
End Interface 'IxCompaniesDataAdapter 
