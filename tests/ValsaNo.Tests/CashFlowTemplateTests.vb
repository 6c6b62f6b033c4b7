Imports DrateTix

''' <summary>
''' The cash flow template import: it reads the workbook under en-US rules and gives the user's
''' own culture back when it returns.
''' </summary>
Public Class CashFlowTemplateTests

    <Fact>
    Public Sub ImportThatStopsEarlyGivesTheUsersCultureBack()
        Dim oldCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            Dim cboGroup As New FMerge_LookUp, cboEntity As New FMerge_LookUp
            Dim txtDefaultLoc As New FMerge_TextBox
            txtDefaultLoc.Text = IO.Path.Combine(IO.Path.GetTempPath(), "NoSuchTemplate.xls")
            Dim objError As New ErrorProvider
            Dim pbProgress As New ProgressBar
            Using New MessageBoxCloser
                Assert.False(New ValsaNo.clsAutomationCFTemplate().gf_ImportCFTemplate(cboGroup, cboEntity, txtDefaultLoc, objError, pbProgress, "M_CashFlow_Template"))
            End Using
            Assert.Equal("en-GB", Threading.Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
    End Sub

End Class
