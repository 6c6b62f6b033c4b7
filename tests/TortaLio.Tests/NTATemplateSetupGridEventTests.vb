' Both tests load W_NTA_TemplateSetup with Assembly.LoadFrom and run its private Load handler.
' FormulaGrid then gives dgFormula the columns and rows the tests need. Grid events are raised
' through the protected OnCellEndEdit and OnClick methods. Extra reads the private dtblExtra
' table, so a test can add setup rows before the event and read them afterwards.
Imports System.Reflection

''' <summary>
''' The notes-to-account template grid: ending an edit in a cell keeps only the Extra setup of the
''' cell's own kind, and the grid's right-click menu reaches the screen's copy routine.
''' </summary>
Public Class NTATemplateSetupGridEventTests

    Private Shared Function OpenScreen() As Form
        Dim asm As Assembly = Assembly.LoadFrom(GetType(TortaLio.W_NTA_TemplateSetup).Assembly.Location)
        Dim frm As Form = CType(asm.CreateInstance("TortaLio.W_NTA_TemplateSetup"), Form)
        ' The handler is found with NonPublic and Instance binding and called with a Nothing
        ' sender; if it is renamed, GetMethod gives Nothing and the Invoke call throws.
        frm.GetType().GetMethod("W_NTA_TemplateSetup_Load", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {Nothing, EventArgs.Empty})
        Return frm
    End Function

    ''' <summary>The six fixed columns, then the template column "G", and eight rows.</summary>
    Private Shared Function FormulaGrid(ByVal frm As Form) As DrateTix.FMerge_DataGridViewEntry
        Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(frm.Controls.Find("dgFormula", True)(0), DrateTix.FMerge_DataGridViewEntry)
        dg.Columns.Add("No", "No")
        ' No and Edit take grid columns 0 and 1, and the four C columns follow, so G lands at
        ' index 6, the column index passed to DataGridViewCellEventArgs later.
        dg.Columns.Add(New DrateTix.FMerge_DataGridViewEntry.DataGridViewDisableButtonColumn() With {.Name = "Edit"})
        For Each sColumn As String In New String() {"C2", "C3", "C4", "C5", "G"}
            dg.Columns.Add(sColumn, sColumn)
        Next
        ' Rows(6) is the seventh row, and its setup rows in dtblExtra use RowCode "7".
        dg.Rows.Add(8)
        Return dg
    End Function

    Private Shared Function Extra(ByVal frm As Form) As DataTable
        Return CType(frm.GetType().GetField("dtblExtra", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
    End Function

    <Fact>
    Public Sub EndingAnEditKeepsOnlyTheExtraSetupOfTheCellsKind()
        Using frm As Form = OpenScreen()
            Dim dg As DrateTix.FMerge_DataGridViewEntry = FormulaGrid(frm)
            Dim dtblExtra As DataTable = Extra(frm)
            For Each sType As String In New String() {"Account", "Formula"}
                Dim dr As DataRow = dtblExtra.NewRow
                ' Two setup rows of different kinds are added for the same cell G/7; the cell's
                ' Tag "Formula" decides which one is expected to survive.
                dr("ColumnCode") = "G" : dr("RowCode") = "7" : dr("ExtraType") = sType
                dtblExtra.Rows.Add(dr)
            Next
            dg.Rows(6).Cells("G").Value = "=G1+G2" : dg.Rows(6).Cells("G").Tag = "Formula"
            dg.CurrentCell = dg.Rows(6).Cells("G")

            ' Calling the protected OnCellEndEdit raises CellEndEdit, so the screen's handler runs
            ' as if the user had finished editing column 6 of row 6.
            GetType(DataGridView).GetMethod("OnCellEndEdit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dg, New Object() {New DataGridViewCellEventArgs(6, 6)})

            Dim drLeft() As DataRow = dtblExtra.Select("ColumnCode = 'G' AND RowCode = '7'")
            Assert.Equal(1, drLeft.Length)
            Assert.Equal("Formula", drLeft(0)("ExtraType"))
        End Using
    End Sub

    <Fact>
    Public Sub GridMenuCopyRowCopiesTheRowAndOffersPasteRow()
        Using frm As Form = OpenScreen()
            Dim dg As DrateTix.FMerge_DataGridViewEntry = FormulaGrid(frm)
            dg.Rows(6).Cells("G").Value = "100"
            dg.CurrentCell = dg.Rows(6).Cells("G")

            Dim mnu As ContextMenuStrip = dg.ContextMenuStrip
            mnu.Items("ToolCopy").Select()
            ' Click is raised on the menu itself, not on the item, after ToolCopy is selected, so
            ' the test relies on the screen's menu handling to act on the selected item.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mnu, New Object() {EventArgs.Empty})

            ' After a row is copied, the paste item is expected to be enabled and to carry the row
            ' wording.
            Assert.True(mnu.Items("ToolPaste").Enabled)
            Assert.Equal("Paste row", mnu.Items("ToolPaste").Text)
        End Using
    End Sub

End Class
