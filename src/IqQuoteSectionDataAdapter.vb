' Declares saving through Update and reading qQuoteSectionDataSet rows by whole table, by page
' with Integer startRow and maxRows, or by Long quoteSectionID. For that key, FillByQuoteSectionID
' reports a Boolean and Fill reports an Integer.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqQuoteSectionDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qQuoteSectionDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function FillByQuoteSectionID(ByVal dataSet As qQuoteSectionDataSet, ByVal quoteSectionID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qQuoteSectionDataSet) As Integer
	
	Function Fill(ByVal dataSet As qQuoteSectionDataSet, ByVal quoteSectionID As Long) As Integer
	
End Interface
