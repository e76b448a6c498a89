' Declares how qQuoteDataSet rows are read and saved. Besides whole-table, paged and by-quoteID
' fills, it offers seven Long foreign keys, each with its own count, paged fill and full fill. No
' method takes two keys at once, so narrowing by, say, stage and referral together cannot be done
' in one call here.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqQuoteDataAdapter
	''' <summary>
	''' Update takes the plain System.Data.DataSet, while the keyed fills take qQuoteDataSet, so
	''' saving does not require the typed dataset at compile time.
	''' </summary>
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qQuoteDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCountByTradingNameID(ByVal tradingNameID As Long) As Integer
	
	''' <summary>
	''' Example: if GetRecordCountByTradingNameID reports 12 and maxRows is 10, two
	''' FillPageByTradingNameID calls cover the matches, and the second holds the remaining 2.
	''' </summary>
	Function FillPageByTradingNameID(ByVal dataSet As qQuoteDataSet, ByVal tradingNameID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByTradingNameID(ByVal dataSet As qQuoteDataSet, ByVal tradingNameID As Long) As Integer
	
	Function GetRecordCountByPaymentID(ByVal paymentID As Long) As Integer
	
	Function FillPageByPaymentID(ByVal dataSet As qQuoteDataSet, ByVal paymentID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByPaymentID(ByVal dataSet As qQuoteDataSet, ByVal paymentID As Long) As Integer
	
	Function GetRecordCountByReferralID(ByVal referralID As Long) As Integer
	
	Function FillPageByReferralID(ByVal dataSet As qQuoteDataSet, ByVal referralID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByReferralID(ByVal dataSet As qQuoteDataSet, ByVal referralID As Long) As Integer
	
	Function GetRecordCountByStageID(ByVal stageID As Long) As Integer
	
	Function FillPageByStageID(ByVal dataSet As qQuoteDataSet, ByVal stageID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByStageID(ByVal dataSet As qQuoteDataSet, ByVal stageID As Long) As Integer
	
	''' <summary>
	''' The customer-company key and the two contact keys keep their long prefixed names. The
	''' employee-contact and customer-contact keys have separate method sets, so filtering on both
	''' IDs takes two calls.
	''' </summary>
	Function GetRecordCountByqQuoteCustomerCompanyCompanyID(ByVal qQuoteCustomerCompanyCompanyID As Long) As Integer
	
	Function FillPageByqQuoteCustomerCompanyCompanyID(ByVal dataSet As qQuoteDataSet, ByVal qQuoteCustomerCompanyCompanyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByqQuoteCustomerCompanyCompanyID(ByVal dataSet As qQuoteDataSet, ByVal qQuoteCustomerCompanyCompanyID As Long) As Integer
	
	Function GetRecordCountByqEmployeeContactContactID(ByVal qEmployeeContactContactID As Long) As Integer
	
	Function FillPageByqEmployeeContactContactID(ByVal dataSet As qQuoteDataSet, ByVal qEmployeeContactContactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByqEmployeeContactContactID(ByVal dataSet As qQuoteDataSet, ByVal qEmployeeContactContactID As Long) As Integer
	
	Function GetRecordCountByqCustomerContactContactID(ByVal qCustomerContactContactID As Long) As Integer
	
	Function FillPageByqCustomerContactContactID(ByVal dataSet As qQuoteDataSet, ByVal qCustomerContactContactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByqCustomerContactContactID(ByVal dataSet As qQuoteDataSet, ByVal qCustomerContactContactID As Long) As Integer
	
	''' <summary>
	''' The foreign-key fills return Integer, but this lookup by the quote's own key returns
	''' Boolean; Fill(dataSet, quoteID) below takes the same key and returns Integer instead.
	''' </summary>
	Function FillByQuoteID(ByVal dataSet As qQuoteDataSet, ByVal quoteID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qQuoteDataSet) As Integer
	
	Function Fill(ByVal dataSet As qQuoteDataSet, ByVal quoteID As Long) As Integer
	
End Interface
