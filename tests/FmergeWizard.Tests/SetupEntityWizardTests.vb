Imports System.Reflection

''' <summary>
''' The entity set-up wizard opens on its welcome page; the group page leads to the group name page
''' only when the entity is a group.
''' </summary>
Public Class SetupEntityWizardTests

    <Fact>
    Public Sub GroupNextSkipsTheGroupNamePageUnlessTheEntityIsAGroup()
        Using frm As New FmergeWizard.W_SetupEntity, closer As New MessageBoxCloser
            frm.Show()
            Dim tp As Type = GetType(FmergeWizard.W_SetupEntity)
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            Dim page As Func(Of String, Boolean) = Function(n) CType(tp.GetProperty(n, flags).GetValue(frm), GroupBox).Visible
            Dim btnNextClick As MethodInfo = tp.GetMethod("WizardNextButton_Click", flags)
            Dim btnNextGroup As Object = tp.GetProperty("btnNextGroup", flags).GetValue(frm)
            Assert.True(page("grpWelcome"))

            btnNextClick.Invoke(frm, New Object() {btnNextGroup, EventArgs.Empty})
            Assert.True(page("grpEntityType"))
            Assert.False(page("grpEntityIsGroup"))

            CType(tp.GetProperty("rbtnYes", flags).GetValue(frm), RadioButton).Checked = True
            btnNextClick.Invoke(frm, New Object() {btnNextGroup, EventArgs.Empty})
            Assert.True(page("grpEntityIsGroup"))
            Assert.False(page("grpEntityType"))
        End Using
    End Sub

End Class
