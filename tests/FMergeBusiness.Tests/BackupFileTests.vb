' Round-trips a backup through the export writer and the import reader. A small data set is
' written compressed, unpacked, and read back through the private readXmlFile by reflection. A
' second test feeds a truncated XML file and checks that the reader returns an empty group code
' and lets go of the file.
Imports System.IO
Imports System.Reflection

Public Class BackupFileTests

    <Fact>
    Public Sub CompressedBackupReadsBackThroughTheRestoreReader()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "FMergeBackupTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Dim dsBackup As New DataSet
        dsBackup.Tables.Add("M_GroupProfile").Columns.Add("GroupCode", GetType(Integer))
        dsBackup.Tables("M_GroupProfile").Rows.Add(7)
        Dim dtDetails As DataTable = dsBackup.Tables.Add("Trx_Journal_Details")
        dtDetails.Columns.Add("Fin_JournalCode", GetType(Integer))
        dtDetails.Columns.Add("Debit", GetType(Decimal))
        dtDetails.Rows.Add(12, 1500.25D)

        ' With compression on, the writer returns the path of the .bz file and leaves no plain XML
        ' behind.
        Dim sKept As String = clsExport.gf_WriteBackupFile(dsBackup, Path.Combine(sFolder, "FinBackUp-7.xml"), True)

        ' The restore screen unpacks the .bz beside it before reading the XML.
        Assert.Equal(Path.Combine(sFolder, "FinBackUp-7.xml.bz"), sKept)
        Assert.False(File.Exists(Path.Combine(sFolder, "FinBackUp-7.xml")))
        Assert.True(clsExtended.DecompressFile(sKept))

        Dim dsRead As New DataSet
        Dim readXmlFile As MethodInfo = GetType(clsImport).GetMethod("readXmlFile", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' The reader must return GroupCode 7 as text and keep Debit typed as Decimal, with its
        ' exact value of 1500.25.
        Dim sGroupCode As Object = readXmlFile.Invoke(New clsImport, New Object() {dsRead, Path.Combine(sFolder, "FinBackUp-7.xml"), "", False})

        Assert.Equal("7", sGroupCode)
        Assert.Equal(1500.25D, dsRead.Tables("Trx_Journal_Details").Rows(0)("Debit"))
        Assert.Equal(GetType(Decimal), dsRead.Tables("Trx_Journal_Details").Columns("Debit").DataType)
    End Sub

    ''' <summary>
    ''' A truncated file is read under MessageBoxCloser; afterwards, opening it with FileShare.None
    ''' throws if the reader still holds it.
    ''' </summary>
    <Fact>
    Public Sub BackupThatFailsToReadIsReleased()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "FMergeBackupTests_" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(sFile, "<NewDataSet><M_GroupProfile><GroupCode>7</GroupCode>")

        Dim readXmlFile As MethodInfo = GetType(clsImport).GetMethod("readXmlFile", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim sGroupCode As Object
        Using New MessageBoxCloser
            sGroupCode = readXmlFile.Invoke(New clsImport, New Object() {New DataSet, sFile, "", False})
        End Using

        Assert.Equal("", sGroupCode)
        ' The screen may open the file again (to encrypt or delete it) after a failed read.
        Using fs As New FileStream(sFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
    End Sub

End Class
