''' <summary>
''' The inventory transfer setup checks its amortisation amounts before a save.
''' </summary>
Public Class InvTranSetupTests

    ''' <summary>
    ''' In the last period of the useful life no per-period amounts are left, so the last period
    ''' alone must make up the remaining profit.
    ''' </summary>
    <Fact>
    Public Sub LastRemainingPeriodTakesTheWholeRemainingProfit()
        Dim txtOpening As New DrateTix.FMerge_NumberBox With {.Text = "1000"}
        Dim txtLastPeriod As New DrateTix.FMerge_NumberBox With {.Text = "1000"}
        Dim bResult As Boolean = New ValsaNo.clsMInvTranSetupMain().gf_ValidateEachLastPeriodAmt(
            New ErrorProvider, "", True, txtOpening, 11, 1, New DrateTix.FMerge_NumberBox, New TabControl,
            New DrateTix.FMerge_LookUp, New DrateTix.FMerge_NumberBox, New DrateTix.FMerge_NumberBox, False,
            New DrateTix.FMerge_NumberBox, txtLastPeriod, New CheckBox, 500, 1000, 1000, New Button, False, False,
            New CheckBox)

        Assert.True(bResult)
    End Sub

    ''' <summary>
    ''' The year lookup hides its own code column when its rows are bound.
    ''' </summary>
    <Fact>
    Public Sub YearLookupHidesItsCodeColumnWhenBound()
        Using frm As New ValsaNo.M_InvTranSetup_Main
            Dim cboYear As DrateTix.FMerge_LookUp = CType(frm.Controls.Find("cboYear", True)(0), DrateTix.FMerge_LookUp)
            Dim dtYear As New DataTable
            dtYear.Columns.Add("Fin_Year_Code") : dtYear.Columns.Add("FiscalYear")
            dtYear.Rows.Add("3", "2024")
            cboYear.LookupDataBinding = dtYear
            cboYear.gf_LoadData()

            Assert.False(cboYear.frmLookUpDGV.dgvLookUp.Columns("Fin_Year_Code").Visible)
        End Using
    End Sub

End Class
