' Fills qvwGetQuoteIDDataSet either unfiltered or by a quote number and active flag, with a
' matching count so a caller can size pages before FillPage. It declares no Update, and its String
' Filter property is read-write.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IqvwGetQuoteIDDataAdapter

    Function FillPage(ByVal dataSet As qvwGetQuoteIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As qvwGetQuoteIDDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' blnIsActive is a plain Boolean, so every call passes a definite True or False, and no
    ''' argument value means "either".
    ''' </summary>
    Function GetRecordCount(ByVal strQuoteNo As String, ByVal blnIsActive As Boolean) As Integer

    Function FillPage(ByVal dataSet As qvwGetQuoteIDDataSet, ByVal strQuoteNo As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As qvwGetQuoteIDDataSet, ByVal strQuoteNo As String, ByVal blnIsActive As Boolean) As Integer

    Property Filter() As String

End Interface
