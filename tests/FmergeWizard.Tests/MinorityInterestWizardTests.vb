' Moves the minority interest wizard straight to its method page to check Next and Back there, and
' calls the period lookup's Validating handler to check that the date stays as it was. No database
' is opened.
Imports System.ComponentModel
Imports System.Reflection
Imports DrateTix.UI.Wizard

''' <summary>
''' The minority interest wizard's period lookup and method page, which run without a database.
''' </summary>
Public Class MinorityInterestWizardTests

    <Fact>
    Public Sub MethodPageStaysUntilAMethodIsChosenAndBackGoesToTheAccounts()
        Using frm As New FmergeWizard.W_ComputationMinorityInterest
            Dim wiz As Wizard = frm.WizardStep0
            Dim method As WizardPage = CType(frm.Controls.Find("WizardMethod", True)(0), WizardPage)
            ' NextTo jumps straight to the method page without the earlier pages' checks.
            wiz.NextTo(method)

            ' With no method chosen, Next returns False and the wizard stays on the page.
            Assert.False(wiz.Next())
            Assert.Same(method, wiz.Page)

            ' Back succeeds and lands on WizardCOA, the accounts page.
            Assert.True(wiz.Back())
            Assert.Equal("WizardCOA", wiz.Page.Name)
        End Using
    End Sub

    <Fact>
    Public Sub LeavingThePeriodLookupEmptyKeepsTheDate()
        Using frm As New FmergeWizard.W_ComputationMinorityInterest
            Dim tp As Type = GetType(FmergeWizard.W_ComputationMinorityInterest)
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            Dim dtpDate As DateTimePicker = CType(tp.GetProperty("dtpDate", flags).GetValue(frm), DateTimePicker)
            Dim datBefore As Date = dtpDate.Value

            ' A new CancelEventArgs and an untouched, empty period lookup are passed, so the
            ' handler sees no period.
            tp.GetMethod("cboPeriod_Validating", flags).Invoke(frm, New Object() {tp.GetProperty("cboPeriod", flags).GetValue(frm), New CancelEventArgs})

            Assert.Equal(datBefore, dtpDate.Value)
        End Using
    End Sub

End Class
