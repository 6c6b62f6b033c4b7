''' <summary>
''' The NTFS sub-group import batch checks its grid before a batch is saved or imported.
''' </summary>
Public Class SubGroupImportBatchTests

    <Fact>
    Public Sub SavingStopsAtTheFirstSelectedSubGroupWithoutAFileName()
        Dim dgv As New DrateTix.FMerge_DataGridViewEntry
        dgv.AllowUserToAddRows = False
        ' The two columns gf_dgvInitialize appends and the check reads.
        dgv.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
        dgv.Columns.Add("FileName", "File Name")
        dgv.Rows.Add(False, "")
        dgv.Rows.Add(True, "SubA.xls")
        dgv.Rows.Add(True, "")

        Dim cboBatch As New DrateTix.FMerge_LookUp With {.Text = "Year end"}
        Dim cboPeriod As New DrateTix.FMerge_LookUp With {.Text = "2026/12"}
        Dim txtLocation As New DrateTix.FMerge_TextBox With {.Text = IO.Path.GetTempPath()}
        Dim objError As New ErrorProvider

        Dim pcls As New TortaLio.clsTrxNTFSV2SubGroupImportBatch
        Assert.False(pcls.gf_Validate(objError, dgv, cboBatch, cboPeriod, txtLocation, "Save"))
        Assert.Equal("", dgv.Rows(1).Cells("FileName").ErrorText)
        Assert.NotEqual("", dgv.Rows(2).Cells("FileName").ErrorText)

        dgv.Rows(2).Cells("FileName").Value = "SubB.xls"
        Assert.True(pcls.gf_Validate(objError, dgv, cboBatch, cboPeriod, txtLocation, "Save"))
    End Sub

End Class
