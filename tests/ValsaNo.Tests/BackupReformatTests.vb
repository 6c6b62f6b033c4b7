Imports System.IO
Imports DrateTix

''' <summary>
''' The backup reformat step run before an import: when it fails, the backup the user chose is
''' still there.
''' </summary>
Public Class BackupReformatTests

    <Fact>
    Public Sub FailedReformatOfAnUncompressedBackupKeepsTheFile()
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "BackupReformat" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Dim strBackup As String = Path.Combine(strFolder, "co.xml")
        Try
            Dim dsBackup As New DataSet("NewDataSet")
            dsBackup.Tables.Add("M_GroupProfile").Columns.Add("GroupCode", GetType(Integer))
            dsBackup.Tables(0).Rows.Add(1)
            dsBackup.WriteXml(strBackup)

            Dim txtImportLocation As New FMerge_TextBox With {.Text = strBackup}
            Dim blnResult As Boolean
            ' With no database the missing tables cannot be added, so the reformat fails.
            Using New MessageBoxCloser
                blnResult = New ValsaNo.clsUFormatImportXML().ReformatXMLDataColumn(txtImportLocation, New FMerge_TextBox, New CheckBox, "", New ProgressBar, New Label)
            End Using

            Assert.False(blnResult)
            Assert.True(File.Exists(strBackup))
        Finally
            Directory.Delete(strFolder, True)
        End Try
    End Sub

End Class
