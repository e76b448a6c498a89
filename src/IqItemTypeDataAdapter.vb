' Declares the read and Update contract for qItemTypeDataSet: whole-table and paged fills, plus a
' lookup by Long itemTypeID offered twice, as Boolean-returning FillByItemTypeID and as an
' Integer-returning Fill overload.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqItemTypeDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qItemTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function FillByItemTypeID(ByVal dataSet As qItemTypeDataSet, ByVal itemTypeID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qItemTypeDataSet) As Integer
	
	Function Fill(ByVal dataSet As qItemTypeDataSet, ByVal itemTypeID As Long) As Integer
	
End Interface
