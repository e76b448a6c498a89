' Reads and saves qUserContactDataSet rows. Two Long keys, contactID and userID, each get a count,
' a paged fill and a full fill, and userContactID has a Boolean lookup plus an Integer Fill
' overload.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqUserContactDataAdapter
	Function Update(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCount() As Integer
	
	Function FillPage(ByVal dataSet As qUserContactDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
	
	Function GetRecordCountByContactID(ByVal contactID As Long) As Integer
	
	Function FillPageByContactID(ByVal dataSet As qUserContactDataSet, ByVal contactID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByContactID(ByVal dataSet As qUserContactDataSet, ByVal contactID As Long) As Integer
	
	''' <summary>
	''' The contactID and userID method sets are independent, so rows matching both a user and a
	''' contact cannot be requested in one call.
	''' </summary>
	Function GetRecordCountByUserID(ByVal userID As Long) As Integer
	
	Function FillPageByUserID(ByVal dataSet As qUserContactDataSet, ByVal userID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
	
	Function FillByUserID(ByVal dataSet As qUserContactDataSet, ByVal userID As Long) As Integer
	
	''' <summary>
	''' Of the keyed fills, this is the one that returns Boolean; FillByContactID and FillByUserID
	''' return Integer.
	''' </summary>
	Function FillByUserContactID(ByVal dataSet As qUserContactDataSet, ByVal userContactID As Long) As Boolean
	
	Function Fill(ByVal dataSet As qUserContactDataSet) As Integer
	
	Function Fill(ByVal dataSet As qUserContactDataSet, ByVal userContactID As Long) As Integer
	
End Interface
