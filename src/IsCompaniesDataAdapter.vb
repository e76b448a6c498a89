' Reads sCompaniesDataSet rows unfiltered or filtered by a code and a name, with a count taking
' the fills' parameters so pages can be sized first. Untyped DataSet overloads sit beside the
' typed ones, and Filter is the remaining member.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IsCompaniesDataAdapter
	
	Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As sCompaniesDataSet) As Integer
	
	Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	''' <summary>
	''' strCode and strName are adjacent Strings, so swapping them still compiles; keep the same
	''' order in the count, FillPage and Fill calls.
	''' </summary>
	Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer
	
	Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String) As Integer
	
	Property Filter() As String
	
End Interface
