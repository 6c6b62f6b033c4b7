' Checks the minority interest exchange-reserve journal that gf_Generate_Journal builds from a
' trial balance grid, an acquisition grid and several number boxes. The journal lines land in the
' result grid, the debit and credit totals land in the two text boxes, and numMIForexAmt is read
' back after the call.
Imports DrateTix

Public Class MinorityInterestForexReserveTests

    <Fact>
    Public Sub ProfitSinceAcquisitionIsPostedAtTheRateGapWithoutABroughtForwardBalance()
        ' Fixes the culture so that "4.2" parses with a dot as its decimal point and the amounts
        ' print as the plain "36" the asserts expect.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' Both input grids share this layout, so the profit line is matched by account code and
        ' type in each of them.
        Dim aTB() As String = {"COA_LevelOne_Code", "Type", "Forex_Debit", "Forex_Credit"}
        ' Profit of 1,000 now, 400 of it at acquisition; no balance-sheet line in the 10 to 40 range.
        Dim dgTrialBalance As FMerge_DataGridViewEntry = NewGrid(aTB, New Object() {"60", "PL", 0, 1000})
        Dim dgAcquisition As FMerge_DataGridViewEntry = NewGrid(aTB, New Object() {"60", "PL", 0, 400})
        ' The result grid starts with no rows; the call appends the posted lines to it.
        Dim dgResult As FMerge_DataGridViewEntry = NewGrid({"Fin_COA_Code", "Description", "Forex_Debit", "Forex_Credit", "Rate", "Debit", "Credit", "Type", "COA_LevelOne_Code"})
        Dim txtDebit As New FMerge_TextBox, txtCredit As New FMerge_TextBox
        Dim numPercentage, numMIAmt, numMIRate, numMIForexAmt As Double
        Dim intMICOACode As Integer

        ' Each account lookup comes from NewAccount and is set to its single account, so 7 and 8
        ' are the Fin codes the journal posts to.
        Assert.True(New clsWMinorityInterestForexExchangeReserve().gf_Generate_Journal(dgResult, dgTrialBalance, dgAcquisition, _
            NewAccount("7", "5900", "Minority interest"), NewAccount("8", "5500", "Exchange reserve"), _
            New FMerge_NumberBox With {.Text = "1000"}, New FMerge_NumberBox With {.Text = "300"}, txtDebit, txtCredit, numPercentage, _
            New FMerge_NumberBox With {.Text = "4.2"}, New FMerge_NumberBox With {.Text = "4"}, New FMerge_NumberBox With {.Text = "4"}, _
            intMICOACode, numMIAmt, numMIRate, numMIForexAmt))

        ' (-1,000 - -400) x 0.3 x (4.2 - 4) = -36: minority interest debit 36, reserve credit 36.
        Assert.Equal(2, dgResult.Rows.Count)
        ' The minority interest line comes first and the reserve line second, so the row order is
        ' part of the check.
        Assert.Equal("36", CStr(dgResult.Rows(0).Cells("Debit").Value))
        Assert.Equal("36", CStr(dgResult.Rows(1).Cells("Credit").Value))
        ' The rounding is needed because 4.2 - 4 is slightly more than 0.2 in binary floating
        ' point, so the product is not exactly 36.
        Assert.Equal(36.0, Math.Round(numMIForexAmt, 0))
        Assert.Equal("36", txtDebit.Text)
        Assert.Equal("36", txtCredit.Text)
    End Sub

End Class
