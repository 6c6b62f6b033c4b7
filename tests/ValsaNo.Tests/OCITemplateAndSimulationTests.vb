Imports DrateTix

''' <summary>
''' Checks that run before anything reaches the database: the OCI template header before saving, and
''' the result of a cash flow simulation before its workbook is made.
''' </summary>
Public Class OCITemplateAndSimulationTests

    <Fact>
    Public Sub OCITemplateCodeWithSpaceIsRefusedBeforeSaving()
        Dim objError As New ErrorProvider
        Dim txtCode As New FMerge_TextBox
        Dim txtDescription As New FMerge_TextBox
        txtCode.Text = "OCI 01"
        txtDescription.Text = "Revaluation"

        Assert.False(New ValsaNo.clsOtherComprehensiveIcomeTemplate().gf_Validate(objError, txtCode, txtDescription, ""))
        Assert.Equal("Code cannot contain space.", objError.GetError(txtCode))
    End Sub

    <Fact>
    Public Sub SimulationWithoutRowsStopsTheReportWithNoDataMessage()
        Dim dsResult As New DataSet
        dsResult.Tables.Add("dtExportCFSimulation")
        dsResult.Tables.Add("dtExportCFSimulationSSVariance")
        Dim blnContinue As Boolean = True
        Dim sError As String = ""

        Call New ValsaNo.clsBatchCashFlowSimulation().gf_Validate(dsResult, blnContinue, sError)

        Assert.False(blnContinue)
        Assert.Equal("No data to process.", sError)
    End Sub

End Class
