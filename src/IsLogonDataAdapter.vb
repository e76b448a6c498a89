' Reads sLogonDataSet rows unfiltered or filtered by name, password and active flag together, with
' a count taking the same three arguments. Typed and untyped fill overloads sit side by side, and
' Filter is read-write.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IsLogonDataAdapter
	
	Function FillPage(ByVal dataSet As sLogonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As sLogonDataSet) As Integer
	
	Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	''' <summary>
	''' The three filter arguments travel together through GetRecordCount, FillPage and Fill.
	''' blnIsActive is non-nullable, so each call commits to True or False.
	''' </summary>
	Function GetRecordCount(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer
	
	Function FillPage(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer
	
	Property Filter() As String
	
End Interface
