' Clicks the new-company wizard's Next buttons through its private click handler and checks that a
' blank company name is refused. The refusal shows the resource message on the name box, keeps the
' company info group visible, and leaves the financial period group hidden.
Imports System.Reflection
Imports DrateTix

''' <summary>
''' The new-company wizard checks each page through clsNewCompanyWizard before it shows the next one.
''' </summary>
Public Class NewCompanyWizardTests

    <Fact>
    Public Sub CompanyInfoNextRefusesABlankCompanyNameAndStaysOnThePage()
        Using frm As New FmergeWizard.W_NewCompany
            ' Shown, so that a page's Visible tells whether WizardShow showed it.
            frm.Show()
            Dim tp As Type = GetType(FmergeWizard.W_NewCompany)
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            Dim txtCompanyName As FMerge_TextBox = tp.GetProperty("txtCompanyName", flags).GetValue(frm)
            Dim errProvider As ErrorProvider = tp.GetProperty("ErrorProvider", flags).GetValue(frm)
            Dim btnNextClick As MethodInfo = tp.GetMethod("WizardNextButton_Click", flags)

            ' The welcome page's Next leads to the company info page; the name box is still blank.
            btnNextClick.Invoke(frm, New Object() {tp.GetProperty("btnWelcomeNext", flags).GetValue(frm), EventArgs.Empty})
            btnNextClick.Invoke(frm, New Object() {tp.GetProperty("btnCompanyInfoNext", flags).GetValue(frm), EventArgs.Empty})

            ' The expected message is read from the resource key, not written into the test.
            Assert.Equal(FMergeBusiness.clsError.resourcesError.GetString("GrpNameBlank"), errProvider.GetError(txtCompanyName))
            Assert.True(CType(tp.GetProperty("grpbCompanyInfo", flags).GetValue(frm), GroupBox).Visible)
            ' The next page stays hidden, so validation stopped the wizard before WizardShow could
            ' move on.
            Assert.False(CType(tp.GetProperty("grpbFinPeriod", flags).GetValue(frm), GroupBox).Visible)
        End Using
    End Sub

End Class
