Imports System.Reflection

Public Class KeyFinancialDataTests

    ''' <summary>
    ''' The main window opens the copy journal wizard from CyneZo.dll by its type name, as
    ''' clsMain.ShowForm does; its working button takes its image from the screen's resources.
    ''' </summary>
    <Fact>
    Public Sub CopyJournalEntryWizardOpensFromItsAssembly()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(CyneZo.W_CopyJournalEntryData).Assembly.Location)
        Using frm As Form = CType(asm.CreateInstance("CyneZo.W_CopyJournalEntryData"), Form)
            Assert.Equal("W_CopyJournalEntryData", frm.Name)
            Dim btn As VbPowerPack.ImageButton = CType(frm.Controls.Find("btnWorking", True)(0), VbPowerPack.ImageButton)
            Assert.NotNull(btn.NormalImage)
        End Using
    End Sub

    ''' <summary>
    ''' A batch is saved under a name of at most 255 characters, the size of @BatchName.
    ''' </summary>
    <Fact>
    Public Sub BatchNameOverTheParameterSizeIsRefused()
        Dim pcls As New CyneZo.clsBatchKeyFinancialData
        Dim errProvider As New ErrorProvider
        Dim dgv As New DrateTix.FMerge_DataGridViewEntry
        Dim cboBatch As New DrateTix.FMerge_LookUp
        Dim cboPeriod As New DrateTix.FMerge_LookUp
        cboBatch.Text = New String("B"c, 256)
        cboPeriod.Text = "P1"

        Assert.False(pcls.gf_Validate(errProvider, dgv, cboBatch, cboPeriod))
        Assert.Equal("Maximum 255 characters.", errProvider.GetError(cboBatch))
        Assert.Equal("", errProvider.GetError(cboPeriod))
    End Sub

End Class
