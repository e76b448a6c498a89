' Reads vwDefaultsDataSet rows unfiltered or by a single strKey, with a count on that key.
' Unfiltered fills accept either the typed dataset or a plain DataSet, while the keyed ones accept
' only the typed dataset.
Imports DeKlarit.Framework.Core.DataAccess

Public Interface IvwDefaultsDataAdapter

    Function FillPage(ByVal dataSet As vwDefaultsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwDefaultsDataSet) As Integer

    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer

    ''' <summary>
    ''' No unfiltered count exists, so this key-based GetRecordCount is the one to pair with keyed
    ''' FillPage calls.
    ''' </summary>
    Function GetRecordCount(ByVal strKey As String) As Integer

    Function FillPage(ByVal dataSet As vwDefaultsDataSet, ByVal strKey As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

    Function Fill(ByVal dataSet As vwDefaultsDataSet, ByVal strKey As String) As Integer

    Property Filter() As String

End Interface
