Public Class ScreenTests

    <Fact>
    Public Sub YtdFixBatchScreenOpensFromThePartAssemblyByName()
        Dim Assemb As Reflection.Assembly = GetType(clsYTDConSumFixBatch).Assembly
        Dim boxType As Type = Assemb.GetType("RalviRel.Trx_YTDConSumFix_Batch", True, True)

        Using box As Form = CType(Activator.CreateInstance(boxType), Form)
            Assert.Equal("Fix All", box.Controls.Find("btnFixAll", True)(0).Text)
            Assert.Equal("", box.Controls.Find("lblNote", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertingRuleImportModeShowsSaveAndNewAgainAfterExport()
        Using frm As New Trx_ConvertingRule_Batch
            Dim tlb As DrateTix.FMerge_Toolbar = CType(frm.Controls.Find("tlbBsForm", True)(0), DrateTix.FMerge_Toolbar)

            CType(frm.Controls.Find("rbtnExport", True)(0), RadioButton).Checked = True
            Assert.False(tlb.ShowSaveNNewButton)
            CType(frm.Controls.Find("rbtnImport", True)(0), RadioButton).Checked = True

            Assert.True(tlb.ShowSaveNCloseButton)
            Assert.True(tlb.ShowSaveNNewButton)
            Assert.True(tlb.ShowDeleteButton)
        End Using
    End Sub

End Class
