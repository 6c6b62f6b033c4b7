Imports System.Reflection

''' <summary>
''' The TELNODOR setup screen once its Load has set it up: a chosen period builds its grids and
''' tables, and the amount boxes work out the effective tax rate.
''' </summary>
Public Class InvTELNODORSetupTests

    <Fact>
    Public Sub AmountBoxesWorkOutTheEffectiveTaxRate()
        Using frm As New ValsaNo.M_InvTELNODORSetup_Main
            Dim find As Func(Of String, Control) = Function(s) frm.Controls.Find(s, True)(0)
            ' Load ends by setting blnLoadForm to False; its lookups need the database.
            frm.GetType().GetField("blnLoadForm", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, False)
            ' The period change reports the database error of its grid load.
            Using New MessageBoxCloser
                find("cboPeriod").Text = "Jan 2026"
            End Using

            find("txtDeferTax").Text = "2400"
            find("txtUnrealProf").Text = "20000"
            find("txtUnrealProfReconBF").Text = "10000"

            ' 2,400 deferred tax on 20,000 unrealised less 10,000 recognised is 24%.
            Assert.Equal("Effective Tax Rate : 24.00%", find("lblEffectiveTaxRate").Text)
        End Using
    End Sub

    ''' <summary>
    ''' A record sets its tax rate as it loads; the amount boxes it fills after that are still left
    ''' to the load.
    ''' </summary>
    <Fact>
    Public Sub TaxRateSetWhileLoadingLeavesTheScreenLoading()
        Using frm As New ValsaNo.M_InvTELNODORSetup_Main
            Dim find As Func(Of String, Control) = Function(s) frm.Controls.Find(s, True)(0)
            Dim sRate As String = find("lblEffectiveTaxRate").Text
            find("cboTaxRateCategory").Text = "Standard"
            find("txtDeferTax").Text = "2400"
            Assert.Equal(sRate, find("lblEffectiveTaxRate").Text)
        End Using
    End Sub

End Class
