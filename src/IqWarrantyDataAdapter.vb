' Reads and saves qWarrantyDataSet rows: Update on a plain DataSet, an unfiltered count with paged
' fill, and a Long warrantyID lookup as Boolean FillByWarrantyID or Integer Fill.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqWarrantyDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qWarrantyDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function FillByWarrantyID(ByVal dataSet As qWarrantyDataSet, ByVal warrantyID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qWarrantyDataSet) As Integer
	
	Function Fill(ByVal dataSet As qWarrantyDataSet, ByVal warrantyID As Long) As Integer
	
End Interface
