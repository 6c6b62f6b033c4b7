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

End Class
