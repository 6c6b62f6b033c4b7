Imports System.Reflection

Public Class BudgetJournalTemplateTests

    ''' <summary>
    ''' Opening a template whose record cannot be loaded (no database here) holds no template for
    ''' Delete, so Delete cannot remove a template that is not shown.
    ''' </summary>
    <Fact>
    Public Sub OpeningATemplateThatFailsToLoadLeavesNothingToDelete()
        Using New MessageBoxCloser
            Using frm As New LorbeFen.Trx_Budget_JEntry_Template
                Dim dgvSummary As DrateTix.FMerge_DataGridView_Ext = CType(frm.Controls.Find("dgvSummary", True)(0), DrateTix.FMerge_DataGridView_Ext)
                dgvSummary.dgvData.Columns.Add("Fin_Budget_Journal_Template_Code", "Fin_Budget_Journal_Template_Code")
                dgvSummary.dgvData.Rows.Add("7")
                dgvSummary.dgvData.CurrentCell = dgvSummary.dgvData.Rows(0).Cells(0)

                GetType(LorbeFen.Trx_Budget_JEntry_Template).GetMethod("dgvSummary_DoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)

                Assert.Equal(0, frm.intDeleteDirty)
                Assert.Equal("", frm.sFinJournalTemplateCode)
            End Using
        End Using
    End Sub

End Class
