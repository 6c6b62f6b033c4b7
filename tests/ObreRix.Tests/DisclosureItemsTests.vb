Imports ObreRix

Public Class DisclosureItemsTests

    ''' <summary>
    ''' The report type picks the report ProcessClick runs: the yearly report is a comparison
    ''' (chkCompare on and locked), a multiple period report is not.
    ''' </summary>
    <Fact>
    Public Sub ReportType_SetsWhetherTheReportIsAComparison()
        Using New MessageBoxCloser
            Dim frm As New Rpt_Reports_DisclosureItems

            frm.rdAnalysisYearly.Checked = True
            Assert.True(frm.chkCompare.Checked)
            Assert.False(frm.chkCompare.Enabled)
            Assert.Equal("Year", frm.lblFromPeriod.Text)

            frm.rdAnalysisComparison.Checked = True
            Assert.False(frm.chkCompare.Checked)
            frm.Dispose()
        End Using
    End Sub

End Class
