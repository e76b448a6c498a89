' Reads and saves qReferralDataSet rows: an unfiltered count and paged fill, whole-table fills on
' typed or plain datasets, and a Long referralID lookup as Boolean FillByReferralID or Integer
' Fill.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqReferralDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qReferralDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function FillByReferralID(ByVal dataSet As qReferralDataSet, ByVal referralID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qReferralDataSet) As Integer
	
	Function Fill(ByVal dataSet As qReferralDataSet, ByVal referralID As Long) As Integer
	
End Interface
