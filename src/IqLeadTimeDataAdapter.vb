' Reads and saves qLeadTimeDataSet rows through whole-table fills, FillPage with Integer startRow
' and maxRows, and a lookup by Long leadTimeID that comes either as FillByLeadTimeID returning
' Boolean or as Fill returning Integer.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqLeadTimeDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qLeadTimeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function FillByLeadTimeID(ByVal dataSet As qLeadTimeDataSet, ByVal leadTimeID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qLeadTimeDataSet) As Integer
	
	Function Fill(ByVal dataSet As qLeadTimeDataSet, ByVal leadTimeID As Long) As Integer
	
End Interface
