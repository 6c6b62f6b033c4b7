''' <summary>
''' Breakdown of an account of a budget TB by country of assets location (Trx_COAImport_TB_Budget, grid column 11).
''' </summary>
Public Class Trx_COAImport_Budget_TB_Country_Assets
    Inherits Trx_COAImport_Budget_TB_Segment

    Public Sub New(ByVal rootCOA As String, ByVal rootGroup As String, ByVal sPlanCode As String, ByVal rootEntity As String, _
                   ByVal sDescription As String, ByVal sBusiness As String, ByVal sCustomer As String, ByVal sAssets As String, _
                   ByVal decTotalDBOB As Decimal, ByVal decTotalCROB As Decimal, ByVal decTotalMovementDB As Decimal, ByVal decTotalMovementCR As Decimal, _
                   ByVal rootspecificCOA As String, ByVal sPeriodCode As String, ByVal TBType As String)
        ' The new business object decides the segment: the base stores it and makes every
        ' retrieve, validate and save call on it. rootCOA becomes the summary code, rootGroup the
        ' entity and rootspecificCOA the account.
        MyBase.New(New clsTrxCOAImportBudgetTBCountryAssets, rootCOA, rootGroup, sPlanCode, decTotalDBOB, decTotalCROB, decTotalMovementDB, decTotalMovementCR, rootspecificCOA, sPeriodCode, TBType)
        ' Set after the base constructor has run InitializeComponent, so these values replace
        ' whatever the designer set.
        Me.Name = "Trx_COAImport_Budget_TB_Country_Assets"
        Me.Text = "Select Country by Location Assets"
    End Sub
End Class
