' Reads vwLicensesDataSet rows unfiltered or by strKey and strValue, with the count, paged fill
' and full fill all taking that pair in the same order. No Update is declared.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwLicensesDataAdapter
	
	Function FillPage(ByVal dataSet As vwLicensesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As vwLicensesDataSet) As Integer
	
	Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	''' <summary>
	''' strKey and strValue are both Strings, so swapping them compiles; the count must receive the
	''' same pair as the FillPage calls it sizes.
	''' </summary>
	Function GetRecordCount(ByVal strKey As String, ByVal strValue As String) As Integer
	
	Function FillPage(ByVal dataSet As vwLicensesDataSet, ByVal strKey As String, ByVal strValue As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As vwLicensesDataSet, ByVal strKey As String, ByVal strValue As String) As Integer
	
	Property Filter() As String
	
End Interface
