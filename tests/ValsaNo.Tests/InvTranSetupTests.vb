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

End Class
