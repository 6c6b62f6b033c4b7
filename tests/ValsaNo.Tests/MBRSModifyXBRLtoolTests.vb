Imports System.IO

''' <summary>
''' The MBRS XBRL tool reads the XBRL file the user picked.
''' </summary>
Public Class MBRSModifyXBRLtoolTests

    ''' <summary>
    ''' A file that is not well-formed XML is refused, and is not left locked, so the user can
    ''' replace it and try again.
    ''' </summary>
    <Fact>
    Public Sub AFileThatIsNotXmlIsRefusedAndLeftFree()
        Dim sFile As String = Path.GetTempFileName()
        File.WriteAllText(sFile, "not xml")
        Dim txtDefaultLoc As New DrateTix.FMerge_TextBox With {.Text = sFile}
        Using New MessageBoxCloser
            Assert.False(New ValsaNo.clsTrxMBRSModifyXBRLtool().gf_UpdateMBRSXBRLFile(txtDefaultLoc, New ErrorProvider, New ProgressBar, "Trx_MBRS_ModifyXBRLtool"))
        End Using
        File.WriteAllText(sFile, "<xbrl/>")
        File.Delete(sFile)
    End Sub

End Class
