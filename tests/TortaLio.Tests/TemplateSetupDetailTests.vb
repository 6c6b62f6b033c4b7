Imports System.Reflection

''' <summary>
''' The cell detail dialog of the notes-to-account template lays out its forex range grid through
''' clsWNTATemplateSetup and numbers the ranges as they are added.
''' </summary>
Public Class TemplateSetupDetailTests

    <Fact>
    Public Sub ForexRangeGridNumbersItsRangesAndLooksUpAccountsInBothRangeColumns()
        Dim asm As Assembly = Assembly.LoadFrom(GetType(TortaLio.M_TemplateSetupDetail).Assembly.Location)
        Using frm As Form = CType(asm.CreateInstance("TortaLio.M_TemplateSetupDetail"), Form)
            Dim dg As DrateTix.FMerge_DataGridViewEntry = CType(frm.Controls.Find("dgvForex", True)(0), DrateTix.FMerge_DataGridViewEntry)
            Call New TortaLio.clsWNTATemplateSetup().gf_IntializeForm(dg)

            dg.Rows.Add(2)
            ' The last row is the grid's new-row placeholder, which holds no value of its own.
            Assert.Equal(3, dg.RowCount)
            For i As Integer = 0 To dg.RowCount - 2
                Assert.Equal(i + 1, CInt(dg.Rows(i).Cells("No").Value))
            Next
            Assert.Equal("Fin_COA_Code", dg.Columns("RangeFrom").Tag)
            Assert.Equal("Fin_COA_Code", dg.Columns("RangeTo").Tag)
        End Using
    End Sub

End Class
