' Reads vbQuoteItemByEverythingDataSet rows with no filter parameters. GetRecordCount, Fill and
' FillPage each come bare, in typed and untyped DataSet forms, alongside a read-write Filter
' property.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvbQuoteItemByEverythingDataAdapter
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As vbQuoteItemByEverythingDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As vbQuoteItemByEverythingDataSet) As Integer
	
	Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Property Filter() As String
	
End Interface
