Imports FMergeBusiness

''' <summary>
''' The business (industry) breakdown of a discontinued segment's account: the assets dialog with
''' the industry segment class.
''' </summary>
Public Class Trx_DisSeg_Industries
    Inherits Trx_DisSeg_Assets

    Public Sub New(ByRef sTBImportCode As String, ByRef sSubGroupEntityCode As String, ByRef sDebit As String, ByRef sCredit As String, ByRef sTBImportRate As String, ByRef sFinPeriodCode As String)
        MyBase.New(sTBImportCode, sSubGroupEntityCode, sDebit, sCredit, sTBImportRate, sFinPeriodCode)
        pclsTrxCOAImportTBCountryAssets = New clsTrxDisSegIndustries
        Me.Name = "Trx_DisSeg_Industries"
        Me.Text = "Select Industry"
    End Sub
End Class
