' Checks that a wizard page's Next stays on the page while its input is refused and moves on once
' the input is corrected. Each test builds the form, finds its controls by name anywhere in the
' control tree, jumps the Wizard straight to the page under test with NextTo, then sets field text
' and calls Next. The Boolean that Next returns and the name of the Wizard's current Page show
' whether the page was left.
Imports System.Reflection
Imports DrateTix.UI.Wizard

''' <summary>
''' A wizard page's checks on Next keep the page open while its input is wrong and let it go once
''' the input is put right.
''' </summary>
Public Class WizardPageCheckTests

    <Fact>
    Public Sub ShareIssuePageMovesOnOnceARefusedTotalIsCorrected()
        ' Both forms are run through the same steps, so they must share the page names, the field
        ' name and the page that follows.
        For Each tp As Type In {GetType(FmergeWizard.W_AssociatedGoodwill), GetType(FmergeWizard.W_ComputationMIExchangeReservePMAcqTB)}
            Using frm As Form = CType(Activator.CreateInstance(tp), Form), closer As New MessageBoxCloser
                ' Find searches every nested control and the first match is taken; a missing name
                ' throws instead of returning Nothing.
                Dim ctl As Func(Of String, Control) = Function(n) frm.Controls.Find(n, True)(0)
                Dim wiz As Wizard = CType(ctl("WizardStep0"), Wizard)
                ' NextTo skips the earlier pages, so their inputs are never filled in.
                wiz.NextTo(CType(ctl("WizardShareIssue"), WizardPage))

                ' A total of 0 is refused: Next returns False and the current page stays
                ' WizardShareIssue.
                ctl("numShareholding").Text = "0"
                Assert.False(wiz.Next())
                Assert.Equal("WizardShareIssue", wiz.Page.Name)

                ctl("numShareholding").Text = "1000"
                Assert.True(wiz.Next())
                Assert.Equal("WizardAcquisitionI", wiz.Page.Name)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub SegmentSelectionPageRefusesABlankClosingRateWithTheRateError()
        Using frm As New FmergeWizard.W_SegmentDiscontinue
            Dim ctl As Func(Of String, Control) = Function(n) frm.Controls.Find(n, True)(0)
            Dim wiz As Wizard = CType(ctl("WizardStep0"), Wizard)
            CType(ctl("rbtnDeleteSegDisC"), RadioButton).Checked = True
            CType(ctl("rbtnBusiness"), RadioButton).Checked = True
            ctl("cboEntity").Text = "Entity A"
            ctl("txtCurRate").Text = ""
            wiz.NextTo(CType(ctl("WizardSelection"), WizardPage))

            Assert.False(wiz.Next())
            Assert.Equal("WizardSelection", wiz.Page.Name)
            ' The ErrorProvider is a non-public instance property, so it is read through
            ' reflection from the form type.
            Dim errors As ErrorProvider = CType(GetType(FmergeWizard.W_SegmentDiscontinue).GetProperty("ErrorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), ErrorProvider)
            ' A refused rate leaves a non-empty error text on the rate box itself.
            Assert.NotEqual("", errors.GetError(ctl("txtCurRate")))
        End Using
    End Sub

End Class
