Imports System.Reflection

''' <summary>
''' The comparison journal wizard goes from its introduction to the selection page, and keeps the
''' selection page open, saying why, until an entity is chosen.
''' </summary>
Public Class CompareJournalWizardTests

    <Fact>
    Public Sub IntroductionLeadsToSelectionWhichNeedsAnEntity()
        Using frm As New ValsaNo.W_Compare_Journal
            Dim wiz As DrateTix.UI.Wizard.Wizard = frm.Controls.Find("WizardStep0", True)(0)
            Dim pgSelect As DrateTix.UI.Wizard.WizardPage = frm.Controls.Find("WizardStep2", True)(0)
            Dim ep As ErrorProvider = frm.GetType().GetProperty("ErrorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)

            wiz.NextTo(frm.Controls.Find("WizardStep1", True)(0))
            Assert.True(wiz.Next())
            Assert.Same(pgSelect, wiz.Page)
            Assert.False(wiz.Next())
            Assert.Same(pgSelect, wiz.Page)
            Assert.Equal("Invalid entity.", ep.GetError(frm.Controls.Find("cboEntity", True)(0)))
        End Using
    End Sub

End Class
