Imports System.Reflection
Imports DrateTix

''' <summary>
''' The new-company wizard checks each page through clsNewCompanyWizard before it shows the next one.
''' </summary>
Public Class NewCompanyWizardTests

    <Fact>
    Public Sub CompanyInfoNextRefusesABlankCompanyNameAndStaysOnThePage()
        Using frm As New FmergeWizard.W_NewCompany
            ' The form's layout is not in the project, so the test gives it the controls this page uses.
            Dim tp As Type = GetType(FmergeWizard.W_NewCompany)
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            For Each sPage As String In New String() {"grpbWelcome", "grpbCompanyInfo", "grpbFinPeriod", "grpbTransaction", "grpbCashFlow", "grpbProgress", "grpbRetainEarning", "grpbFinish"}
                tp.GetProperty(sPage, flags).SetValue(frm, New GroupBox With {.Name = sPage})
            Next
            Dim txtCompanyName As New FMerge_TextBox With {.Name = "txtCompanyName"}
            tp.GetProperty("txtCompanyName", flags).SetValue(frm, txtCompanyName)
            Dim errProvider As New ErrorProvider
            tp.GetProperty("ErrorProvider", flags).SetValue(frm, errProvider)
            Dim btnNextClick As MethodInfo = tp.GetMethod("WizardNextButton_Click", flags)

            btnNextClick.Invoke(frm, New Object() {New Button With {.Name = "btnWelcomeNext"}, EventArgs.Empty})
            btnNextClick.Invoke(frm, New Object() {New Button With {.Name = "btnCompanyInfoNext"}, EventArgs.Empty})

            Assert.Equal(FMergeBusiness.clsError.resourcesError.GetString("GrpNameBlank"), errProvider.GetError(txtCompanyName))
            Assert.True(CType(tp.GetProperty("grpbCompanyInfo", flags).GetValue(frm), GroupBox).Visible)
            Assert.False(CType(tp.GetProperty("grpbFinPeriod", flags).GetValue(frm), GroupBox).Visible)
        End Using
    End Sub

End Class
