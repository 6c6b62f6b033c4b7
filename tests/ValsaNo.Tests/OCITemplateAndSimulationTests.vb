Imports DrateTix

''' <summary>
''' Checks that run before anything reaches the database: the OCI template header before saving, and
''' the result of a cash flow simulation before its workbook is made; and the OCI entry screen's
''' record state when its entity box is left or a record fails to load.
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

    ''' <summary>
    ''' Leaving the entity box recalculates the amounts and keeps unsaved edits marked.
    ''' </summary>
    <Fact>
    Public Sub OCIEntryKeepsUnsavedEditsMarkedWhenTheEntityBoxIsLeft()
        Using frm As New ValsaNo.Trx_OthersComprehensiveIcome
            frm.mblnDirty = FMergeBusiness.clsData.Modified.Yes

            GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.Controls.Find("cboEntity", True)(0), New Object() {EventArgs.Empty})

            Assert.Equal(FMergeBusiness.clsData.Modified.Yes, frm.mblnDirty)
        End Using
    End Sub

    ''' <summary>
    ''' Down onto a record that cannot be loaded stays on the record shown, code and row alike.
    ''' </summary>
    <Fact>
    Public Sub OCIEntryStaysOnTheShownRecordWhenTheNextOneFailsToLoad()
        Using frm As New ValsaNo.Trx_OthersComprehensiveIcome, closer As New MessageBoxCloser
            Dim dgvSummary As FMerge_DataGridView_Ext = frm.Controls.Find("dgvSummary", True)(0)
            dgvSummary.dgvData.Columns.Add("Fin_OCICode", "Fin_OCICode")
            dgvSummary.dgvData.Rows.Add("1")
            dgvSummary.dgvData.Rows.Add("2")
            frm.sFinCode = "1"
            frm.iCurRow = 0

            frm.GetType().GetMethod("tlbBsForm_ToolBarbtnDown_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, Nothing)

            Assert.Equal("1", frm.sFinCode)
            Assert.Equal(0, frm.iCurRow)
        End Using
    End Sub

End Class
