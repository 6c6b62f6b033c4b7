Imports System.Reflection

Public Class CustomReportScreenTests

    ''' <summary>
    ''' The main window opens the budget report setup from FMerge_ReportCustom.dll by its type
    ''' name, as clsMain.ShowForm does. It is the custom report list wizard under its own name, so
    ''' its rights are checked as BudgetRptSetup; its Excel buttons take their images from the
    ''' list screen's resources.
    ''' </summary>
    <Fact>
    Public Sub BudgetReportSetupOpensAsTheListWizard()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(FMerge_ReportCustom.W_CustomReport_List).Assembly.Location)
        Using frm As Form = CType(asm.CreateInstance("FMerge_ReportCustom.W_CustomReport_Budget"), Form)
            Assert.IsAssignableFrom(Of FMerge_ReportCustom.W_CustomReport_List)(frm)
            Assert.Equal("W_CustomReport_Budget", frm.Name)
            Dim btn As VbPowerPack.ImageButton = CType(frm.Controls.Find("ImgBtnExport", True)(0), VbPowerPack.ImageButton)
            Assert.NotNull(btn.NormalImage)
        End Using
    End Sub

End Class
