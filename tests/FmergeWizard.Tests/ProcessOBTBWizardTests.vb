Imports System.Reflection

''' <summary>
''' The opening-balance and disposal trial balance wizards go from their introduction page to their
''' import page on Next; the disposal wizard's Back on that page returns to the introduction.
''' </summary>
Public Class ProcessOBTBWizardTests

    Private Shared ReadOnly NonPublic As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Sub Click(ByVal frm As Form, ByVal sName As String)
        GetType(Control).GetMethod("OnClick", NonPublic).Invoke(frm.Controls.Find(sName, True)(0), New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub OpeningBalanceWizardNextBringsTheImportPageWhereImportPreAcquisitionTicksItsBox()
        Using frm As New FmergeWizard.W_ProcessOBTB
            Dim find = Function(sName As String) frm.Controls.Find(sName, True)(0)
            Click(frm, "btnNext")
            Assert.Equal(DockStyle.Fill, find("grpImportTB").Dock)

            CType(find("rbtnImportPreAcq"), RadioButton).Checked = True
            Assert.True(CType(find("chkImportPreAcq"), CheckBox).Checked)
            Assert.True(find("rbtnNewAcq").Enabled)
        End Using
        ' The acquisition TB wizard builds on the opening-balance layout.
        Using frm As New FmergeWizard.W_ProcessPreAcqTB
            Assert.Equal("Import Acquisition Trial Balance", frm.Controls.Find("Label47", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub DisposalWizardNextBringsTheImportPageAndBackTheIntroduction()
        Using frm As New FmergeWizard.W_ProcessDisposalTB
            Dim find = Function(sName As String) frm.Controls.Find(sName, True)(0)
            Click(frm, "btnNext")
            Assert.Equal(DockStyle.Fill, find("grpImportTB").Dock)
            Assert.NotEqual(DockStyle.Fill, find("grpIntro").Dock)

            Click(frm, "btnBackImport")
            Assert.Equal(DockStyle.Fill, find("grpIntro").Dock)
        End Using
    End Sub

End Class
