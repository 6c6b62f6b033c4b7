Imports DrateTix.UI.Wizard

''' <summary>
''' The minority interest wizard's method page, which runs without a database.
''' </summary>
Public Class MinorityInterestWizardTests

    <Fact>
    Public Sub MethodPageStaysUntilAMethodIsChosenAndBackGoesToTheAccounts()
        Using frm As New FmergeWizard.W_ComputationMinorityInterest
            Dim wiz As Wizard = frm.WizardStep0
            Dim method As WizardPage = CType(frm.Controls.Find("WizardMethod", True)(0), WizardPage)
            wiz.NextTo(method)

            Assert.False(wiz.Next())
            Assert.Same(method, wiz.Page)

            Assert.True(wiz.Back())
            Assert.Equal("WizardCOA", wiz.Page.Name)
        End Using
    End Sub

End Class
