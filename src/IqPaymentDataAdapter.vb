' Gives qPaymentDataSet the same contract shape: Update on a plain DataSet, a record count and
' paged fill over all rows, and the Long paymentID lookup as a Boolean FillByPaymentID or an
' Integer Fill overload.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqPaymentDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qPaymentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function FillByPaymentID(ByVal dataSet As qPaymentDataSet, ByVal paymentID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qPaymentDataSet) As Integer
	
	Function Fill(ByVal dataSet As qPaymentDataSet, ByVal paymentID As Long) As Integer
	
End Interface
