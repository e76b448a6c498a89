' Reads and saves qQuoteItemDataSet rows. Four Long keys (qLeadLeadTimeID, quoteID, quoteSectionID
' and itemID) each get a count, a paged fill and a full fill. The row's own quoteItemID has a
' Boolean lookup plus an Integer Fill overload.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqQuoteItemDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qQuoteItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCountByqLeadLeadTimeID(ByVal qLeadLeadTimeID As Long) As Integer
	
	Function FillPageByqLeadLeadTimeID(ByVal dataSet As qQuoteItemDataSet, ByVal qLeadLeadTimeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	''' <summary>
	''' The lead-time key is named qLeadLeadTimeID here but leadTimeID in IqItemDataAdapter, so code
	''' moving between the two must use each interface's own method names.
	''' </summary>
	Function FillByqLeadLeadTimeID(ByVal dataSet As qQuoteItemDataSet, ByVal qLeadLeadTimeID As Long) As Integer
	
	Function GetRecordCountByQuoteID(ByVal quoteID As Long) As Integer
	
	Function FillPageByQuoteID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByQuoteID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteID As Long) As Integer
	
	Function GetRecordCountByQuoteSectionID(ByVal quoteSectionID As Long) As Integer
	
	Function FillPageByQuoteSectionID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	''' <summary>
	''' No method takes both quoteID and quoteSectionID; each filter has its own count, page and
	''' fill.
	''' </summary>
	Function FillByQuoteSectionID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteSectionID As Long) As Integer
	
	Function GetRecordCountByItemID(ByVal itemID As Long) As Integer
	
	Function FillPageByItemID(ByVal dataSet As qQuoteItemDataSet, ByVal itemID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByItemID(ByVal dataSet As qQuoteItemDataSet, ByVal itemID As Long) As Integer
	
	''' <summary>
	''' FillByItemID above takes itemID as a foreign key and returns Integer, whereas this lookup by
	''' quoteItemID returns Boolean. The two are not interchangeable despite similar names.
	''' </summary>
	Function FillByQuoteItemID(ByVal dataSet As qQuoteItemDataSet, ByVal quoteItemID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qQuoteItemDataSet) As Integer
	
	Function Fill(ByVal dataSet As qQuoteItemDataSet, ByVal quoteItemID As Long) As Integer
	
End Interface
