''' <summary>
''' Breakdown of an account of the imported TB by country of customer location (Trx_COAImport_TB, column Customer Location).
''' </summary>
Public Class Trx_COAImport_TB_Country_Customer
    Inherits Trx_COAImport_TB_Segment

    Public Sub New(ByVal sUniqueID As String, ByVal sEntity_Main_Code As String, ByVal sAmount As String, ByVal sBalance_Side As String, _
                   ByVal sAccount_Sub_Code As String, ByVal sAccount_Sub_Sub_Code As String, ByVal sTransaction_Currency_Code As String, _
                   ByVal decOpeningDebit As Decimal, ByVal decOpeningCredit As Decimal, ByVal decClosingDebit As Decimal, ByVal decClosingCredit As Decimal, _
                   ByVal sCOA_Code As String, ByVal sPeriodCode As String)
        MyBase.New(New FMergeBusiness.clsTrxCOAImportTBCountryCustomer, sUniqueID, sEntity_Main_Code, sCOA_Code, sPeriodCode)
        Me.Name = "Trx_COAImport_TB_Country_Customer"
        Me.Text = "Select Country by Customer Location"
    End Sub
End Class
