' Reads vwQuoteGetQuoteIDDataSet rows unfiltered or by a quote number and active flag, with a
' count on the same pair so pages can be sized before FillPage. Its filter parameters match those
' of IqvwGetQuoteIDDataAdapter, but it fills a vwQuoteGetQuoteIDDataSet instead.
Option Strict On
Option Explicit On

Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwQuoteGetQuoteIDDataAdapter

    Function FillPage(ByVal dataSet As vwQuoteGetQuoteIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwQuoteGetQuoteIDDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' strQuoteNo comes first and the flag second in all three filtered members. blnIsActive is
    ''' non-nullable, so each call passes a definite True or False.
    ''' </summary>
    Function GetRecordCount(ByVal strQuoteNo As String, ByVal blnIsActive As Boolean) As Integer

    Function FillPage(ByVal dataSet As vwQuoteGetQuoteIDDataSet, ByVal strQuoteNo As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwQuoteGetQuoteIDDataSet, ByVal strQuoteNo As String, ByVal blnIsActive As Boolean) As Integer

    Property Filter() As String

End Interface
