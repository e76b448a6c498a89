' Covers qStageDataSet with Update on a plain DataSet, unfiltered count and paging, and a Long
' stageID lookup offered as a Boolean FillByStageID or an Integer-returning Fill overload.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqStageDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qStageDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function FillByStageID(ByVal dataSet As qStageDataSet, ByVal stageID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qStageDataSet) As Integer
	
	Function Fill(ByVal dataSet As qStageDataSet, ByVal stageID As Long) As Integer
	
End Interface
