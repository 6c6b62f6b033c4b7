Imports System.Reflection

''' <summary>
''' The chart of account import wizard moves between its pages with its Next and Back buttons.
''' </summary>
Public Class ProcessCOAWizardTests

    <Fact>
    Public Sub NextOnTheIntroPageBringsTheImportPageAndBackBringsTheIntroPage()
        Using frm As New FmergeWizard.W_ProcessCOA
            Dim find = Function(sName As String) frm.Controls.Find(sName, True)(0)
            Dim click As MethodInfo = GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic)
            click.Invoke(find("btnNext"), New Object() {EventArgs.Empty})
            Assert.Equal(DockStyle.Fill, find("grpImportTB").Dock)
            Assert.NotEqual(DockStyle.Fill, find("grpIntro").Dock)
            click.Invoke(find("btnImportBack"), New Object() {EventArgs.Empty})
            Assert.Equal(DockStyle.Fill, find("grpIntro").Dock)
        End Using
    End Sub

End Class
