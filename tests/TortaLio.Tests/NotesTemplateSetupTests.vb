Imports System.Reflection

''' <summary>
''' The notes template setup screen opens from TortaLio.dll by its type name, as clsMain.ShowForm
''' does, and its import check names its errors through clsMAutomationNTFSTemplateSetup.
''' </summary>
Public Class NotesTemplateSetupTests

    <Fact>
    Public Sub FormulaGridNumbersItsRowsAndOffersRowOptionsBelowTheHeadingRows()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(TortaLio.W_NTFS_TemplateSetup).Assembly.Location)
        Using frm As Form = CType(asm.CreateInstance("TortaLio.W_NTFS_TemplateSetup"), Form)
            Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(frm.Controls.Find("dgFormula", True)(0), DrateTix.FMerge_DataGridViewEntry)
            ' The two columns the handlers read, as clsWNTFSTemplateSetup.gf_InitializeForm names them.
            dg.AllowUserToAddRows = False
            dg.Columns.Add("No", "No.")
            dg.Columns.Add(New DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonColumn With {.Name = "Edit"})
            dg.Rows.Add(8)
            dg.Rows.RemoveAt(0)

            For i As Integer = 0 To dg.RowCount - 1
                Assert.Equal(i + 1, CInt(dg.Rows(i).Cells("No").Value))
                Dim btn As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell = CType(dg.Item("Edit", i), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                Assert.Equal(i > 5, btn.Enabled)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ImportErrorForAForwardOptionUnlikeTheCombinationsRowsSaysItConflicts()
        Dim tblErrorLog As New DataTable
        For Each sColumn As String In New String() {"ColumnIndex", "RowCode", "OriWorksheet", "ErrorMsg"}
            tblErrorLog.Columns.Add(sColumn)
        Next

        Dim pclsAutomation As New TortaLio.clsMAutomationNTFSTemplateSetup
        pclsAutomation.ps_ImportNTFSExcelValidation(tblErrorLog, "G", "7", "Account", TortaLio.clsMAutomationNTFSTemplateSetup.enumNTFSImportError.NotSameAsExisting, "forward option")

        Assert.Equal("This forward option is conflict with previous forward option, please verify it.", tblErrorLog.Rows(0)("ErrorMsg"))
        Assert.Equal("G", tblErrorLog.Rows(0)("ColumnIndex"))
    End Sub

    <Fact>
    Public Sub ConsoleRowWhoseRateOptionWasNeverSetIsMarkedForARateOption()
        Using New MessageBoxCloser
            Dim dg As New DrateTix.FMerge_DataGridViewEntry
            dg.AllowUserToAddRows = False
            For Each sColumn As String In New String() {"No", "Fin_Notes_SubTranx_Code", "RangeType", "SubTranxCode", "Fin_Notes_Section_Code", "Edit", "colA01"}
                dg.Columns.Add(sColumn, sColumn)
            Next
            dg.Rows.Add(8)
            dg.Rows(6).Cells("Fin_Notes_SubTranx_Code").Value = "11"
            dg.Rows(6).Cells("colA01").Tag = "Forex1"

            ' The row option of a sub-transaction whose rate option was never chosen holds a null.
            Dim dtblRowOption As New DataTable
            dtblRowOption.Columns.Add("Fin_Notes_SubTranx_Code", GetType(String))
            dtblRowOption.Columns.Add("RateOption", GetType(String))
            dtblRowOption.Rows.Add("11", DBNull.Value)

            Dim blnValid As Boolean = New TortaLio.clsWNTFSTemplateSetup().gf_Validate(dg, New DataTable, New DataTable, New DataTable, dtblRowOption)

            Assert.False(blnValid)
            Assert.Equal(FMergeBusiness.clsError.resourcesError.GetString("InvRowRateOption"), dg.Rows(6).Cells("No").ErrorText)
        End Using
    End Sub

End Class
