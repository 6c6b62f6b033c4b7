' Checks a chosen Excel workbook against the worksheets that a template pack expects, and then
' fills it from system data. The single function reads the entity, pack and file-path controls and
' queries the pack's templates. It opens the file in Excel to confirm that each template has a
' matching sheet, adding blank sheets when validation is ignored, and then closes Excel. It then
' hands the same template dataset to gf_ProcessDataSegment and then to
' gf_ProcessRptUpdateWorkSheetSegment, and finally writes an audit trail record. The progress bar
' and label advance between stages, and each failure path shows a message and jumps to EndProgress
' to return False.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports FMergeBusiness


Partial Public Class clsTrxDataExtractExportConsol
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when every stage succeeds: the file check, sheet validation, the data
    ''' step, the worksheet update and the audit insert. Any failure sets the result to False and
    ''' skips the remaining stages.
    ''' </summary>
    Public Function gf_UpdateExcelWsSgmt(ByRef cboRptGrpEntity1 As DrateTix.FMerge_LookUp, _
                                    ByRef cboRptGrpEntity2 As DrateTix.FMerge_LookUp, _
                                    ByRef cboTemplatePack As DrateTix.FMerge_LookUp, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                    ByRef chkIgnoreValidate As System.Windows.Forms.CheckBox, _
                                    ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                    ByRef ProgressBar As System.Windows.Forms.ProgressBar, _
                                    ByRef lblPercentage As System.Windows.Forms.Label, _
                                    ByRef sFormName As String) As Boolean

        ' Fixed file name passed unchanged to gf_ProcessRptUpdateWorkSheetSegment together with
        ' sFilePath.
        Dim sFileName As String = "FinmergeZZZZZ998324"
        Dim sFilePath As String = ""
        '--------------------------------------
        'Return message
        '--------------------------------------
        Dim bReturnSuccess As Boolean

        '--------------------------------------
        ' Flag
        '--------------------------------------
        Dim bIsRead As Boolean
        ' Set when an expected sheet is missing and validation is not ignored; this blocks the
        ' rest of the run.
        Dim bIsNotValidated As Boolean
        ' Set when a missing sheet was added, so the workbook is saved before Excel is closed.
        Dim bAddedInvalidWorkSheet As Boolean

        'System Parameter
        Dim bIsSampleCurncy As Boolean
        Dim bIsSampleCode As Boolean

        '--------------------------------------
        ' For Parameter
        '--------------------------------------
        Dim nRowIndex As Integer

        '--------------------------------------
        ' Datasets
        '--------------------------------------
        Dim dstData As DataSet
        Dim dstTempSegData As DataSet

        '--------------------------------------
        ' Returns
        '--------------------------------------
        Dim sMessage As String

        '--------------------------------------
        ' Variable
        '--------------------------------------
        Dim strRptGrpCode As String
        Dim strMandantCode As String
        Dim strSql As String
        Dim strTemp As String
        Dim strTemplatePackCode As String
        Dim astrTemp() As String
        Dim strFilePath As String
        Dim xlApp As Excel.Application
        Dim workbook As Excel.Workbook

        '--------------------------------------
        ' Audit trail
        '--------------------------------------
        Dim sRefDocCode As String
        Dim sAdj_Type As String
        Dim sAdj_Category As String
        Dim sTransType As String
        Dim sLedgerType As String
        Dim sFin_Year As String
        Dim sPeriod As String
        Dim sAffliate As String
        Dim sNatureCode As String
        Dim sPerson As String
        Dim sRemarks As String
        Dim sRemarks2 As String
        Dim sActionDesc As String
        Dim bAction As Boolean


        Try
            bReturnSuccess = True
            dstTempSegData = New DataSet

            strTemp = ""
            strTemp = cboRptGrpEntity1.Text("Fin_Entity_Main_Code")
            ' Only the text before the first "|" is kept as the code, e.g. "ABC|Entity" gives
            ' "ABC"; text without a "|" is kept whole.
            astrTemp = strTemp.Split("|")
            strRptGrpCode = astrTemp(0)

            ' Get other information
            If cboRptGrpEntity1.Text("Etype") = "1" Then  'Check whether is a business entity only
                bIsSampleCurncy = True
            Else
                bIsSampleCurncy = False
            End If

            strTemp = ""
            strTemp = cboRptGrpEntity2.Text("Fin_Entity_Main_Code")
            astrTemp = strTemp.Split("|")
            strMandantCode = astrTemp(0)
            ' Get other information
            If cboRptGrpEntity2.Text("Etype") = "1" Then  'Check whether is a business entity only
                bIsSampleCode = True
            Else
                bIsSampleCode = False
            End If

            strTemplatePackCode = cboTemplatePack.Text("Fin_DataExtractExport_TemptPack_Code")

            bIsNotValidated = False
            bAddedInvalidWorkSheet = False
            strFilePath = DirectCast(txtDefaultLoc, System.Windows.Forms.TextBox).Text.Trim

            ' Keeps the folder part of the path, e.g. "C:\Out\Pack.xlsx" gives "C:\Out". A path
            ' with no backslash makes LastIndexOf return -1, Substring then throws, and the outer
            ' Catch reports it.
            sFilePath = strFilePath.ToString.Substring(0, strFilePath.ToString.LastIndexOf("\"))

            ' Setup progress bar
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"

            ' Returns one row per template in the pack. Description is the expected sheet name and
            ' ValidateName is its lowercase form for matching; ORDER BY C.Code fixes the order in
            ' which sheets are checked and added. Single quotes in the pack code are doubled
            ' before it is placed in the string.
            strSql = "SELECT C.Fin_DataExtractExport_Tempt_Code, C.Code, C.Description, C.DataSource, D.Description AS DataSourceDesc, " & _
                        "       C.DataFormat, E.Description AS DataFormatDesc, LOWER(C.Description) AS ValidateName " & _
                        "FROM M_DataExtractExport_TemptPack_Consol_Main A WITH (NOLOCK) INNER JOIN " & _
                        "     M_DataExtractExport_TemptPack_Consol_Detail B WITH (NOLOCK) ON " & _
                        "     A.Fin_DataExtractExport_TemptPack_Code = B.Fin_DataExtractExport_TemptPack_Code " & _
                        "     INNER JOIN M_DataExtractExport_TemptSetup_Consol C WITH (NOLOCK) ON " & _
                        "     B.Fin_DataExtractExport_Tempt_Code = C.Fin_DataExtractExport_Tempt_Code " & _
                        "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON C.DataSource = D.ParameterID " & _
                        "     INNER JOIN M_SystemParameter E WITH (NOLOCK) ON C.DataFormat = E.ParameterID " & _
                        "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                        "      A.Fin_DataExtractExport_TemptPack_Code = '" & Replace(strTemplatePackCode, "'", "''") & "' AND " & _
                        "      D.ParameterType = 'DataExtractExportSource' AND E.ParameterType = 'DataExtractExportDataFormat' " & _
                        "      ORDER BY C.Code"

            dstTempSegData = clsConnection.gf_ExecuteDataset(strSql)

            Try
                Dim fs As System.IO.FileStream
                ' Opening with FileMode.Open throws if the file is absent or cannot be opened, for
                ' example when another process holds it. That case is reported before any Excel
                ' instance is started.
                fs = New System.IO.FileStream(strFilePath, FileMode.Open)
                fs.Close()
            Catch ex As Exception
                gclsError.gf_ErrorHandler("ExcelOpenMissing", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand, False)
                bReturnSuccess = False
                GoTo EndProgress
            End Try

            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()
            lblPercentage.Text = "2%"
            System.Windows.Forms.Application.DoEvents()

            xlApp = New Excel.ApplicationClass
            ' Stops Excel from taking DDE requests from other applications, so workbooks the user
            ' opens elsewhere do not land in this automated instance.
            xlApp.IgnoreRemoteRequests = True

            workbook = xlApp.Workbooks.Open(strFilePath)


            With dstTempSegData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim sSheetName As String
                            Dim sValidateName As String
                            ' Every template row is checked even after a missing sheet is found,
                            ' so at most one validation message is shown.
                            For nRowIndex = 0 To .Rows.Count - 1
                                sSheetName = .Rows(nRowIndex).Item("Description")
                                sValidateName = .Rows(nRowIndex).Item("ValidateName")
                                Dim nCnt As Integer = 0
                                For Each w As Excel.Worksheet In workbook.Worksheets
                                    ' Both sides are lowercase, so "Sales" and "SALES" count as
                                    ' the same sheet.
                                    If w.Name.ToLower = sValidateName Then
                                        nCnt = nCnt + 1
                                    End If
                                Next
                                If nCnt = 0 Then
                                    If chkIgnoreValidate.Checked Then
                                        With workbook.Worksheets
                                            ' Adds the sheet after the current last sheet and
                                            ' names it with the original-case Description.
                                            Dim wst As Object = CType(.Add(, .Item(.Count), , ), Excel.Worksheet)
                                            wst.Name = sSheetName
                                        End With
                                        bAddedInvalidWorkSheet = True
                                    Else
                                        bIsNotValidated = True
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            If bIsNotValidated = True Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand, False)
                ' Alerts are turned off so closing the unsaved workbook raises no save prompt.
                xlApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(xlApp, workbook)
                bReturnSuccess = False
                GoTo EndProgress
            End If

            If bAddedInvalidWorkSheet Then
                workbook.Save()
            End If
            ' Excel is released here, before the data and worksheet steps, which receive the file
            ' path again rather than this workbook object.
            clsExtended.gf_KillExcelProcess(xlApp, workbook)
            xlApp = Nothing
            ProgressBar.Increment(8)
            System.Windows.Forms.Application.DoEvents()
            lblPercentage.Text = "10%"
            System.Windows.Forms.Application.DoEvents()
            dstData = New DataSet

            ' Flags
            bIsRead = True
            ' Message
            sMessage = ""


            ' Receives the entity codes, their Etype flags, the period lookup, the setup grid and
            ' the template rows from the query. Afterwards the code reads only bIsRead and
            ' sMessage to decide whether to stop.
            gf_ProcessDataSegment(strRptGrpCode, bIsSampleCurncy, strMandantCode, bIsSampleCode, strTemplatePackCode, cboPeriod, dgvSetup,
                dstData, bIsRead, sMessage, dstTempSegData)

            If bIsRead = False Then
                If sMessage = "" Then
                    ' A generic text is used when the data step fails without supplying a message.
                    sMessage = "Error occur while process update worksheet data from system"
                End If
                gclsError.gf_ErrorHandler(sMessage, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand, True)
                ProgressBar.Value = 0
                bReturnSuccess = False
                GoTo EndProgress
            End If

            ' Bar values are cumulative: 2, then plus 8 gives 10, then plus 35 gives 45. The label
            ' texts are fixed strings, not read from ProgressBar.Value.
            ProgressBar.Increment(35)
            System.Windows.Forms.Application.DoEvents()
            lblPercentage.Text = "45%"
            System.Windows.Forms.Application.DoEvents()

            ' This step also receives the progress controls and the dstData built by the data
            ' step; a False bIsRead here stops the run without further messages from this
            ' function.
            gf_ProcessRptUpdateWorkSheetSegment(dgvSetup, ProgressBar, lblPercentage, bIsRead, dstData, sFilePath, sFileName, sMessage, dstTempSegData, strFilePath)
            If bIsRead = False Then
                bReturnSuccess = False
                GoTo EndProgress
            End If

            ' Updating AuditTrial for the action performed
            sFormName = sFormName
            sRefDocCode = cboTemplatePack.Text.Trim
            sAdj_Type = ""
            sAdj_Category = ""
            sTransType = ""
            sLedgerType = ""
            ' The first and second entity lookup texts are recorded in the year and period slots
            ' of the audit record; the pack text is the reference document.
            sFin_Year = cboRptGrpEntity1.Text.Trim
            sPeriod = cboRptGrpEntity2.Text.Trim
            sAffliate = ""
            sNatureCode = ""
            sPerson = ""
            sRemarks = ""
            sRemarks2 = ""
            sActionDesc = "Update Excel"
            bAction = False
            sMessage = ""
            If Not clsExtended.gf_AuditTrialInsert(sFormName, strFilePath, sRefDocCode,
                                        sAdj_Type, sAdj_Category, sTransType, sLedgerType,
                                        sFin_Year, sPeriod, sAffliate, sNatureCode, sPerson,
                                        sRemarks, sRemarks2, sActionDesc, bAction, sMessage) Then
                gclsError.gf_ErrorHandler("Import failed.", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand, True)
                ProgressBar.Value = 0
                bReturnSuccess = False
                GoTo EndProgress
            End If

            ' The label is forced to "100%". The bar itself reaches only 60 here unless the
            ' worksheet step advanced it, and WinForms Increment never goes past Maximum 100.
            ProgressBar.Increment(15)
            System.Windows.Forms.Application.DoEvents()
            lblPercentage.Text = "100%"
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            ' Any unexpected exception, including a failed Excel open or save, ends the run with a
            ' False result.
            gclsError.gf_ErrorHandler(ex.Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand, True)
            bReturnSuccess = False
            ' Close the hidden Excel instance if it is still open, without saving.
            If xlApp IsNot Nothing Then
                xlApp.DisplayAlerts = False
                clsExtended.gf_KillExcelProcess(xlApp, workbook)
            End If
        End Try

' Every early exit jumps here, so the function always returns the flag set along its path.
EndProgress:
        Return bReturnSuccess
    End Function


End Class
