' Reads and saves qTradingNamesDataSet rows in three ways: whole-table and paged fills; a count,
' paged fill and full fill narrowed by the Long companyID; and a lookup by the row's own
' tradingNameID.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqTradingNamesDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qTradingNamesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
	
	Function FillPageByCompanyID(ByVal dataSet As qTradingNamesDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByCompanyID(ByVal dataSet As qTradingNamesDataSet, ByVal companyID As Long) As Integer
	
	''' <summary>
	''' FillByCompanyID above returns Integer and filters on a company, while this lookup by the
	''' trading name's own key returns Boolean.
	''' </summary>
	Function FillByTradingNameID(ByVal dataSet As qTradingNamesDataSet, ByVal tradingNameID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qTradingNamesDataSet) As Integer
	
	Function Fill(ByVal dataSet As qTradingNamesDataSet, ByVal tradingNameID As Long) As Integer
	
End Interface
