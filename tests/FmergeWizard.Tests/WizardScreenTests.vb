Imports System.Reflection

''' <summary>
''' The main window opens a wizard screen from FmergeWizard.dll by its type name, as clsMain.ShowForm does.
''' </summary>
Public Class WizardScreenTests

    <Fact>
    Public Sub ProcessTBOpensFromItsAssemblyWithTheExportButtonHidden()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(FmergeWizard.W_ProcessTB).Assembly.Location)
        Using frm As Form = CType(asm.CreateInstance("FmergeWizard.W_ProcessTB"), Form)
            Assert.Equal("W_ProcessTB", frm.Name)
            Dim btn As Control = frm.Controls.Find("btnExportExcel", True)(0)
            Assert.False(btn.Visible)
            Assert.Equal("Export to Excel", btn.Text)
        End Using
    End Sub

End Class
