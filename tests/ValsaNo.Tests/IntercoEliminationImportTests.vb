Imports System.IO

''' <summary>
''' The interco elimination setup imports open the workbook the user chose, whatever the case of
''' its extension.
''' </summary>
Public Class IntercoEliminationImportTests

    <Fact>
    Public Sub ImportsKeepAnUpperCaseWorkbookExtension()
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Try
            Dim strChosen As String = Path.Combine(strFolder, "SETUP.XLS")
            File.WriteAllText(strChosen, "")

            Using New MessageBoxCloser
                Dim strAdvLocation As String = strChosen
                Call New ValsaNo.clsAutomationAdvIntercoElimination().gf_ImportAdvIntercoEliminationSetup(strAdvLocation, New DataTable, New DataTable, New DataTable, New DataTable, New DataTable, New DataTable)
                Assert.Equal(strChosen, strAdvLocation)

                Dim strAssoLocation As String = strChosen
                Call New ValsaNo.clsAutomationAdvIntercoEliminationAsso().gf_ImportAdvIntercoAssoEliminationSetup(strAssoLocation, New DataTable, New DataTable, New DataTable, New DataTable, New DataTable)
                Assert.Equal(strChosen, strAssoLocation)

                Dim strLocation As String = strChosen
                Call New ValsaNo.clsAutomationIntercoElimination().gf_ImportIntercoEliminationSetup(strLocation, New DataTable, New DataTable, New DataTable, New DataTable, New DataTable, New DataTable)
                Assert.Equal(strChosen, strLocation)
            End Using
        Finally
            Directory.Delete(strFolder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Unticking one of two selected inventories that the tag grid still uses, with Yes to the removal
    ''' prompt, removes nothing because fewer than two would remain, so the inventory is ticked again.
    ''' </summary>
    <Fact>
    Public Sub UntickedInventoryStaysTickedWhenFewerThanTwoWouldRemain()
        Dim dgCOASelect As New DrateTix.FMerge_DataGridViewEntry
        dgCOASelect.Columns.Add("Fin_Adv_StockCode", "")
        dgCOASelect.Columns.Add("Select", "")
        dgCOASelect.Rows.Add(7, False)
        dgCOASelect.Rows.Add(8, True)
        Dim dgCOAAll As New DrateTix.FMerge_DataGridViewEntry
        For i As Integer = 0 To 3
            dgCOAAll.Columns.Add("C" & i, "")
        Next
        dgCOAAll.Rows.Add()
        dgCOAAll.Rows(0).Cells(2).Tag = 7
        dgCOAAll.Rows(0).Cells(3).Tag = 8

        Using New MessageBoxCloser(DialogResult.Yes)
            Call New ValsaNo.clsMAdvIntercoEliminationSetup().gf_ValidateDgDetail_DgCOAElimination(New ErrorProvider, dgCOASelect, 1, 0, New CheckBox, dgCOAAll, New DrateTix.FMerge_DataGridViewEntry)
        End Using

        Assert.True(CBool(dgCOASelect.Rows(0).Cells("Select").Value))
    End Sub

End Class
