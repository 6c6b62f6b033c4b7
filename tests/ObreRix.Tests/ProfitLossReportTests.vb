Imports ObreRix

Public Class ProfitLossReportTests

    ''' <summary>
    ''' Process validates before it builds: with no period chosen the period is marked and no
    ''' report window opens.
    ''' </summary>
    <Fact>
    Public Sub Process_NoPeriod_MarksPeriodAndBuildsNoReport()
        Using New MessageBoxCloser
            Dim frm As New Rpt_Reports_IS
            Dim fMdiForm As mdiMain = GetType(Rpt_Reports_IS).GetField("fMdiForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)

            frm.ProcessClick()

            Assert.NotEqual("", fMdiForm.ErrorProvider.GetError(frm.cboFromPeriod))
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.GetType.Name = "Rpt_Container")
            frm.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' The yearly report is a comparison; a quarter report picked after it is not, so Process
    ''' builds the quarter report instead of neither.
    ''' </summary>
    <Fact>
    Public Sub ReportType_QuarterAfterYearly_IsNoComparison()
        Using New MessageBoxCloser
            Dim frm As New Rpt_Reports_IS
            frm.rdAnalysisYearly.Checked = True
            Assert.True(frm.chkCompare.Checked)

            frm.rdYearToQuarter.Checked = True
            Assert.False(frm.chkCompare.Checked)
            frm.Dispose()

            Dim frmTB As New Rpt_Reports_ISTB
            frmTB.rdAnalysisYearly.Checked = True
            Assert.True(frmTB.chkCompare.Checked)

            frmTB.rdYearToQuarter.Checked = True
            Assert.False(frmTB.chkCompare.Checked)
            frmTB.Dispose()
        End Using
    End Sub

End Class
