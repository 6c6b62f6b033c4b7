' Jumps the piecemeal other investment disposal wizard to its account page and tries Next with no
' gain account chosen. The wizard must stay on that page and set the resource message on cboGain.
Imports System.Reflection
Imports DrateTix.UI.Wizard
Imports FMergeBusiness

''' <summary>
''' The piecemeal other investment disposal wizard's account page, which runs without a database.
''' </summary>
Public Class PiecemealDisposalWizardTests

    <Fact>
    Public Sub AccountPageWithNoGainAccountStaysAndMarksTheBoxWithAMessage()
        Using frm As New FmergeWizard.W_PiecemealOtherInvestmentDisposal
            Dim tp As Type = GetType(FmergeWizard.W_PiecemealOtherInvestmentDisposal)
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            Dim wiz As Wizard = CType(tp.GetProperty("WizardStep0", flags).GetValue(frm), Wizard)
            Dim coa As WizardPage = CType(frm.Controls.Find("WizardCOA", True)(0), WizardPage)
            ' NextTo goes directly to the accounts page without running the earlier pages.
            wiz.NextTo(coa)

            ' Next returns False and the page stays the same, because the gain account box is
            ' still empty.
            Assert.False(wiz.Next())
            Assert.Same(coa, wiz.Page)
            Dim errGain As ErrorProvider = CType(tp.GetProperty("ErrorProvider", flags).GetValue(frm), ErrorProvider)
            ' The message comes from clsError's resources under the key NoLevelFourCOA.
            Assert.Equal(clsError.resourcesError.GetString("NoLevelFourCOA"), errGain.GetError(frm.Controls.Find("cboGain", True)(0)))
        End Using
    End Sub

End Class
