' Refreshes a user's consolidation Excel workbook with system data for a chosen template pack,
' reporting‑group entities, optional budget entities and period, while a progress bar and
' percentage label report how far it has got. First it checks that the workbook can be opened and
' that it has one worksheet for each template in the pack, adding any missing sheets when
' validation is overridden. Then gf_ProcessDataOther, gf_ProcessReportOther and
' gf_UpdateWorkSheetOther run in that order, passing data through shared datasets and a temporary
' file in the workbook's folder. An audit‑trail record is written only when all of these succeed.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Office.Interop

Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsGeneral
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsPermission
Imports DrateTix

Partial Public Class clsTrxDataExtractExportConsol : Inherits FMergeBusiness.clsData

#Region "Export To Excel into Worksheet Other (Export worksheet)"

    '################                                                               ################
    '################ Export To Excel into Worksheet Other (Export worksheet) ################
    '################                                                               ################
  
    Public Function gf_UpdateExcelWsOther(ByRef cboRptGrpEntity1 As FMerge_LookUp, _
                                          ByRef cboRptGrpEntity2 As FMerge_LookUp, _
                                          ByRef cboBudgetRptGrpEntity1 As FMerge_LookUp, _
                                          ByRef cboBudgetRptGrpEntity2 As FMerge_LookUp, _
                                          ByRef cboTemplatePack As FMerge_LookUp, _
                                          ByRef cboPeriod As FMerge_LookUp, _
                                          ByRef txtDefaultLoc As FMerge_TextBox, _
                                          ByRef chkIgnoreValidate As CheckBox, _
                                          ByRef dgvSetup As FMerge_DataGridViewEntry, _
                                          ByRef ErrorProvider As ErrorProvider, _
                                          ByRef ProgressBar As ProgressBar, _
                                          ByRef lblPercentage As Label, _
                                          ByRef sFormName As String) As Boolean

        ' Fixed base name passed to the report and worksheet‑update steps. The ".xls" file with
        ' this name in the workbook's folder is deleted after success and in the Catch.
        Dim strFileName As String = "FinmergeZZZZZ999368"
        ' Declared outside the Try so the Catch can build the path of the temporary file. It stays
        ' "" if the failure happens before the folder is worked out.
        Dim strFolderPath As String = ""
        ' Declared outside the Try so the Catch can close a started Excel instance.
        Dim oExcelApp As Excel.Application = Nothing
        Dim oExcelBook As Excel.Workbook = Nothing

        Try
            ' The result starts as True. Every failure path below sets it to False before leaving.
            gf_UpdateExcelWsOther = True

            Dim blnRptGrpEntity1 As Boolean
            Dim blnRptGrpEntity2 As Boolean
            ' The budget flags start as False because a blank budget lookup skips the block that
            ' would set them.
            Dim blnBudgetRptGrpEntity1 As Boolean = False
            Dim blnBudgetRptGrpEntity2 As Boolean = False
            Dim dsTemplateSource As New DataSet
            Dim strRptGrpEntity1 As String
            Dim strRptGrpEntity2 As String
            Dim strBudgetRptGrpEntity1 As String
            Dim strBudgetRptGrpEntity2 As String
            Dim strH As String
            Dim strTemplatePackCode As String
            Dim aryH() As String

            'Entity type, 1=Fin_Entity, 2=Fin_Cost
            strH = ""
            ' The lookup value may hold several parts joined by "|", and only the first part is
            ' kept as the code. For example "ABC|XYZ" gives "ABC", and a value with no "|" is used
            ' whole. An Etype of "1" sets the flag, and any other value clears it.
            strH = cboRptGrpEntity1.Text("Fin_Entity_Main_Code")
            aryH = strH.Split("|")
            strRptGrpEntity1 = aryH(0)
            If cboRptGrpEntity1.Text("Etype") = "1" Then
                blnRptGrpEntity1 = True
            Else
                blnRptGrpEntity1 = False
            End If

            'Entity type, 1=Fin_Entity, 2=Fin_Cost
            strH = ""
            strH = cboRptGrpEntity2.Text("Fin_Entity_Main_Code")
            aryH = strH.Split("|")
            strRptGrpEntity2 = aryH(0)
            If cboRptGrpEntity2.Text("Etype") = "1" Then
                blnRptGrpEntity2 = True
            Else
                blnRptGrpEntity2 = False
            End If

            ' A budget entity is optional. When its lookup is blank the code becomes "0" and its
            ' flag stays False, so the later steps still get a value.
            If cboBudgetRptGrpEntity1.Text.Trim <> "" Then
                'Entity type, 1=Fin_Entity, 2=Fin_Cost
                strH = ""
                strH = cboBudgetRptGrpEntity1.Text("Fin_Entity_Main_Code")
                aryH = strH.Split("|")
                strBudgetRptGrpEntity1 = aryH(0)
                If cboBudgetRptGrpEntity1.Text("Etype") = "1" Then
                    blnBudgetRptGrpEntity1 = True
                Else
                    blnBudgetRptGrpEntity1 = False
                End If
            Else
                strBudgetRptGrpEntity1 = "0"
            End If

            If cboBudgetRptGrpEntity2.Text.Trim <> "" Then
                'Entity type, 1=Fin_Entity, 2=Fin_Cost
                strH = ""
                strH = cboBudgetRptGrpEntity2.Text("Fin_Entity_Main_Code")
                aryH = strH.Split("|")
                strBudgetRptGrpEntity2 = aryH(0)
                If cboBudgetRptGrpEntity2.Text("Etype") = "1" Then
                    blnBudgetRptGrpEntity2 = True
                Else
                    blnBudgetRptGrpEntity2 = False
                End If
            Else
                strBudgetRptGrpEntity2 = "0"
            End If

            strTemplatePackCode = cboTemplatePack.Text("Fin_DataExtractExport_TemptPack_Code")
            ' blnValidateComplete becomes True when a required worksheet is missing and may not be
            ' added, which makes the run fail. blnValidateWorksheet becomes True when sheets were
            ' added, so the workbook must be saved.
            Dim blnValidateComplete As Boolean = False
            Dim blnValidateWorksheet As Boolean = False
            Dim excelFileName As String = txtDefaultLoc.Text.Trim
            ' The folder is everything before the last backslash, so "C:\Reports\Pack.xls" gives
            ' "C:\Reports". A path with no backslash makes LastIndexOf return -1, Substring
            ' throws, and the outer Catch handles it.
            strFolderPath = excelFileName.ToString.Substring(0, excelFileName.ToString.LastIndexOf("\"))

            ' The progress milestones below add up to 100: 2, +8, +35, +15, +40. Each label is set
            ' by hand to the running total.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"

            ' To Validate Whether User Template is correct or not by checking worksheet name is Other
            Dim strSQL As String = "SELECT C.Fin_DataExtractExport_Tempt_Code, C.Code, C.Description, C.DataSource, D.Description AS DataSourceDesc, " & _
                                   "       C.DataFormat, E.Description AS DataFormatDesc, LOWER(C.Description) AS ValidateName FROM M_DataExtractExport_TemptPack_Consol_Main A WITH (NOLOCK) INNER JOIN" & _
                                   "      M_DataExtractExport_TemptPack_Consol_Detail B WITH (NOLOCK) ON" & _
                                   "      A.Fin_DataExtractExport_TemptPack_Code = B.Fin_DataExtractExport_TemptPack_Code" & _
                                   "      INNER JOIN M_DataExtractExport_TemptSetup_Consol C WITH (NOLOCK) ON" & _
                                   "      B.Fin_DataExtractExport_Tempt_Code = C.Fin_DataExtractExport_Tempt_Code" & _
                                   "      INNER JOIN M_SystemParameter D WITH (NOLOCK) ON C.DataSource = D.ParameterID" & _
                                   "      INNER JOIN M_SystemParameter E WITH (NOLOCK) ON C.DataFormat = E.ParameterID" & _
                                   " WHERE A.GroupCode = '" & CStr(GroupId).Replace("'", "''") & "' AND " & _
                                   "      A.Fin_DataExtractExport_TemptPack_Code = '" & strTemplatePackCode.Replace("'", "''") & "' AND " & _
                                   "      D.ParameterType = 'DataExtractExportSource' AND E.ParameterType = 'DataExtractExportDataFormat' " & _
                                   "      ORDER BY C.Code"
            ' Loads the templates of the selected pack for the current GroupId, ordered by code,
            ' with data‑source and data‑format descriptions. ValidateName is the lowercased sheet
            ' description used for matching. Single quotes in the inputs are doubled before they
            ' are joined into the SQL text.
            dsTemplateSource = gf_ExecuteDataset(strSQL)

            Dim SaveFile As FileStream
            Try
                ' Opening the file with FileMode.Open tests that it exists and can be opened
                ' read‑write before Excel is started. A missing or locked file shows
                ' ExcelOpenMissing and returns False with no Excel instance to clean up.
                SaveFile = New FileStream(excelFileName, FileMode.Open)
                SaveFile.Close()
            Catch ex As Exception
                gclsError.gf_ErrorHandler("ExcelOpenMissing", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_UpdateExcelWsOther = False
                Exit Function
            End Try
            ProgressBar.Increment(2)
            ' DoEvents lets the form repaint the bar and label during this long run on the UI
            ' thread.
            Application.DoEvents()
            lblPercentage.Text = "2%"
            Application.DoEvents()

            oExcelApp = New Excel.Application
            ' IgnoreRemoteRequests stops other programs' DDE requests, such as opening a workbook
            ' from Explorer, from going to this automated Excel instance.
            oExcelApp.IgnoreRemoteRequests = True
            oExcelBook = oExcelApp.Workbooks.Open(excelFileName)

            ' ##### Start Validate Excel Template By Worksheet Name #####
            Dim iCount As Integer

            ' When the pack returns no tables or no rows, no sheet is checked, and Excel is only
            ' opened and closed again.
            If dsTemplateSource.Tables.Count > 0 Then
                Dim dt As DataTable = dsTemplateSource.Tables(0)
                If dt.Rows.Count > 0 Then
                    Dim strWorkSheetName As String
                    Dim strWorkSheetValidate As String

                    ' Each template row is checked on its own. Sheet names are matched without
                    ' regard to case, so a template described "Other" matches a sheet named
                    ' "OTHER". The loop keeps going after a missing sheet, so every template is
                    ' handled.
                    For iCount = 0 To dt.Rows.Count - 1
                        strWorkSheetName = dt.Rows(iCount).Item("Description")
                        strWorkSheetValidate = dt.Rows(iCount).Item("ValidateName")

                        Dim iSheetCount As Integer = 0
                        Dim objWSheet As Excel.Worksheet
                        For Each objWSheet In oExcelBook.Worksheets
                            If objWSheet.Name.ToLower = strWorkSheetValidate Then
                                iSheetCount += 1
                            End If
                        Next

                        If iSheetCount = 0 Then
                            If chkIgnoreValidate.Checked = True Then
                                Dim oWSName As Excel.Sheets = oExcelBook.Worksheets
                                ' Add(Before, After) with After set to the current last sheet puts
                                ' the new sheet at the end. It takes the template's Description,
                                ' with its original case, as its name.
                                Dim objPreSheet As Object = CType(oWSName.Add(, oWSName.Item(oWSName.Count)), Excel.Worksheet)
                                objPreSheet.Name = strWorkSheetName
                                blnValidateWorksheet = True
                            Else
                                blnValidateComplete = True
                            End If
                        End If
                    Next
                End If
            End If

            ' At least one template sheet was missing and the override box was not checked. The
            ' error is shown, Excel is closed without save prompts, and the data steps never run.
            If blnValidateComplete = True Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                oExcelApp.DisplayAlerts = False
                gf_KillExcelProcess(oExcelApp, oExcelBook)
                gf_UpdateExcelWsOther = False
                Exit Function
            End If

            If blnValidateWorksheet = True Then
                ' Saves only when sheets were added, so a workbook that already matched is not
                ' written again here.
                oExcelBook.Save()
            End If
            ' ##### End Validate Excel Template By Worksheet Name #####

            gf_KillExcelProcess(oExcelApp, oExcelBook)
            ' Clearing the reference after Excel is closed stops the Catch from trying to close it
            ' a second time if a later step throws.
            oExcelApp = Nothing
            ProgressBar.Increment(8)
            Application.DoEvents()
            lblPercentage.Text = "10%"
            Application.DoEvents()

            ' ############# Get All Record from OtherData Table #############
            Dim dsOtherData As New DataSet
            Dim blnExecute As Boolean = True
            Dim strMessage As String = ""

            ' The reporting‑group codes and flags, template pack, period and setup grid go in. The
            ' extracted rows come back in dsOtherData, and success and any error text come back in
            ' blnExecute and strMessage, which the caller reads next. Excel is already closed at
            ' this point.
            gf_ProcessDataOther(strRptGrpEntity1, blnRptGrpEntity1, strRptGrpEntity2, blnRptGrpEntity2, _
                                strBudgetRptGrpEntity1, blnBudgetRptGrpEntity1, strBudgetRptGrpEntity2, blnBudgetRptGrpEntity2, _
                                strTemplatePackCode, cboPeriod, dgvSetup, dsOtherData, blnExecute, strMessage, dsTemplateSource)

            If blnExecute = False Then
                ' An empty error text is replaced with a generic message so the user always sees
                ' something.
                If strMessage = "" Then strMessage = "Error occur while process update worksheet data from system"
                gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_UpdateExcelWsOther = False
                Exit Function
            End If
            ProgressBar.Increment(35)
            Application.DoEvents()
            lblPercentage.Text = "45%"
            Application.DoEvents()

            ' ############# Export All Record to Excel Log Sheet before Uri #############
            gf_ProcessReportOther(dsOtherData, strFolderPath, strFileName, blnExecute, strMessage, dsTemplateSource)

            ' Checks the report step, which gets the extracted data, the temporary file's folder
            ' and name, and the template rows.
            If blnExecute = False Then
                If strMessage = "" Then strMessage = "Error occur while export update worksheet data from system"
                gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_UpdateExcelWsOther = False
                Exit Function
            End If
            ProgressBar.Increment(15)
            Application.DoEvents()
            lblPercentage.Text = "60%"
            Application.DoEvents()

            ' This step writes into the user's workbook itself. On failure this method shows no
            ' message of its own; it only resets the bar and returns False.
            gf_UpdateWorkSheetOther(excelFileName, strFolderPath, strFileName, blnExecute, dsTemplateSource)

            If blnExecute = False Then
                ProgressBar.Value = 0
                gf_UpdateExcelWsOther = False
                Exit Function
            Else
                'Audittrail 
                Dim p_AuditTrialAction As String
                ' The audit record stores the trimmed display text of the lookups, not the codes
                ' split out above. The template pack text serves as the action, and "Update Excel"
                ' serves as the file label.
                Dim p_BudRptGrpEntityCode1_Top As String
                Dim p_BudRptGrpEntity_Top As String = ""
                Dim p_BudRptGrpEntityCode2_Top As String
                Dim p_RptGrpEntity_Top As String
                Dim p_RptGrpEntity2_Top As String

                p_AuditTrialAction = cboTemplatePack.Text.Trim
                p_BudRptGrpEntityCode1_Top = cboBudgetRptGrpEntity1.Text.Trim
                p_BudRptGrpEntityCode2_Top = cboBudgetRptGrpEntity2.Text.Trim

                Dim p_OldAuditTrail As String
                Dim p_FileName As String
                Dim p_Project As String
                Dim p_ThemeCode As String
                Dim p_SubThemeCode As String
                Dim p_Description As String
                Dim p_Cancel As Boolean
                Dim p_ErrMessage As String

                p_RptGrpEntity_Top = cboRptGrpEntity1.Text.Trim
                p_RptGrpEntity2_Top = cboRptGrpEntity2.Text.Trim
                p_OldAuditTrail = ""
                p_ThemeCode = ""
                p_SubThemeCode = ""
                p_Project = ""
                p_Description = ""
                p_FileName = "Update Excel"
                p_Cancel = False
                p_ErrMessage = ""

                If gf_AuditTrialInsert(sFormName, excelFileName, p_AuditTrialAction, p_BudRptGrpEntityCode1_Top, p_BudRptGrpEntityCode2_Top, p_BudRptGrpEntity_Top, _
                                       "", p_RptGrpEntity_Top, p_RptGrpEntity2_Top, _
                                       p_OldAuditTrail, p_ThemeCode, p_SubThemeCode, p_Project, p_Description, p_FileName, _
                                       p_Cancel, p_ErrMessage) = False Then
                    ' When the audit insert fails, the worksheet update has already been done, yet
                    ' the method still reports failure and returns False.
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_UpdateExcelWsOther = False
                    Exit Function
                End If
            End If

            ' The temporary file is removed only after every step, including the audit record, has
            ' succeeded.
            If IO.File.Exists(strFolderPath & "\" & strFileName & ".xls") Then
                IO.File.Delete(strFolderPath & "\" & strFileName & ".xls")
            End If

            ProgressBar.Increment(40)
            Application.DoEvents()
            lblPercentage.Text = "100%"
            Application.DoEvents()

        Catch ex As Exception
            ' Any unexpected exception is shown to the user. Excel is closed without prompts if it
            ' is still referenced, the temporary file is removed if it exists, and the method
            ' returns False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            If oExcelApp IsNot Nothing Then
                oExcelApp.DisplayAlerts = False
                gf_KillExcelProcess(oExcelApp, oExcelBook)
            End If
            If IO.File.Exists(strFolderPath & "\" & strFileName & ".xls") Then
                IO.File.Delete(strFolderPath & "\" & strFileName & ".xls")
            End If
            gf_UpdateExcelWsOther = False
        End Try
    End Function


#End Region

End Class
