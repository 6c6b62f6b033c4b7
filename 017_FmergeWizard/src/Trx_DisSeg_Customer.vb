Imports FMergeBusiness

''' <summary>
''' The customer location breakdown of a discontinued segment's account: the assets dialog with the
''' customer location segment class.
''' </summary>
Public Class Trx_DisSeg_Customer
    Inherits Trx_DisSeg_Assets

    Public Sub New(ByRef sTBImportCode As String, ByRef sSubGroupEntityCode As String, ByRef sDebit As String, ByRef sCredit As String, ByRef sTBImportRate As String, ByRef sFinPeriodCode As String)
        MyBase.New(sTBImportCode, sSubGroupEntityCode, sDebit, sCredit, sTBImportRate, sFinPeriodCode)
        pclsTrxCOAImportTBCountryAssets = New clsTrxDisSegCustomer
        Me.Name = "Trx_DisSeg_Customer"
        Me.Text = "Select Country by Customer Location"
    End Sub
End Class
