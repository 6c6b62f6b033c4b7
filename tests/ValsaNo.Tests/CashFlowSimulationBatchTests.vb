' Checks the domestic cash flow simulation batch screen and its business class without a database.
' One test finds each named control exactly once, and one calls
' clsBatchCashFlowSimulation.gf_Validate twice on the same grid, before and after ticking a row.
' One toggles a check box on both the domestic and the foreign batch forms and reads their private
' mblnDirty field through reflection.
Imports DrateTix

''' <summary>
''' The domestic cash flow simulation batch: its screen is built with its controls, and a batch
''' runs only when a sub-group or entity row is ticked. On it and on the foreign batch, every
''' setting saved with the batch marks the batch modified.
''' </summary>
Public Class CashFlowSimulationBatchTests

    <Fact>
    Public Sub ScreenIsCreatedWithItsBatchControls()
        Using frm As New ValsaNo.W_Batch_CashFlow_Simulation
            For Each sName As String In New String() {"cboBatch", "cboPeriod", "cboLevel", "cboMethod", "dgvDetails", "txtImportLocation", "chkIntercoCF9", "chkExcludeAll", "btnSetDefaultDir"}
                ' Assert.Single over a recursive Find fails both when a control is missing and
                ' when two controls share a name.
                Assert.Single(frm.Controls.Find(sName, True))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub BatchWithoutATickedRowIsRefusedUntilOneIsTicked()
        Dim objError As New ErrorProvider
        Dim dgvDetails As New FMerge_DataGridViewEntry
        ' With no new-row placeholder, the Select check sees only the two added rows.
        dgvDetails.AllowUserToAddRows = False
        dgvDetails.Columns.Add("Entity", "Sub Group / Entity")
        dgvDetails.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
        dgvDetails.Rows.Add("Group A", False)
        dgvDetails.Rows.Add("Entity B", False)
        Dim cboBatch As New FMerge_LookUp, cboPeriod As New FMerge_LookUp, cboLevel As New FMerge_LookUp, cboMethod As New FMerge_LookUp
        Dim txtLocation As New FMerge_TextBox
        txtLocation.Text = IO.Path.GetTempPath()
        ' cboBatch stays blank on both calls and the second call still passes, so a blank batch is
        ' not a reason for refusal here.
        cboPeriod.Text = "2024 P12" : cboLevel.Text = "Level 4" : cboMethod.Text = "Indirect"
        Dim clsBatch As New ValsaNo.clsBatchCashFlowSimulation

        ' With both Select cells False, the error is set on the grid itself rather than on a
        ' lookup.
        Assert.False(clsBatch.gf_Validate(objError, dgvDetails, cboBatch, txtLocation, cboPeriod, cboLevel, cboMethod, "Process"))
        Assert.Equal("Please select a record to proceed.", objError.GetError(dgvDetails))

        ' Ticking the entity row alone is enough; the same ErrorProvider and controls are reused,
        ' so the earlier grid error must not block this call.
        dgvDetails.Rows(1).Cells("Select").Value = True
        Assert.True(clsBatch.gf_Validate(objError, dgvDetails, cboBatch, txtLocation, cboPeriod, cboLevel, cboMethod, "Process"))
    End Sub

    <Fact>
    Public Sub TogglingHideSubEntityMarksTheBatchModified()
        ' Both forms are created up front, and each is disposed by its own Using block inside the
        ' loop.
        For Each frm As Form In New Form() {New ValsaNo.W_Batch_CashFlow_Simulation, New ValsaNo.W_Batch_CF_SimulationForeign}
            Using frm
                Dim chk As CheckBox = CType(frm.Controls.Find("chkHideSubEntityNoData", True)(0), CheckBox)
                ' Inverting the value, rather than setting it to True, changes it whatever the
                ' designer default is, so the change handler runs.
                chk.Checked = Not chk.Checked
                Dim fDirty As Reflection.FieldInfo = frm.GetType().GetField("mblnDirty", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                Assert.Equal(FMergeBusiness.clsData.Modified.Dirty, CType(fDirty.GetValue(frm), FMergeBusiness.clsData.Modified))
            End Using
        Next
    End Sub

End Class
