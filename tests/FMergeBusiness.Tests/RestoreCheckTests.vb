Imports System.IO

''' <summary>
''' The restore screen hands its boxes to clsImport.gf_IntializeForm and restores only a file that
''' gf_Validate takes for a company backup.
''' </summary>
Public Class RestoreCheckTests

    <Fact>
    Public Sub RestoreTakesABackupWrittenByTheExportAndRefusesAForeignFile()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "FMergeRestoreTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Dim dsBackup As New DataSet
        dsBackup.Tables.Add("M_GroupProfile").Columns.Add("GroupCode", GetType(Integer))
        dsBackup.Tables("M_GroupProfile").Rows.Add(7)
        Dim sBackup As String = clsExport.gf_WriteBackupFile(dsBackup, Path.Combine(sFolder, "FinBackUp-7-202612150000.xml"), True)
        Dim sForeign As String = Path.Combine(sFolder, "Notes.xml")
        File.WriteAllText(sForeign, "<Notes><Note>Not a backup</Note></Notes>")

        Dim pclsImport As New clsImport
        Dim txtImportLocation As New DrateTix.FMerge_TextBox
        ' Without a database the menu caption query fails after the boxes are kept; its message is closed.
        Using New MessageBoxCloser
            pclsImport.gf_IntializeForm(txtImportLocation, New DrateTix.FMerge_TextBox, New CheckBox, "", New OpenFileDialog)
        End Using

        txtImportLocation.Text = sBackup
        Assert.True(pclsImport.gf_Validate())
        txtImportLocation.Text = sForeign
        Assert.False(pclsImport.gf_Validate())
        txtImportLocation.Text = Path.Combine(sFolder, "Missing.xml")
        Assert.False(pclsImport.gf_Validate())
    End Sub

    <Fact>
    Public Sub CompanyCheckThatCannotReachTheDatabaseStopsTheRestore()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "FMergeRestoreTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Dim dsBackup As New DataSet
        dsBackup.Tables.Add("M_GroupProfile").Columns.Add("GroupCode", GetType(Integer))
        dsBackup.Tables("M_GroupProfile").Rows.Add(7)
        Dim txtImportLocation As New DrateTix.FMerge_TextBox
        txtImportLocation.Text = clsExport.gf_WriteBackupFile(dsBackup, Path.Combine(sFolder, "FinBackUp-7.xml"), False)
        Dim blnError As Boolean

        ' No database here: the company lookup fails, and the restore screen must not go on to
        ' import the file as a company that does not exist yet.
        Dim blnExists As Boolean
        Using New MessageBoxCloser
            blnExists = New clsImport().checkCompanyExist(txtImportLocation, New DrateTix.FMerge_TextBox, New CheckBox, blnError)
        End Using

        Assert.False(blnExists)
        Assert.True(blnError)
    End Sub

End Class
