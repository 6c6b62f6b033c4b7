''' <summary>
''' The forex movement batch's entity lookup loads the rows its query selects, though its
''' DataCompleteBinding also hides a column they lack.
''' </summary>
Public Class BatchForexMovementTests

    <Fact>
    Public Sub EntityLookupLoadsTheQueryRowsAndChoosesOneByCode()
        Using frm As New ValsaNo.W_Batch_Forex_Movement
            Dim cboEntity As DrateTix.FMerge_LookUp = frm.Controls.Find("cboEntity", True)(0)
            Dim dt As New DataTable
            dt.Columns.Add("Fin_Entity_Main_Code") : dt.Columns.Add("Description") : dt.Columns.Add("SubGroup_Code")
            dt.Rows.Add("E1", "Entity One", "G1") : dt.Rows.Add("E2", "Entity Two", "G1")
            cboEntity.LookupDataBinding = dt

            Assert.Equal(2, cboEntity.gf_LoadData().Rows.Count)
            Assert.False(cboEntity.frmLookUpDGV.dgvLookUp.Columns("Fin_Entity_Main_Code").Visible)
            Assert.Equal("E2", cboEntity.ReturnID("E2", "Fin_Entity_Main_Code"))
            Assert.Equal("Entity Two", cboEntity.Text("Description"))
        End Using
    End Sub

End Class
