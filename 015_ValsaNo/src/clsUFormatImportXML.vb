' Upgrades a backup XML file to the current program's data layout before it is imported. The
' public ReformatXMLDataColumn unpacks a compressed backup and reads it into a DataSet, using the
' password when one is set. It then passes the DataSet to the private overload, which checks the
' backup's version, adds the tables that later patches need, seeds default report rows and stamps
' a version when none exists. The shared field blnCompressXML is cleared at the start of each
' public call and set whenever the DataSet changes; the public method rewrites, re-encrypts and
' recompresses the file only when it is set. The two methods each advance the progress bar five
' times, which fills the maximum of 10.
Imports System.Data.SqlClient
Imports System.IO
Imports FMergeBusiness

Partial Public Class clsUFormatImportXML

    Dim pclsImport As New FMergeBusiness.clsImport

    ''' <summary>
    ''' Holds the backup's M_SystemSetting table, whose first row supplies Fin_Version. It starts
    ''' empty and keeps its value between calls on the same instance.
    ''' </summary>
    Dim dtMSystemSetting As New DataTable
    ''' <summary>
    ''' Patch list read from the embedded ReformatXML resource. Each row names a TableName and a
    ''' PatchVersion and is sorted by Code. It is loaded only when the checking folder does not
    ''' exist yet, so otherwise it keeps its previous contents.
    ''' </summary>
    Dim dtImportAll As New DataTable

    ''' <summary>
    ''' Despite its name, this flag means the DataSet was changed and the file must be written back.
    ''' Compression itself still depends on whether the backup arrived compressed.
    ''' </summary>
    Dim blnCompressXML As Boolean

    ''' <summary>
    ''' Cleared when Trx_EffectiveCOA_Main had to be added because the backup lacked it. Nothing
    ''' shown here resets it to True.
    ''' </summary>
    Dim blnGotEffectiveCOA As Boolean = True

#Region "ReformatXMLDataColumn"
    '---------------------------------------------------------------------------------------------------------------
    'DESCRIPTION:  Function to reformat XMLData and XMLDataSchema from old version's format to new version's format
    '---------------------------------------------------------------------------------------------------------------
    Public Function ReformatXMLDataColumn(ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
                                          ByRef txtImportPassword As DrateTix.FMerge_TextBox, _
                                          ByRef chkSetPassword As CheckBox, _
                                          ByRef sVersion As String, _
                                          ByRef ProgressBar As ProgressBar, _
                                          ByRef lblStatus As Label) As Boolean

        Try

            ReformatXMLDataColumn = True

            Dim lDataset As New DataSet

            Dim blnBackUpFileHighErr As Boolean = False

            ' Reset on every call so that a change made during an earlier import does not force a
            ' rewrite of this file.
            blnCompressXML = False

            With ProgressBar
                ' Ten steps in total: five increments here and five in the private overload.
                .Maximum = 10
            End With

            lblStatus.Text = "Verify backup file..."
            System.Windows.Forms.Application.DoEvents()

            Dim strFileLocation As String = txtImportLocation.Text

            Dim intIndex As Integer = 0
            Dim blnGotBackUpFileCompress As Boolean = True

            ' The check matches ".bz" anywhere in the path, not only at the end.
            intIndex = strFileLocation.IndexOf(".bz")
            If intIndex = -1 Then blnGotBackUpFileCompress = False

            If blnGotBackUpFileCompress = True Then
                DecompressFile(strFileLocation)
                ' Drops the three-character suffix to get the unpacked file's path. For example,
                ' "C:\data\backup.xml.bz" becomes "C:\data\backup.xml", which is the path read,
                ' rewritten and later deleted.
                strFileLocation = strFileLocation.Remove(strFileLocation.Length - 3)
            End If

            Dim strReturnPassword As String
            If chkSetPassword.Checked = True Then
                strReturnPassword = readXmlFile(lDataset, strFileLocation, txtImportPassword.Text, True)
            Else
                strReturnPassword = readXmlFile(lDataset, strFileLocation, txtImportPassword.Text, False)
            End If

            ' An empty string returned from readXmlFile is treated as a wrong password. No further
            ' work is done, and the unpacked file is left in place.
            If strReturnPassword = "" Then

                gclsError.gf_ErrorHandler("InvalidImportPassword")
                ReformatXMLDataColumn = False
                lblStatus.Text = ""

            Else

                ProgressBar.Increment(1)
                System.Windows.Forms.Application.DoEvents()

                ' The overload may add tables, add rows and stamp a version in lDataset. It sets
                ' blnCompressXML when it does, and sets blnBackUpFileHighErr when it rejects a
                ' backup as newer than the program.
                If Me.ReformatXMLDataColumn(strFileLocation, lDataset, sVersion, ProgressBar, blnBackUpFileHighErr) Then

                    If blnCompressXML Then
                        ' WriteSchema keeps the column definitions, including those of tables
                        ' added with no rows, so the rewritten file reads back with the new
                        ' layout.
                        lDataset.WriteXml(strFileLocation, XmlWriteMode.WriteSchema)
                    End If

                    ProgressBar.Increment(1)
                    System.Windows.Forms.Application.DoEvents()

                    If blnCompressXML Then

                        If chkSetPassword.Checked = True Then
                            ' Steps run in reverse of reading: write plain XML, encrypt it, then
                            ' compress. Reading undoes them in the opposite order.
                            Encrypt(strFileLocation, txtImportPassword.Text)
                        End If
                    End If

                    ProgressBar.Increment(1)
                    System.Windows.Forms.Application.DoEvents()


                    If blnCompressXML Then

                        If blnGotBackUpFileCompress = True Then
                            ' CompressFile receives the unpacked path. A backup that arrived
                            ' uncompressed is left uncompressed.
                            CompressFile(strFileLocation)
                        End If

                    End If

                    ProgressBar.Increment(1)
                    System.Windows.Forms.Application.DoEvents()

                    lDataset = Nothing

                    If blnGotBackUpFileCompress = True Then
                        ' The unpacked copy is removed whether or not it was rewritten. When
                        ' nothing changed, only the original compressed file remains.
                        File.Delete(strFileLocation)
                    End If

                    ProgressBar.Increment(1)
                    System.Windows.Forms.Application.DoEvents()

                Else

                    ' Only the unpacked XML of a compressed backup is removed, and it is kept when
                    ' the failure came from the backup being newer than the program.
                    If blnBackUpFileHighErr = False AndAlso blnGotBackUpFileCompress = True Then
                        File.Delete(strFileLocation)
                    End If

                    ReformatXMLDataColumn = False
                    ProgressBar.Value = 0
                    lblStatus.Text = ""
                    System.Windows.Forms.Application.DoEvents()

                    Exit Function

                End If

            End If

        Catch ex As Exception
            ' Any exception resets the progress UI, and the error handler reports it. The unpacked
            ' file of a compressed backup is not removed on this path.
            ReformatXMLDataColumn = False
            ProgressBar.Value = 0
            lblStatus.Text = ""
            System.Windows.Forms.Application.DoEvents()
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    '[START] ReformatXMLDataColumn
    Private Function ReformatXMLDataColumn(ByRef strLocation As String, _
                                           ByRef lDataset As DataSet, _
                                           ByRef sVersion As String, _
                                           ByRef ProgressBar As ProgressBar, _
                                           ByRef blnBackUpFileHighErr As Boolean) As Boolean

        'Variable
        'Objects
        Dim strFileLocation As String = strLocation.Remove(strLocation.Length - 4) & " Import Checking Folder"
        ' The checking folder is named after the backup with its last four characters removed. For
        ' example, "C:\data\backup.xml" gives "C:\data\backup Import Checking
        ' Folder\ReformatXML.xml".
        Dim strImportCheckingFile As String = strFileLocation & "\" & "ReformatXML.xml"

        Dim dt As New DataTable

        Try

            ReformatXMLDataColumn = True

            Dim ldsImportCheckFile As New DataSet

            Dim strOldVersion As String
            Dim strNewVersion As String

            If lDataset.Tables.Count > 0 Then

                Try
                    ' If the backup has no M_SystemSetting, IndexOf returns -1 and the indexer
                    ' throws. The empty Catch swallows that, so the field keeps its earlier value.
                    dtMSystemSetting = lDataset.Tables(lDataset.Tables.IndexOf("M_SystemSetting"))
                Catch ex As Exception
                End Try

            End If

            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            If Not Directory.Exists(strFileLocation) Then

                Directory.CreateDirectory(strFileLocation)
                ' The embedded patch list is written to disk and read back into a DataSet. The
                ' folder is removed again right away, even on a read failure, so no copy stays
                ' behind.
                File.WriteAllBytes(strImportCheckingFile, My.Resources.ReformatXML)

                If Not readXmlFile(ldsImportCheckFile, strImportCheckingFile) Then
                    File.Delete(strImportCheckingFile)
                    Directory.Delete(strFileLocation)
                    ReformatXMLDataColumn = False
                    Exit Function
                End If

                If ldsImportCheckFile.Tables.Count > 0 Then
                    dtImportAll = ldsImportCheckFile.Tables(ldsImportCheckFile.Tables.IndexOf("ImportAll"))
                End If

                File.Delete(strImportCheckingFile)
                Directory.Delete(strFileLocation)

            End If

            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            ' strNewVersion is the program's own version. strOldVersion remains empty when the
            ' backup carries no Fin_Version.
            strNewVersion = gf_RetrieveRecord()
            strOldVersion = ""

            ' -- Check The Version Of Backup Datafile couldn't still use
            ' -- Example; If current version is 3.5.0, but then backup datafile is 3.5.1, this function will return false, it needs to update your program version to V 3.5.1
            With dtMSystemSetting
                If Not dtMSystemSetting Is Nothing Then
                    If .Rows.Count > 0 Then
                        strOldVersion = .Rows(0)("Fin_Version")
                    End If
                End If
            End With

            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()


            If strOldVersion <> "" Then

                If strNewVersion <> "" Then

                    ' Versions compare part by part as numbers; for example "3.5.1" > "3.5.0",
                    ' so that backup is rejected.
                    If clsLogin.CompareVersion(strOldVersion, strNewVersion) > 0 Then

                        gclsError.gf_ErrorHandler("BackUpFileHighErr", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                        ' Tells the caller to keep the unpacked file, so the user can import it
                        ' after upgrading the program.
                        blnBackUpFileHighErr = True

                        ReformatXMLDataColumn = False

                        Exit Function

                    End If

                End If

            End If

            With dtImportAll

                ' An empty patch list is reported but does not stop the method. The later steps
                ' still run.
                If .Rows.Count > 0 Then

                    Dim drImportAll As DataRow()
                    Dim strCurrentVer As String = strOldVersion

                    'If This Is First Version
                    If strCurrentVer = "" Then
                        ' A backup without a version is treated as the first release, so every
                        ' patch applies to it.
                        strCurrentVer = "1.0.0"
                    End If

                    'Then Need To Reformat XML Data Column From All Greater Version
                    drImportAll = Array.FindAll(.Select("", "Code"), Function(r As DataRow) clsLogin.CompareVersion(r("PatchVersion").ToString(), strCurrentVer) >= 0)

                    If drImportAll.Length > 0 Then

                        Dim intRowCount As Integer
                        Dim intCount As Integer

                        intRowCount = drImportAll.Length - 1

                        For intCount = 0 To intRowCount

                            'Only If Table Does Not Exist Then Add The Table
                            If lDataset.Tables.IndexOf(drImportAll(intCount)("TableName")) = -1 Then

                                'M_Client - Trx_EffectiveCOA_Main
                                If drImportAll(intCount)("TableName") = "Trx_EffectiveCOA_Main" Then
                                    blnGotEffectiveCOA = False
                                End If

                                blnCompressXML = True

                                ' "WHERE 0 = 1" returns no rows. Only the table's column layout is
                                ' loaded into lDataset under the same table name.
                                Dim strSQL As String = "SELECT * FROM " & drImportAll(intCount)("TableName") & " WITH (NOLOCK) WHERE 0 = 1"
                                ExecuteDataset(strSQL, drImportAll(intCount)("TableName"), lDataset)

                            End If

                        Next

                    End If

                Else

                    gclsError.gf_ErrorHandler("InvalidValidateXML")

                End If

            End With

            'Reformating XML Data Content.
            'It Will Will Process After Added The New Column
            If Not ReformatXMLDataColumn(lDataset, strNewVersion, strOldVersion) Then
                ReformatXMLDataColumn = False
                Exit Function
            End If

            With lDataset

                'Default Value For NEW Record [SPSS]
                '---------------------------------------------------------------------------------------------------
                '++ Insert First Record Into Trx_Ratio_Main
                '---------------------------------------------------------------------------------------------------
                If .Tables(.Tables.IndexOf("Trx_Ratio_Main")).Rows.Count = 0 Then
                    ' The five-argument overload adds default rows for the named table. Here True
                    ' is passed with empty filter and column arguments, which is the form used
                    ' only for these two empty ratio tables.
                    If Not ReformatXMLDataColumn(lDataset, "Trx_Ratio_Main", True, "", "") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If
                End If

                If .Tables(.Tables.IndexOf("Trx_Ratio_Detail")).Rows.Count = 0 Then
                    If Not ReformatXMLDataColumn(lDataset, "Trx_Ratio_Detail", True, "", "") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If
                End If

                ' dt is the same table object that the overload adds rows to, so each later Select
                ' on dt sees rows inserted by the earlier blocks.
                dt = .Tables(.Tables.IndexOf("Trx_Custom_Report_Main"))

                '---------------------------------------------------------------------------------------------------
                '++ To Insert Trx_Custom_Report_Detail.BRCR0001                         (V1.12) (BR)
                '---------------------------------------------------------------------------------------------------
                Dim drTrxCustomReport As DataRow()
                Dim strFinOneRptCode As String
                Dim drCustomReportDetail As DataRow()

                ' Each of the four blocks below follows the same steps. If a standard custom
                ' report is missing, it adds its main row, looks that row up again to read its
                ' Fin_CustomReport key, and then adds its detail rows filtered on that key.
                drTrxCustomReport = dt.Select("Custom_Rpt_Code = 'Group Financial Performance' AND Custom_Rpt_Type = 'BR'")

                If drTrxCustomReport.Length = 0 Then

                    If Not ReformatXMLDataColumn(lDataset, "Trx_Custom_Report_Main", False, "Custom_Rpt_Code = 'Group Financial Performance' AND Custom_Rpt_Type = 'BR'", "") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If

                    ' The new row is searched for again because the overload returns only True or
                    ' False. Index 0 throws, and is caught by the outer Catch, if no matching row
                    ' was added.
                    drCustomReportDetail = .Tables(.Tables.IndexOf("Trx_Custom_Report_Main")).Select("Custom_Rpt_Code = 'Group Financial Performance' AND Custom_Rpt_Type = 'BR'")

                    strFinOneRptCode = drCustomReportDetail(0)("Fin_CustomReport")

                    ' "RangeRow" is passed only for the detail rows. The main-row calls pass an
                    ' empty string in that position.
                    If Not ReformatXMLDataColumn(lDataset, "Trx_Custom_Report_Detail", False, "Fin_CustomReport='" & strFinOneRptCode & "'", "RangeRow") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If

                End If

                '---------------------------------------------------------------------------------------------------
                '++ To Insert Trx_Custom_Report_Detail.BBSCR0003                         (V1.12) (BBS)
                '---------------------------------------------------------------------------------------------------

                drTrxCustomReport = dt.Select("Custom_Rpt_Code = 'Financial Position Variance Analysis' AND Custom_Rpt_Type = 'BBS'")

                If drTrxCustomReport.Length = 0 Then

                    If Not ReformatXMLDataColumn(lDataset, "Trx_Custom_Report_Main", False, "Custom_Rpt_Code = 'Financial Position Variance Analysis' AND Custom_Rpt_Type = 'BBS'", "") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If

                    drCustomReportDetail = .Tables(.Tables.IndexOf("Trx_Custom_Report_Main")).Select("Custom_Rpt_Code = 'Financial Position Variance Analysis' AND Custom_Rpt_Type = 'BBS'")

                    strFinOneRptCode = drCustomReportDetail(0)("Fin_CustomReport")

                    If Not ReformatXMLDataColumn(lDataset, "Trx_Custom_Report_Detail", False, "Fin_CustomReport='" & strFinOneRptCode & "'", "RangeRow") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If

                End If

                '---------------------------------------------------------------------------------------------------
                '++ To Insert Trx_Custom_Report_Detail.PLCR0004                         (V1.12) (PL)
                '---------------------------------------------------------------------------------------------------

                drTrxCustomReport = dt.Select("Custom_Rpt_Code = 'IS-Fin004' AND Custom_Rpt_Type = 'PL'")

                If drTrxCustomReport.Length = 0 Then

                    If Not ReformatXMLDataColumn(lDataset, "Trx_Custom_Report_Main", False, "Custom_Rpt_Code = 'IS-Fin004' AND Custom_Rpt_Type = 'PL'", "") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If

                    drCustomReportDetail = .Tables(.Tables.IndexOf("Trx_Custom_Report_Main")).Select("Custom_Rpt_Code = 'IS-Fin004' AND Custom_Rpt_Type = 'PL'")

                    strFinOneRptCode = drCustomReportDetail(0)("Fin_CustomReport")

                    If Not ReformatXMLDataColumn(lDataset, "Trx_Custom_Report_Detail", False, "Fin_CustomReport='" & strFinOneRptCode & "'", "RangeRow") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If

                End If

                '---------------------------------------------------------------------------------------------------
                '++ To Insert Trx_Custom_Report_Detail.BRCR0002
                '---------------------------------------------------------------------------------------------------

                drTrxCustomReport = dt.Select("Custom_Rpt_Code = 'GrpFinancialPerformance-DiscOps' AND Custom_Rpt_Type = 'BR'")

                If drTrxCustomReport.Length = 0 Then

                    If Not ReformatXMLDataColumn(lDataset, "Trx_Custom_Report_Main", False, "Custom_Rpt_Code = 'GrpFinancialPerformance-DiscOps' AND Custom_Rpt_Type = 'BR'", "") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If

                    drCustomReportDetail = .Tables(.Tables.IndexOf("Trx_Custom_Report_Main")).Select("Custom_Rpt_Code = 'GrpFinancialPerformance-DiscOps' AND Custom_Rpt_Type = 'BR'")

                    strFinOneRptCode = drCustomReportDetail(0)("Fin_CustomReport")

                    If Not ReformatXMLDataColumn(lDataset, "Trx_Custom_Report_Detail", False, "Fin_CustomReport='" & strFinOneRptCode & "'", "RangeRow") Then
                        ReformatXMLDataColumn = False
                        Exit Function
                    End If

                End If
                '---------------------------------------------------------------------------------------------------

            End With

            'Add the additional function with update value to the retained earning record for V1.15.2
            If Not gf_UpdAccountTypePrimarySegmentCol(lDataset) Then
                ReformatXMLDataColumn = False
                Exit Function
            End If

            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            'Update Fin_Version With New Version
            If strOldVersion = "" Then
                ' Marks the file for rewriting so that the stamped version is saved and the next
                ' import compares against it.
                blnCompressXML = True

                ' The new version is the caller's sVersion, selected as a single Fin_Version
                ' column and loaded into the M_SystemSetting table.
                Dim strSQL As String = "SELECT '" & sVersion & "' AS Fin_Version"
                ExecuteDataset(strSQL, "M_SystemSetting", lDataset)
            End If

            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

            ReformatXMLDataColumn = False

            gclsError.gf_ErrorHandler(ex)

            ' Removes the checking file first, because Directory.Delete without recursion only
            ' succeeds on an empty folder.
            If Directory.Exists(strFileLocation) Then

                If File.Exists(strImportCheckingFile) Then
                    File.Delete(strImportCheckingFile)
                End If

                Directory.Delete(strFileLocation)

            End If

        End Try

    End Function
    '[END] ReformatXMLDataColumn
#End Region

End Class
