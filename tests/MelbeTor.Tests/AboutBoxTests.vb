' Checks that the About box shows the evaluation wording for a trial licence and hides the company
' and expiry details. The licence file is written into the program folder before the form is built
' and is removed when the test ends.
Imports FMergeSecurity

''' <summary>
''' Tests in one xUnit collection never run in parallel, so the licence files in the shared program
''' folder cannot be replaced while this test is running.
''' </summary>
<Collection("StartupPath")>
Public Class AboutBoxTests

    <Fact>
    Public Sub AboutBox_ShowsAnEvaluationCopy_ForATrialLicence()
        Using files As New LicenceFiles
            files.WriteSecurity(True, "7012300000000000")
            Using frm As New m_AboutBox
                frm.Show()
                ' Single throws unless exactly one control has the name.
                Dim lblDemo As Control = frm.Controls.Find("lblDemo", True).Single()

                Assert.True(lblDemo.Visible)
                Assert.Equal("Product ID : EVALUATION DEMO COPY", lblDemo.Text)
                Assert.True(frm.Controls.Find("LinkLabel1", True).Single().Visible)
                Assert.False(frm.Controls.Find("lblCompanyNameText", True).Single().Visible)
                Assert.False(frm.Controls.Find("lblExpiryDateText", True).Single().Visible)
            End Using
        End Using
    End Sub
End Class
