' Reads and saves qQuoteFollowupDataSet rows in three ways: whole-table and paged fills; a count,
' paged fill and full fill narrowed by the Long quoteID; and a lookup by the row's own
' quoteFollowupID.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqQuoteFollowupDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qQuoteFollowupDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	''' <summary>
	''' Pair this count with FillPageByQuoteID for the same quoteID; a count taken for one quote
	''' does not size another quote's pages.
	''' </summary>
	Function GetRecordCountByQuoteID(ByVal quoteID As Long) As Integer
	
	Function FillPageByQuoteID(ByVal dataSet As qQuoteFollowupDataSet, ByVal quoteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByQuoteID(ByVal dataSet As qQuoteFollowupDataSet, ByVal quoteID As Long) As Integer
	
	''' <summary>
	''' FillByQuoteID above returns Integer, while this lookup by the follow-up's own key returns
	''' Boolean.
	''' </summary>
	Function FillByQuoteFollowupID(ByVal dataSet As qQuoteFollowupDataSet, ByVal quoteFollowupID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qQuoteFollowupDataSet) As Integer
	
	Function Fill(ByVal dataSet As qQuoteFollowupDataSet, ByVal quoteFollowupID As Long) As Integer
	
End Interface
