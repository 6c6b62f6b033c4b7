' Checks how a number column of the entry grid treats what a user types. A helper shows the grid
' on a form, opens cell (0,0) for edit, types the text, commits it and returns the stored value
' for each negative and decimal setting.
Imports DrateTix

Public Class FMerge_DataGridViewEntryTests

    ''' <summary>Edits cell (0,0) of a shown grid as a user would and returns its value.</summary>
    Private Function EditNumber(ByVal bAllowNegative As Boolean, ByVal intDecimal As Integer, ByVal sTyped As String) As Object
        Using frm As New Form
            Dim dg As New FMerge_DataGridViewEntry
            dg.AllowUserToAddRows = False
            dg.Columns.Add(New FMerge_DataGridViewEntry.FMerge_NumberBox)
            dg.Rows.Add("5")
            ' AddNumberBox runs at each begin-edit so that the editing control takes the settings
            ' under test.
            AddHandler dg.CellBeginEdit, Sub(s, e) dg.AddNumberBox(bAllowNegative, intDecimal, 0)
            frm.Controls.Add(dg)
            frm.Show()
            dg.CurrentCell = dg(0, 0)
            Assert.True(dg.BeginEdit(True))
            dg.EditingControl.Text = sTyped
            dg.NotifyCurrentCellDirty(True)
            dg.EndEdit()
            Return dg(0, 0).Value
        End Using
    End Function

    <Fact>
    Public Sub NumberColumn_RoundsToTheDecimalPlacesSet()
        ' At two places, 1234.567 rounds up to 1,234.57 and gains the thousands separator.
        Assert.Equal("1,234.57", EditNumber(True, 2, "1234.567"))
    End Sub

    <Fact>
    Public Sub NumberColumn_KeepsTheOldValue_ForANegativeWhereNoneAllowed()
        Assert.Equal("5", EditNumber(False, 2, "-12"))
        Assert.Equal("-12.00", EditNumber(True, EditType.NegativeAmount, "-12"))
    End Sub
End Class
