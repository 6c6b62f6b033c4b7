Imports System.Reflection

Public Class BudgetPlanSetupTests

    ''' <summary>
    ''' Moving down to a plan that cannot be loaded (no database here) leaves the form on the plan
    ''' it shows, so a later save or delete does not hit the plan that was never loaded.
    ''' </summary>
    <Fact>
    Public Sub DownToAPlanThatFailsToLoadKeepsTheShownPlan()
        Using New MessageBoxCloser
            Using frm As New LorbeFen.M_BudgetPlanSetup
                Dim dgvSummary As DrateTix.FMerge_DataGridView_Ext = CType(frm.Controls.Find("dgvSummary", True)(0), DrateTix.FMerge_DataGridView_Ext)
                dgvSummary.dgvData.Columns.Add("Fin_BudgetPlan_Code", "Fin_BudgetPlan_Code")
                dgvSummary.dgvData.Rows.Add("1")
                dgvSummary.dgvData.Rows.Add("2")
                Dim fldCode As FieldInfo = GetType(LorbeFen.M_BudgetPlanSetup).GetField("sFinCode", BindingFlags.Instance Or BindingFlags.NonPublic)
                fldCode.SetValue(frm, "1")
                frm.Controls.Find("txtCode", True)(0).Text = "PLAN1"

                GetType(LorbeFen.M_BudgetPlanSetup).GetMethod("tlbBsForm_ToolBarbtnDown_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)

                Assert.Equal("1", CStr(fldCode.GetValue(frm)))
                Assert.Equal("PLAN1", frm.Controls.Find("txtCode", True)(0).Text)
            End Using
        End Using
    End Sub

End Class
