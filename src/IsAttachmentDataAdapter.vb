' Reads sAttachmentDataSet rows, unfiltered or by an Integer intForeignID, through a count, a
' paged fill and a full fill. Untyped DataSet overloads serve callers that hold a plain DataSet,
' and there is no Update, only a read-write Filter.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IsAttachmentDataAdapter
	
	Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As sAttachmentDataSet) As Integer
	
	Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	''' <summary>
	''' intForeignID is Integer while the q adapters key on Long, so a Long ID above 2147483647
	''' cannot be narrowed into it, and under Option Strict On the conversion must be explicit.
	''' </summary>
	Function GetRecordCount(ByVal intForeignID As Integer) As Integer
	
	Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer) As Integer
	
	Property Filter() As String
	
End Interface
