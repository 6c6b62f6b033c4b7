' Four tests cover the NTFS template setup. They check row numbering and Edit buttons on the
' W_NTFS_TemplateSetup formula grid, the message text written by ps_ImportNTFSExcelValidation,
' gf_Validate marking a null rate option, and the private row-total import check following chains
' of Formula2 references. The Table helper builds the string tables these calls take from
' comma-separated lists.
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
            ' AllowUserToAddRows is off, so after eight rows are added and the first is removed,
            ' RowCount is exactly 7, and the loop expects the numbers 1 to 7 with no gap.
            dg.Columns.Add("No", "No.")
            dg.Columns.Add(New DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonColumn With {.Name = "Edit"})
            dg.Rows.Add(8)
            dg.Rows.RemoveAt(0)

            For i As Integer = 0 To dg.RowCount - 1
                Assert.Equal(i + 1, CInt(dg.Rows(i).Cells("No").Value))
                Dim btn As DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell = CType(dg.Item("Edit", i), DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonCell)
                ' Rows 0 to 5 are the six heading rows and must have a disabled Edit button; with
                ' seven rows, only index 6 is enabled.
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
        ' The last argument is written into the message twice, giving "This forward option ...
        ' previous forward option"; "G" and "7" go into the log columns.
        pclsAutomation.ps_ImportNTFSExcelValidation(tblErrorLog, "G", "7", "Account", TortaLio.clsMAutomationNTFSTemplateSetup.enumNTFSImportError.NotSameAsExisting, "forward option")

        Assert.Equal("This forward option is conflict with previous forward option, please verify it.", tblErrorLog.Rows(0)("ErrorMsg"))
        ' ColumnIndex holds the column letter exactly as passed, not a number.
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
            ' A DBNull, not an empty string, stands for a rate option that was never chosen.
            dtblRowOption.Rows.Add("11", DBNull.Value)

            ' Only the row option table has content; the three other tables are left empty.
            Dim blnValid As Boolean = New TortaLio.clsWNTFSTemplateSetup().gf_Validate(dg, New DataTable, New DataTable, New DataTable, dtblRowOption)

            Assert.False(blnValid)
            ' The mark goes on the No cell of row 6, with the text taken from the error resources
            ' under InvRowRateOption.
            Assert.Equal(FMergeBusiness.clsError.resourcesError.GetString("InvRowRateOption"), dg.Rows(6).Cells("No").ErrorText)
        End Using
    End Sub

    <Fact>
    Public Sub RowTotalCheckFollowsEveryCodeOfALevelToASourceThatDependsOnTheRow()
        ' Codes 2 and 3 refer to row 1; only 3 is referred to in turn (by 4), and 5 refers to 4.
        ' Row 1 refers to 5, so a row-total line of S naming D as its source is invalid.
        Dim dsRowTotal As New DataSet
        ' The row-total line names S as its own code and D as its source; the code table at the
        ' end of args maps code 1 to S and code 5 to D.
        dsRowTotal.Tables.Add(Table("SubCatCode,SubTranxCode,SourceSubCatCode", "S,T,D"))
        Dim tblErrorLog As DataTable = Table("ColumnIndex,RowCode,OriWorksheet,ErrorMsg")
        ' Worked chain: D is code 5, which refers to 4, 4 refers to 3, and 3 refers to 1, the row
        ' of S. Code 2 also refers to 1 but leads nowhere, so the check has to keep going past it
        ' to 3 to find the loop.
        Dim args As Object() = {Table("Row_Values,SubCatCode,SubTranxCode,Fin_Notes_SubCategory_Code,Fin_Notes_SubTranx_Code", "Formula2,S,T,1,9"), tblErrorLog, "RowTotal", _
            Table("Fin_Notes_SubCategory_Code,Fin_Notes_SubTranx_Code,Fin_Other_ColumnCode,Fin_Other_RowCode,ExtraType", "2,9,1,9,Formula2", "3,9,1,9,Formula2", "4,9,3,9,Formula2", "5,9,4,9,Formula2", "1,9,5,9,Formula2"), _
            New DataTable, Table("Fin_Notes_SubCategory_Code,Code", "1,S", "5,D"), Table("Fin_Notes_SubTranx_Code,Code", "9,T"), dsRowTotal}

        ' The method is private, so it is reached through reflection, and args must follow its
        ' parameter order.
        Dim mthValidate As MethodInfo = GetType(TortaLio.clsMAutomationNTFSTemplateSetup).GetMethod("gf_ValidatedImportDesignRowTotalExcel", BindingFlags.NonPublic Or BindingFlags.Instance)

        Assert.False(CBool(mthValidate.Invoke(New TortaLio.clsMAutomationNTFSTemplateSetup, args)))
        ' Exactly one error row is expected for the invalid line, not one row per path through the
        ' chain.
        Assert.Equal(1, tblErrorLog.Rows.Count)
    End Sub

    ''' <summary>
    ''' Each row string is split on commas, so no value can contain a comma. The columns are
    ''' untyped, a row with more fields than columns throws, and with no rows given the table has
    ''' only its columns, as for the error log.
    ''' </summary>
    Private Shared Function Table(ByVal sColumns As String, ByVal ParamArray sRows As String()) As DataTable
        Dim tbl As New DataTable
        For Each sColumn As String In sColumns.Split(","c)
            tbl.Columns.Add(sColumn)
        Next
        For Each sRow As String In sRows
            tbl.Rows.Add(sRow.Split(","c))
        Next
        Return tbl
    End Function

End Class
