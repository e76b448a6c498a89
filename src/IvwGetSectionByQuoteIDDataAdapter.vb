' Reads vwGetSectionByQuoteIDDataSet rows unfiltered or by a Long lngQuoteID, with a count on that
' ID so a pager can size its pages first. Typed and plain DataSet overloads serve the unfiltered
' fills.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwGetSectionByQuoteIDDataAdapter
	
	Function FillPage(ByVal dataSet As vwGetSectionByQuoteIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As vwGetSectionByQuoteIDDataSet) As Integer
	
	Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	''' <summary>
	''' lngQuoteID is Long, matching the quoteID parameters of the q adapters, so the same value can
	''' feed both without narrowing.
	''' </summary>
	Function GetRecordCount(ByVal lngQuoteID As Long) As Integer
	
	Function FillPage(ByVal dataSet As vwGetSectionByQuoteIDDataSet, ByVal lngQuoteID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As vwGetSectionByQuoteIDDataSet, ByVal lngQuoteID As Long) As Integer
	
	Property Filter() As String
	
End Interface
