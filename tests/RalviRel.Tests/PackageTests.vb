' Checks that creating the package workbook leaves an existing master alone when the typed file
' name ends in a space. The test writes a marker file into a unique temp folder and calls
' gf_CreateExcelFile with the two text boxes. It expects success, a creation flag left False and
' the marker text intact, and it removes the folder afterwards.
Imports System.IO

Public Class PackageTests

    <Fact>
    Public Sub MasterWorkbookNamedWithATrailingSpaceIsNotCreatedAgain()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "RalviRelPackageTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Try
            ' The export steps open and save the master by the name as typed, space included.
            Dim sMaster As String = Path.Combine(sFolder, "Package .xlsx")
            File.WriteAllText(sMaster, "earlier reports")
            Using txtLocation As New DrateTix.FMerge_TextBox, txtFileName As New DrateTix.FMerge_TextBox
                txtLocation.Text = sFolder
                txtFileName.Text = "Package "
                Dim blnCreated As Boolean = False

                Assert.True(New clsRptPackageCommon().gf_CreateExcelFile(txtLocation, txtFileName, blnCreated))

                Assert.False(blnCreated)
                Assert.Equal("earlier reports", File.ReadAllText(sMaster))
            End Using
        Finally
            Directory.Delete(sFolder, True)
        End Try
    End Sub

End Class
