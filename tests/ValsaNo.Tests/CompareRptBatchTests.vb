Imports System.IO
Imports DrateTix

''' <summary>
''' The multi-version comparison report batch writes no workbook for an entity whose report data
''' cannot be retrieved, and tells why on the row.
''' </summary>
Public Class CompareRptBatchTests

    <Fact>
    Public Sub ExportWithoutReportDataWritesNoWorkbook()
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Try
            Dim dgvDetail As New FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
            dgvDetail.Columns.Add("Fin_Entity_Main_Code", "Code")
            dgvDetail.Columns.Add("FileName", "File Name")
            dgvDetail.Rows.Add("7", "Entity7")
            Dim dgvVersion As New FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
            dgvVersion.Columns.Add("Fin_CompareVer_Code", "Code")
            dgvVersion.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Select"})
            dgvVersion.Rows.Add("3", True)
            Dim cboPeriod As New FMerge_LookUp With {.Text = "P12"}
            Dim strMsg As String = ""

            ' No database runs here, so the report procedure fails for the entity.
            Assert.False(New ValsaNo.clsRptCompareRptBatch().gf_ExportVarRpt(dgvDetail, cboPeriod, strFolder, 0, New CheckBox, dgvVersion, "Rpt_Compare_Rpt_Batch", strMsg, New CheckBox, New CheckBox, New CheckBox))
            Assert.NotEqual("", strMsg)
            Assert.Empty(Directory.GetFiles(strFolder))
        Finally
            Directory.Delete(strFolder, True)
        End Try
    End Sub

End Class
