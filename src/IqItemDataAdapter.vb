' Declares how qItemDataSet rows are read and saved: whole-table and paged fills, a lookup by the
' row's own itemID, and four Long foreign keys (item type, lead time, warranty, company). Each
' foreign key comes as a count, a paged fill and a full fill, so a pager calls the count for a key
' first and then FillPage with that same key.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqItemDataAdapter
	''' <summary>
	''' Update accepts the untyped System.Data.DataSet, so the compiler lets any dataset through
	''' here, not just a qItemDataSet.
	''' </summary>
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qItemDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCountByItemTypeID(ByVal itemTypeID As Long) As Integer
	
	''' <summary>
	''' Example: if GetRecordCountByItemTypeID returns 45 and maxRows is 20, a pager needs 3
	''' FillPageByItemTypeID calls (45 / 20 rounded up), with 5 rows left for the last.
	''' </summary>
	Function FillPageByItemTypeID(ByVal dataSet As qItemDataSet, ByVal itemTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByItemTypeID(ByVal dataSet As qItemDataSet, ByVal itemTypeID As Long) As Integer
	
	Function GetRecordCountByLeadTimeID(ByVal leadTimeID As Long) As Integer
	
	Function FillPageByLeadTimeID(ByVal dataSet As qItemDataSet, ByVal leadTimeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByLeadTimeID(ByVal dataSet As qItemDataSet, ByVal leadTimeID As Long) As Integer
	
	Function GetRecordCountByWarrantyID(ByVal warrantyID As Long) As Integer
	
	Function FillPageByWarrantyID(ByVal dataSet As qItemDataSet, ByVal warrantyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByWarrantyID(ByVal dataSet As qItemDataSet, ByVal warrantyID As Long) As Integer
	
	Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
	
	Function FillPageByCompanyID(ByVal dataSet As qItemDataSet, ByVal companyID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByCompanyID(ByVal dataSet As qItemDataSet, ByVal companyID As Long) As Integer
	
	''' <summary>
	''' This key lookup returns Boolean, while Fill(dataSet, itemID) below takes the same key and
	''' returns Integer; choose by whether the caller tests a flag or a number.
	''' </summary>
	Function FillByItemID(ByVal dataSet As qItemDataSet, ByVal itemID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qItemDataSet) As Integer
	
	Function Fill(ByVal dataSet As qItemDataSet, ByVal itemID As Long) As Integer
	
End Interface
