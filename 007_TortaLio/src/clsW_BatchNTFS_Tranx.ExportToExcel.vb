' Exports notes-to-financial-statement templates to Excel workbooks, one workbook per selected
' entity row of a batch grid, and reports each row's status and progress in that grid.
' gf_ExportToExcel loads the template list once. For each selected row it then builds a file name,
' checks that the target may be overwritten and is not locked, and calls
' gf_ExportNTFSTemplateFromRDLC, which processes the data, renames the tables and exports the
' report. The .xls at that path is then reopened through Excel automation, a worksheet is
' generated per template, surplus sheets are deleted, and the workbook is saved, closed and logged
' to the audit trail. gf_SetYTDParameter supplies fixed year-comparison settings for the export,
' and the DataSet passed through the report step is reused by worksheet generation and sheet
' hiding.
Imports FMergeBusiness
Imports MelbeTor
Imports ValsaNo
Imports DrateTix
Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports System.Data
Imports FMergeBusiness.clsExtended
Imports System.Reflection
Imports System.Resources
Imports System.IO
Imports RalviRel.clsTools

Partial Public Class clsW_BatchNTFS_Tranx
    Inherits clsData

#Region " Function : Export NTFS Template into Excel Format "

    ''' <summary>
    ''' Returns True only when the row loop runs to its end. An empty template pack, a template name
    ''' with no code, an empty import location, a save failure, a failed report export, a failed
    ''' audit insert or any exception all return False, and all but the first stop later selected
    ''' rows from being processed. Per-row problems such as a refused overwrite, a locked file or a
    ''' generation error only flag that row, and the loop goes on.
    ''' </summary>
    Public Function gf_ExportToExcel(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboTemplate As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                    ByRef strImportLocation As String, ByRef chkAllTemplate As CheckBox, ByRef chkProtected As CheckBox, ByRef cboPassword As FMerge_LookUp, _
                                    ByRef chkTemplatePlan As CheckBox, _
                                    ByRef chkHideWs As CheckBox, _
                                    ByRef chkHideExRateSheet As CheckBox, _
                                    ByRef chkAllowOverwrite As CheckBox, ByRef sFormName As String, _
                                    ByRef chkShowHiddenDesc As CheckBox, ByRef chkExistingData As CheckBox, ByRef cboExportFormula As FMerge_LookUp) As Boolean

        ' Chooses between generating a sheet for every template row and generating only the
        ' template named in cboTemplate.
        Dim bTemplateResult As Boolean
        Dim iActualSheet As Integer
        Dim approt As Microsoft.Office.Interop.Excel.Application
        Dim wbpp As Microsoft.Office.Interop.Excel.Workbook
        Dim Ws As Microsoft.Office.Interop.Excel.Worksheet
        Dim bProtected As Boolean
        Dim ds As New DataSet
        Dim dsExportExcelTemplate As New DataSet
        Dim dsExportExcelTemplateYear As New DataSet

        Dim strFileName As String
        Dim strEntity As String, sEntity As String
        Dim strOrigEntity As String

        Dim sSQL As String
        Dim sNotesCaption As String = ""

        Dim iActualColumn As Integer

        Dim iActualCodeSheet As Integer
        Dim iTotalSheetCount As Integer

        Dim iRowIndex As Integer
        Dim iPreviousOption As Integer
        Dim iNotesMainCode As Integer
        Dim iCount As Integer
        Dim iProgressBar As Integer

        Dim sPassword As String
        Dim sTemplateType As String
        Dim strPrevOrOpening As String
        Dim sFormulaOption As String

        Dim iRowProgress As Integer

        ' Per-row flag. Any check that fails for the current row clears it so the later stages are
        ' skipped, and it is set back to True after each selected row.
        Dim bMsgCheck As Boolean

        Dim oSaveFileDialog As SaveFileDialog


        Dim sErrMsg As String
        Dim lsFileNamePathSplit() As String
        Dim sExcelYear As String

        strPrevOrOpening = ""
        sExcelYear = ""
        sTemplateType = ""
        sErrMsg = ""
        iActualSheet = 0
        iActualColumn = 0
        sPassword = ""
        bProtected = False
        bMsgCheck = True

        iRowProgress = 0

        oSaveFileDialog = New SaveFileDialog

        ' Fills dsExportExcelTemplate with the template rows (description and notes code). Its
        ' Boolean result picks the branch used inside the loop.
        bTemplateResult = gf_RetrieveTemplatePlanFinNote(dsExportExcelTemplate, chkTemplatePlan, chkAllTemplate, cboTemplate)

        sTemplateType = cboTemplate.Text

        ' An empty template table is reported through the grid, and the method ends with False
        ' before any row is processed.
        If dsExportExcelTemplate.Tables.Count > 0 Then

            If dsExportExcelTemplate.Tables(0).Rows.Count = 0 Then

                sErrMsg = "Error - The template pack is empty, please define the template in template pack setup"
                pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, iRowIndex, 6, sErrMsg)
                GoTo CleanQuit
            End If
        End If

        'RetrieveYear info
        gf_SetYTDParameter(sExcelYear, iPreviousOption, strPrevOrOpening)

        ' Validate protect data
        pclsW_BatchNotesToAccount.gf_checkProtectedPassword(chkProtected, bProtected, cboPassword, sPassword)

        ' Reads the ParameterID column of the selected formula option. The value is passed
        ' unchanged to the report export.
        sFormulaOption = cboExportFormula.Text("ParameterID")

        Try
            With dgvDetail
                ' Check no record in data gridview, then set again the progress bar is 0
                If .Rows.Count > 0 Then

                    ' All rows are cleared first, selected or not, so status text and progress
                    ' from an earlier run never remain on rows skipped this time.
                    For iRowIndex = 0 To .Rows.Count - 1
                        .Rows(iRowIndex).Cells("Status").Value = ""
                        .Rows(iRowIndex).Cells("Progress").Value = 0
                        .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.White
                    Next

                    ' The per-row progress budget adds up to 100: 25 at start, 15 inside the
                    ' report export (8, 2 and 5), up to 25 during sheet generation, 25 after sheet
                    ' cleanup and 10 after saving. Completion then writes 100 outright.
                    For iRowIndex = 0 To .Rows.Count - 1

                        If .Rows(iRowIndex).Cells("Select").Value = True Then
                            ' Adjust vertical scroll position with adding 6 row ahead
                            .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(iRowIndex)

                            ' The entity main code is turned into its short description, which
                            ' only the default file name uses.
                            strEntity = CStr(.Rows(iRowIndex).Cells("Fin_Entity_Main_Code").Value)
                            sEntity = ""
                            sEntity = pclsCommon.gf_RetrieveEntityShortDesc(strEntity)
                            If .Rows(iRowIndex).Cells("FileName").Value = "" Then
                                ' With an empty FileName cell, the name takes the form "yyyyMMdd -
                                ' <entity description> - NTA Data Template", using today's date.
                                strFileName = Format(Now(), "yyyyMMdd") + " - " + sEntity + " - NTA Data Template"
                            Else
                                ' Only the text before the first dot is kept, so "Pack.v2.xls"
                                ' becomes "Pack". The ".xls" is appended again wherever the path
                                ' is built.
                                lsFileNamePathSplit = .Rows(iRowIndex).Cells("FileName").Value.Split(New Char() {"."c})
                                strFileName = lsFileNamePathSplit(0)
                            End If

                            ' Characters not allowed in file names are replaced before the name is
                            ' used, so the existence check, the report export, the reopen and the
                            ' save all use the same adjusted name.
                            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)


                            ' An existing file is refused only when overwriting is not allowed.
                            ' The row is then flagged and skipped, and the loop moves on to the
                            ' next selected row.
                            If System.IO.File.Exists(strImportLocation + "\" + strFileName & ".xls") = True Then
                                If chkAllowOverwrite.Checked = False Then

                                    pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, iRowIndex, 6, FMergeBusiness.clsError.resourcesError.GetString("NTFSNoOverWriteExcel"))
                                    bMsgCheck = False

                                End If

                            End If

                            If bMsgCheck = True Then
                                Try
                                    ' Validate the existing  in file path
                                    If System.IO.File.Exists(strImportLocation + "\" + strFileName & ".xls") = True Then
                                        ' Opening with FileMode.Open requests read-write access,
                                        ' which throws while another program holds the file. The
                                        ' stream is closed at once, so the check leaves no handle
                                        ' open.
                                        Dim S As New FileStream(strImportLocation + "\" + strFileName & ".xls", FileMode.Open)
                                        S.Close()
                                    End If
                                Catch ex As Exception
                                    sErrMsg = "Error - File " & strFileName & " is open. Please close it."
                                    pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, iRowIndex, 6, sErrMsg)
                                    bMsgCheck = False
                                End Try
                            End If

                            If bMsgCheck = True Then

                                strOrigEntity = CStr(.Rows(iRowIndex).Cells("Fin_Entity_Main_Code").Value)

                                ' The first 25 progress points mark that the row passed its file
                                ' checks.
                                .Rows(iRowIndex).Cells("Status").Value = "Processing..."
                                .Rows(iRowIndex).Cells("Progress").Value = .Rows(iRowIndex).Cells("Progress").Value + 25
                                ' DoEvents lets the grid repaint status and progress while the
                                ' export keeps the UI thread busy.
                                Windows.Forms.Application.DoEvents()

                                ' The report export receives the same folder and file name, and
                                ' the workbook opened below is read from that path. A False result
                                ' ends the whole method with False, leaving later selected rows
                                ' unprocessed.
                                If gf_ExportNTFSTemplateFromRDLC(cboPeriod, strOrigEntity, iPreviousOption, strImportLocation, strFileName, strPrevOrOpening, sExcelYear, cboTemplate, chkAllTemplate, chkTemplatePlan, bProtected, sPassword, dsExportExcelTemplateYear, dgvDetail, iRowIndex, sFormulaOption) = False Then

                                    Return False

                                End If

                                'Instantiate instance of excel
                                approt = New Microsoft.Office.Interop.Excel.Application
                                ' IgnoreRemoteRequests makes this automation instance ignore DDE
                                ' requests, so workbooks opened from elsewhere are not routed into
                                ' it.
                                approt.IgnoreRemoteRequests = True
                                wbpp = approt.Workbooks.Open(strImportLocation + "\" + strFileName & ".xls")

                                ' generate sheet with template to exist excel file or create new file
                                If bTemplateResult = True Then

                                    ' Tracks how much of this stage's 25-point share the row has
                                    ' received so far.
                                    iRowProgress = 0
                                    For i As Integer = 0 To dsExportExcelTemplate.Tables(0).Rows.Count - 1
                                        sErrMsg = ""

                                        sNotesCaption = CStr(dsExportExcelTemplate.Tables(0).Rows(i).Item("Notes_Main_Description"))

                                        ' Each template row supplies the caption used as the
                                        ' worksheet name and the notes code that drives the query
                                        ' below.
                                        iNotesMainCode = CInt(dsExportExcelTemplate.Tables(0).Rows(i).Item("Fin_Notes_Code"))

                                        'set the current working sheetname
                                        sCurrentWorksheetName = sNotesCaption

                                        ' Extract data for notes to account
                                        sSQL = "SELECT A.Fin_Notes_SubCategory_Code, B.Description AS SubCat, Header FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK) " & _
                                               "INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON      A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code      " & _
                                               "INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON      B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code      " & _
                                               "INNER JOIN M_Notes_CategoryType D WITH (NOLOCK) ON      C.Fin_Notes_CategoryType_Code = D.Fin_Notes_CategoryType_Code      " & _
                                               "INNER JOIN M_NotesV2_Setup_Main E WITH (NOLOCK) ON A.Fin_Notes_Code = E.Fin_Notes_Code " & _
                                               "WHERE A.Fin_Notes_Code = '" & CStr(iNotesMainCode) & "' ORDER BY D.Code, C.Code, B.Code"
                                        ' Lists the sub-categories set up for this notes code,
                                        ' with their descriptions and Header column, ordered by
                                        ' category type, main category and sub-category code. That
                                        ' row order and the count in iCount are what the worksheet
                                        ' generator receives.
                                        ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

                                        iCount = ds.Tables(0).Rows.Count()

                                        ' Calculate current progress on current entity only
                                        iProgressBar = 25 / dsExportExcelTemplate.Tables(0).Rows.Count

                                        ' Each template gets an offset two larger than the
                                        ' previous one: 0, 2, 4 and so on.
                                        iActualColumn = 2 * i

                                        ' A False result with an empty sErrMsg is not treated as
                                        ' an error, and the loop moves on to the next template.
                                        If gf_GenerateDataWorkingRateWorksheet(approt, wbpp, Ws, sNotesCaption, sPassword, cboPeriod, strOrigEntity, iNotesMainCode, strImportLocation, _
                                                                                chkHideWs, bProtected, ds, iCount, iActualColumn, chkHideExRateSheet, chkShowHiddenDesc, sErrMsg, dsExportExcelTemplateYear, chkExistingData) = False Then

                                            ' With a message, the row is flagged and Excel is
                                            ' closed without prompts. bMsgCheck is cleared so the
                                            ' save stage is skipped, and no further templates are
                                            ' generated for this row.
                                            If sErrMsg <> "" Then

                                                pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, iRowIndex, 6, sErrMsg)

                                                ' prevent file crashed with the deleted or modified first working sheet
                                                approt.DisplayAlerts = False
                                                gf_KillExcelProcess(approt, wbpp)

                                                bMsgCheck = False

                                                Exit For

                                            End If
                                        End If

                                        ' New handling of progress bar
                                        .Rows(iRowIndex).Cells("Status").Value = "Processing..."
                                        ' The share per template is 25 divided by the template
                                        ' count, rounded to an integer. With 3 templates each adds
                                        ' 8, giving totals of 8, 16 and 24, all below 25, so 24
                                        ' points are added. With 1 template the share is 25, the
                                        ' total is not below 25, and nothing is added here.
                                        iRowProgress = iRowProgress + iProgressBar
                                        If iRowProgress < 25 Then
                                            .Rows(iRowIndex).Cells("Progress").Value = .Rows(iRowIndex).Cells("Progress").Value + iProgressBar
                                        End If
                                        Windows.Forms.Application.DoEvents()

                                    Next

                                    ' The expected sheet count is four per template plus three, so
                                    ' 2 templates give 11. The single-template branch uses 7,
                                    ' which is the same formula for one template.
                                    iActualSheet = dsExportExcelTemplate.Tables(0).Rows.Count * 4 + 3

                                Else
                                    Dim drResult() As DataRow
                                    Dim strCaption As String

                                    ' If no template row carries the chosen caption, the code
                                    ' stays 0 and the Else branch below closes Excel and quits.
                                    iNotesMainCode = 0
                                    strCaption = sTemplateType

                                    'set the current working sheetname
                                    sCurrentWorksheetName = strCaption

                                    ' Quotes in the caption are doubled so the name is a valid
                                    ' string literal in the DataTable.Select filter expression.
                                    drResult = dsExportExcelTemplate.Tables(0).Select("Notes_Main_Description = '" & strCaption.Replace("'", "''") & "'")

                                    ' The notes code is taken from the first column of the first
                                    ' matching row.
                                    If drResult.Length > 0 Then
                                        'import data to account import
                                        iNotesMainCode = drResult(0).Item(0)
                                    End If

                                    If iNotesMainCode <> 0 Then


                                        ' extract data for notes to account
                                        sSQL = "SELECT A.Fin_Notes_SubCategory_Code, B.Description AS SubCat, Header FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK) " & _
                                               "INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON      A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code      " & _
                                               "INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON      B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code      " & _
                                               "INNER JOIN M_Notes_CategoryType D WITH (NOLOCK) ON      C.Fin_Notes_CategoryType_Code = D.Fin_Notes_CategoryType_Code      " & _
                                               "INNER JOIN M_NotesV2_Setup_Main E WITH (NOLOCK) ON A.Fin_Notes_Code = E.Fin_Notes_Code " & _
                                               "WHERE A.Fin_Notes_Code = '" & CStr(iNotesMainCode) & "' ORDER BY D.Code, C.Code, B.Code"
                                        ' Same sub-category query as in the loop above, for the
                                        ' one chosen notes code.
                                        ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
                                        iCount = ds.Tables(0).Rows.Count()


                                        ' The single template always starts at offset 0.
                                        iActualColumn = 0

                                        .Rows(iRowIndex).Cells("Status").Value = "Processing..."
                                        ' The whole 25-point generation share is added at once,
                                        ' since there is only one template.
                                        .Rows(iRowIndex).Cells("Progress").Value = .Rows(iRowIndex).Cells("Progress").Value + 25
                                        Windows.Forms.Application.DoEvents()

                                        If gf_GenerateDataWorkingRateWorksheet(approt, wbpp, Ws, sTemplateType, sPassword, cboPeriod, strOrigEntity, iNotesMainCode, strImportLocation, _
                                                                            chkHideWs, bProtected, ds, iCount, iActualColumn, chkHideExRateSheet, chkShowHiddenDesc, sErrMsg, dsExportExcelTemplateYear, chkExistingData) = False Then

                                            If sErrMsg <> "" Then

                                                pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, iRowIndex, 6, sErrMsg)

                                                ' prevent file crashed with the deleted or modified first working sheet
                                                approt.DisplayAlerts = False
                                                gf_KillExcelProcess(approt, wbpp)

                                                bMsgCheck = False

                                            End If
                                        End If

                                        iActualSheet = 7

                                    Else

                                        ' CleanQuit skips the rest of the loop, so the method
                                        ' returns False and later selected rows are not processed.
                                        clsExtended.gf_KillExcelProcess(approt, wbpp)

                                        GoTo CleanQuit

                                    End If

                                End If

                                ' Still True here only when generation produced no error message
                                ' for this row.
                                If bMsgCheck = True Then

                                    ' Shift hidden sheet to the end
                                    gf_HideWSWorksheet(wbpp, approt, chkHideWs, dsExportExcelTemplateYear)

                                    ' Get the total sheets
                                    iTotalSheetCount = wbpp.Worksheets.Count

                                    ' check whether total spreadsheets is equal total template + 3 blank sheet
                                    If iTotalSheetCount - iActualSheet <> 0 Then
                                        ' delete all exceed template sheets
                                        For iActualCodeSheet = 0 To iTotalSheetCount - iActualSheet - 1
                                            ' Surplus sheets are deleted from the highest number
                                            ' down, by the "sheetN" name pattern. With 13 sheets
                                            ' and 11 expected, "sheet13" and then "sheet12" are
                                            ' removed. When there are fewer sheets than expected,
                                            ' the loop range is empty and nothing is deleted.
                                            Ws = wbpp.Sheets("sheet" & iTotalSheetCount - iActualCodeSheet & "")
                                            Ws.Delete()
                                        Next
                                    End If

                                    ' The sheet is looked up by the template description, the same
                                    ' caption passed to the generator. A sheet missing under that
                                    ' name raises an error handled by the outer Catch.
                                    If bTemplateResult = True Then
                                        'active worksheet with the first template 
                                        Ws = wbpp.Sheets(dsExportExcelTemplate.Tables(0).Rows(0).Item("Notes_Main_Description"))
                                    Else
                                        'active worksheet with the selected template
                                        Ws = wbpp.Sheets(sTemplateType)
                                    End If

                                    'active selected sheet 
                                    Ws.Select()
                                    ' Protection is applied only after surplus sheets are removed
                                    ' and the target sheet is selected, using the password
                                    ' resolved before the loop.
                                    pclsW_BatchNotesToAccount.gf_CheckWorksheetProtected(bProtected, Ws, sPassword, wbpp)

                                    .Rows(iRowIndex).Cells("Status").Value = "Processing..."
                                    .Rows(iRowIndex).Cells("Progress").Value = .Rows(iRowIndex).Cells("Progress").Value + 25
                                    Windows.Forms.Application.DoEvents()

                                    ' Check the import location have value or not
                                    If strImportLocation = "" Then
                                        ' Exit Try leaves the Try block, so the True assignment
                                        ' below the loop is skipped. The method returns False, and
                                        ' later selected rows are not processed.
                                        Exit Try
                                    End If

                                    '   Export to Excel sheet

                                    oSaveFileDialog.Filter = "Excel files (*.xls)|*.xls"
                                    oSaveFileDialog.CheckFileExists = True

                                    ' avoid messagebox overwrite warning of existing file
                                    approt.DisplayAlerts = False

                                    'check if the current file been saved before
                                    Try

                                        ' Path is the location the workbook was opened from.
                                        Dim SFilePath As String = wbpp.Path()

                                        ' Local paths are saved with SaveAs under the same file
                                        ' name. A path containing "http" is saved in place with
                                        ' Save instead.
                                        If SFilePath.Contains("http") = False Then

                                            wbpp.SaveAs(strImportLocation + "\" + strFileName & ".xls", True, AccessMode:=Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange)


                                        Else
                                            ' This prevent file crashed with the deleted or modified first working sheet
                                            wbpp.Save()

                                        End If

                                    Catch ex As Exception
                                        ' A save failure marks the row yellow, closes Excel and
                                        ' jumps to EndLoop, which skips the remaining selected
                                        ' rows and the True result.
                                        dgvDetail.Rows(iRowIndex).Cells("Status").Value = "Error - File is open. Please close it."
                                        dgvDetail.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow

                                        gf_KillExcelProcess(approt, wbpp)
                                        GoTo EndLoop

                                    End Try

                                    gf_KillExcelProcess(approt, wbpp)

                                    .Rows(iRowIndex).Cells("Status").Value = "Processing..."
                                    .Rows(iRowIndex).Cells("Progress").Value = .Rows(iRowIndex).Cells("Progress").Value + 10
                                    Windows.Forms.Application.DoEvents()


                                    ' Status is still "Processing..." only if no step above
                                    ' replaced it, so the audit record is written only for rows
                                    ' that reached this point without an error text.
                                    If .Rows(iRowIndex).Cells("Status").Value = "Processing..." Then

                                        Dim strNewYear As String = ""
                                        Dim strNewPeriod As String = ""
                                        Dim tempStr As String

                                        ' The selected period code is split into year and period
                                        ' for the audit record, and the row's Description is
                                        ' logged with them.
                                        gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strNewYear, strNewPeriod)
                                        tempStr = CStr(.Rows(iRowIndex).Cells("Description").Value)

                                        'AUDITTRIAL.  AUM0000504 - Update Audit Trial for notes module
                                        If clsExtended.gf_AuditTrialInsert(sFormName, strImportLocation, strFileName, "", "", "", "", "", tempStr, "", "", strNewYear, strNewPeriod, "", _
                                                                            "Export template", False, "") = False Then

                                            ' A failed audit insert ends the method with False
                                            ' even though the file is already saved.
                                            Return False

                                        End If

                                    End If

                                    If .Rows(iRowIndex).Cells("Status").Value = "Processing..." Then
                                        ' Success replaces the status with the file name and
                                        ' folder, turns it green and forces progress to 100,
                                        ' whatever rounding happened in the generation share.
                                        .Rows(iRowIndex).Cells("Status").Value = "Completed." & "  " & "Your file (" & strFileName & ") " & _
                                                                                         "has been exported to " & strImportLocation & ""
                                        .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LimeGreen
                                        .Rows(iRowIndex).Cells("Progress").Value = 100
                                    Else
                                        .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                    End If

                                End If

                            End If


                            ' Reset so that a failure on this row does not skip the next one.
                            bMsgCheck = True

                        End If
                    Next

                End If

                ' Reached only when the row loop finishes, including when the grid has no rows at
                ' all.
                gf_ExportToExcel = True

EndLoop:

            End With

        Catch ex As Exception
            ' On any exception, Excel is closed without prompts if it was started.
            If approt Is Nothing = False Then
                approt.DisplayAlerts = False
                gf_KillExcelProcess(approt, wbpp)
            End If

            ' sErrorType, iErrorCol, iErrorRow and sCurrentWorksheetName are class-level values.
            ' sCurrentWorksheetName is set to the template caption before each generation, so the
            ' message names the sheet being built. When sErrorType is empty, the exception leaves
            ' no message in the grid and the method still returns False.
            If sErrorType <> "" Then

                ' The column number is turned into its letter name, so column 3 and row 10 read
                ' "C10" and column 27 reads "AA".
                sErrMsg = "Error occur in " & sErrorType & " setting cell " & (New RalviRel.clsAutomationCOA).GetExcelColumnName(iErrorCol) & iErrorRow & " of " & sCurrentWorksheetName & _
                           " worksheet, please go to Notes To Financial Statement Template for checking"

                pclsW_BatchNotesToAccount.gf_ExcelTemplateValidate(dgvDetail, iRowIndex, 6, sErrMsg)

            End If
        End Try

' Reached from the early exits. The function's value is still its default False because the True
' assignment was skipped.
CleanQuit:
    End Function

#End Region

#Region "gf_SetYTDParameter"

    ''' <summary>
    ''' Writes fixed comparison settings into its ByRef arguments: option 2, the previous-period
    ''' column caption and "Opening". The caller passes sExcelYear as the caption, and that caption
    ''' later reaches the report export as sPreviousPeriodColumnDesc.
    ''' </summary>
    Public Function gf_SetYTDParameter(ByRef sPreviousPeriodColumnDesc As String, ByRef iPreviousOption As Integer, ByRef strPrevOrOpening As String) As Boolean

        Try

            gf_SetYTDParameter = True

            iPreviousOption = 2

            sPreviousPeriodColumnDesc = "TB at last year closing"
            strPrevOrOpening = "Opening"

        Catch ex As Exception

            ' Reports False only if an exception reaches the Catch, leaving whatever values were
            ' already assigned.
            gf_SetYTDParameter = False

        End Try

    End Function

#End Region

#Region "gf_ExportFinNTFSTemplateFromRDLC"

    ''' <summary>
    ''' Runs three steps in order: processing the entity's notes data for the period, renaming the
    ''' DataSet's tables, and exporting the report with the folder and file name. A False from any
    ''' step stops the rest and returns False. The DataSet passed in is the same instance
    ''' gf_ExportToExcel later gives to worksheet generation and sheet hiding.
    ''' </summary>
    Private Function gf_ExportNTFSTemplateFromRDLC _
        (ByRef cboPeriod As FMerge_LookUp, _
        ByRef sEntity As String, ByRef iPreviousOption As Integer, _
        ByRef sExportPath As String, ByRef sFileName As String, ByRef strPrevOrOpening As String, _
        ByRef sPreviousPeriodColumnDesc As String, _
        ByRef cboTemplate As FMerge_LookUp, ByRef chkAllTemplate As CheckBox, ByRef chkTemplatePlan As CheckBox, _
        ByRef bProtected As Boolean, ByRef sPassword As String, ByRef lDSExportExcelTemplate As DataSet, _
        ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef sFormulaOption As String) As Boolean


        Try

            ' Set True first, so reaching the end without an early Return reports success.
            gf_ExportNTFSTemplateFromRDLC = True

            ' process Notes Transaction data  AUM0000470
            If gf_ProcessData(cboPeriod, sEntity, iPreviousOption, cboTemplate, chkAllTemplate, chkTemplatePlan, lDSExportExcelTemplate) = False Then

                Return False

            End If

            dgvDetail.Rows(iRowIndex).Cells("Status").Value = "Processing..."
            ' The three increments in this method add 15 points to the row's progress: 8 after
            ' processing, 2 after renaming and 5 after the export.
            dgvDetail.Rows(iRowIndex).Cells("Progress").Value = dgvDetail.Rows(iRowIndex).Cells("Progress").Value + 8
            Windows.Forms.Application.DoEvents()

            ' Change Notes Transaction table name from number to descriptioin
            If gf_ChangeDataSetTableName(lDSExportExcelTemplate) = False Then

                Return False
            End If

            dgvDetail.Rows(iRowIndex).Cells("Status").Value = "Processing..."
            dgvDetail.Rows(iRowIndex).Cells("Progress").Value = dgvDetail.Rows(iRowIndex).Cells("Progress").Value + 2
            Windows.Forms.Application.DoEvents()


            ' The formula option and protection settings go to the export along with the renamed
            ' tables, which come in the same DataSet.
            If gf_ExportReport(sExportPath, sFileName, strPrevOrOpening, sPreviousPeriodColumnDesc, bProtected, sPassword, lDSExportExcelTemplate, sFormulaOption) = False Then

                Return False
            End If

            dgvDetail.Rows(iRowIndex).Cells("Status").Value = "Processing..."
            dgvDetail.Rows(iRowIndex).Cells("Progress").Value = dgvDetail.Rows(iRowIndex).Cells("Progress").Value + 5
            Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            ' The error is shown in a message box rather than in the grid, so the caller sees only
            ' the False result and then stops processing all later rows.
            MsgBox(ex.Message)
            gf_ExportNTFSTemplateFromRDLC = False

        End Try

    End Function

#End Region

End Class
