' Three tests drive private methods of W_NTA_TemplateSetup through Run, after loading the screen,
' running Load, building dgFormula by hand and adding a Formula setup row to dtblExtra. A copy
' always comes first, through pgCopyRow or the ToolCopyColumn menu item. The current cell then
' moves to the target, and the paste runs last. The last test skips the copy: it sets
' blnCopyColumn itself and calls both formula-shifting routines directly on small tables.
Imports System.Reflection

''' <summary>
''' The notes-to-account template grid copies a row, with its cell setup, and pastes it over a
''' row below the six setup rows.
''' </summary>
Public Class NTATemplateSetupTests

    Private Shared Function Run(ByVal frm As Form, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        ' GetMethod looks up the name alone, so an overloaded method throws
        ' AmbiguousMatchException and a missing one gives Nothing. The ParamArray values become
        ' the Invoke arguments, and an empty array is passed when none are given.
        Return frm.GetType().GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, args)
    End Function

    <Fact>
    Public Sub CopiedRowIsPastedWithItsExtraSetupUnderTheTargetRowCode()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(TortaLio.W_NTA_TemplateSetup).Assembly.Location)
        Using frm As Form = CType(asm.CreateInstance("TortaLio.W_NTA_TemplateSetup"), Form)
            Run(frm, "W_NTA_TemplateSetup_Load", Nothing, EventArgs.Empty)
            Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(frm.Controls.Find("dgFormula", True)(0), DrateTix.FMerge_DataGridViewEntry)
            dg.Columns.Add("No", "No")
            dg.Columns.Add(New DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonColumn() With {.Name = "Edit"})
            dg.Columns.Add("B", "B")
            ' With No and Edit first, B is grid column 2. Rows(6) carries row code 7 and Rows(7)
            ' row code 8, the codes the asserts below look up.
            dg.Rows.Add(8)
            dg.Rows(6).Cells("B").Value = "=SUM(B1:B2)"

            Dim dtblExtra As DataTable = CType(frm.GetType().GetField("dtblExtra", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
            Dim dr As DataRow = dtblExtra.NewRow
            dr("ColumnCode") = "B" : dr("RowCode") = "7" : dr("ExtraType") = "Formula" : dr("Formula") = "=SUM(B1:B2)"
            dtblExtra.Rows.Add(dr)

            dg.CurrentCell = dg.Rows(6).Cells("B")
            ' The context menu is set up directly before the copy, because this test never goes
            ' through the menu.
            Run(frm, "pgInitializeContextMenuDGV")
            Assert.True(CBool(Run(frm, "pgCopyRow")))
            dg.CurrentCell = dg.Rows(7).Cells("B")
            ' The target row, index 7, lies below the six setup rows, so the paste check is
            ' expected to allow it.
            Assert.True(CBool(Run(frm, "pgPasteRowCheck")))
            Run(frm, "pgPasteRow")

            Assert.Equal("=SUM(B1:B2)", dg.Rows(7).Cells("B").Value)
            ' After the paste, the target row keeps its own number 8 rather than taking the
            ' source's 7.
            Assert.Equal(8, CInt(dg.Rows(7).Cells("No").Value))
            ' The copied setup is expected once under the target code 8, while the source row 7
            ' still holds exactly its one setup row.
            Assert.Equal(1, dtblExtra.Select("RowCode = '8' AND ColumnCode = 'B'").Length)
            Assert.Equal(1, dtblExtra.Select("RowCode = '7'").Length)
        End Using
    End Sub

    <Fact>
    Public Sub PastedColumnShiftsTheOneReferenceOfASumFormula()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(TortaLio.W_NTA_TemplateSetup).Assembly.Location)
        Using frm As Form = CType(asm.CreateInstance("TortaLio.W_NTA_TemplateSetup"), Form)
            Run(frm, "W_NTA_TemplateSetup_Load", Nothing, EventArgs.Empty)
            Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(frm.Controls.Find("dgFormula", True)(0), DrateTix.FMerge_DataGridViewEntry)
            dg.Columns.Add("No", "No")
            dg.Columns.Add(New DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonColumn() With {.Name = "Edit"})
            ' Template columns start at grid column 6, which is "B".
            For Each sColumn As String In New String() {"C2", "C3", "C4", "C5", "B", "C"}
                dg.Columns.Add(sColumn, sColumn)
            Next
            dg.Rows.Add(8)
            ' A single reference, B7, is used so the shift is easy to see: pasting from B into C
            ' should give =SUM(C7).
            dg.Rows(6).Cells("B").Value = "=SUM(B7)"

            Dim dtblExtra As DataTable = CType(frm.GetType().GetField("dtblExtra", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
            Dim dr As DataRow = dtblExtra.NewRow
            dr("ColumnCode") = "B" : dr("RowCode") = "7" : dr("ExtraType") = "Formula" : dr("Formula") = "=SUM(B7)"
            dtblExtra.Rows.Add(dr)

            dg.CurrentCell = dg.Rows(6).Cells("B")
            Dim mnu As ContextMenuStrip = dg.ContextMenuStrip
            mnu.Items("ToolCopyColumn").Select()
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mnu, New Object() {EventArgs.Empty})
            Assert.Equal("Paste column", mnu.Items("ToolPaste").Text)

            dg.CurrentCell = dg.Rows(6).Cells("C")
            ' The paste runs with the current cell in C, grid column 7, one column right of the
            ' copied B.
            Run(frm, "pgPasteColumn")

            ' The filter reads only the new column C rows, because the source row for B stays in
            ' the table.
            Dim drPasted() As DataRow = dtblExtra.Select("ColumnCode = 'C'")
            Assert.Equal(1, drPasted.Length)
            Assert.Equal("=SUM(C7)", drPasted(0)("Formula"))
        End Using
    End Sub

    <Fact>
    Public Sub PastedColumnsShiftTwoLetterReferencesAsAWhole()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(TortaLio.W_NTA_TemplateSetup).Assembly.Location)
        Using frm As Form = CType(asm.CreateInstance("TortaLio.W_NTA_TemplateSetup"), Form)
            Run(frm, "W_NTA_TemplateSetup_Load", Nothing, EventArgs.Empty)
            Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(frm.Controls.Find("dgFormula", True)(0), DrateTix.FMerge_DataGridViewEntry)
            ' Every column, Edit included, is a plain text column here, and one row is enough for
            ' a current cell.
            For Each sColumn As String In New String() {"No", "Edit", "C2", "C3", "C4", "C5", "B", "C"}
                dg.Columns.Add(sColumn, sColumn)
            Next
            dg.Rows.Add(1)
            dg.CurrentCell = dg.Rows(0).Cells("C")
            ' Setting blnCopyColumn directly stands in for a column copy, so both routines handle
            ' the table as a column paste.
            frm.GetType().GetField("blnCopyColumn", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)

            ' Column B (grid column 6) is pasted into grid column 7, one column to the right.
            For Each sFunction As String In New String() {"pgColumnValidatedAndChangeFormula", "pgAllColumnValidatedAndChangeFormula"}
                ' A fresh table is built for each routine because the asserts read Formula back
                ' from the passed table, which the routines change in place.
                Dim dtbl As New DataTable
                dtbl.Columns.Add("ColumnCode") : dtbl.Columns.Add("ExtraType") : dtbl.Columns.Add("Formula")
                ' Worked example: the two-letter references move as whole names, AB7 to AC7 and
                ' AC7 to AD7, instead of the B inside AB being shifted on its own.
                dtbl.Rows.Add("B", "Formula", "=SUM(AB7:AC7)")
                dtbl.Rows.Add("B", "Formula", "=AB7+B7")
                If sFunction = "pgColumnValidatedAndChangeFormula" Then
                    Run(frm, sFunction, dtbl, False, False)
                Else
                    ' The 7 passed here is the grid index of C, the current cell.
                    Run(frm, sFunction, dtbl, 7)
                End If
                Assert.Equal("=SUM(AC7:AD7)", dtbl.Rows(0)("Formula"))
                Assert.Equal("=AC7+C7", dtbl.Rows(1)("Formula"))
            Next
        End Using
    End Sub

End Class
