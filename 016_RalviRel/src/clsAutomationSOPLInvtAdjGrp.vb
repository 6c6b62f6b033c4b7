' Imports and exports the grouping of SOPL inventory adjustment setups between an Excel workbook
' and the M_SOPLInvtAdj_Grp_Main and M_SOPLInvtAdj_Grp_Detail tables for the current group. The
' import opens the workbook in Excel to confirm the Invt_Adj_Setup_Grp sheet and measure it,
' closes Excel, and reads the sheet through gf_ExcelConnection. It then runs three checks in
' order: header captions, per-cell rules, and database and cross-row rules that also build an
' in-memory main table and detail table. Any failure is written back to the workbook's error
' sheet; otherwise both tables are saved in one transaction, each group followed by its detail
' rows. The export fills the class-level export dataset from the database, renders it to .xls
' through a report, then renames the sheets to the names the import expects.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports System.IO
Imports Microsoft.Office.Interop

Public Class clsAutomationSOPLInvtAdjGrp
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Helpers from other automation classes: pclsAutomationCOA opens, measures and reads the
    ''' workbook, pclsAutomationEntReference is handed the error log for each failed cell and later
    ''' exports it, and pclsConvertingRuleSetupBatch renders the export report.
    ''' </summary>
    Dim pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Dim pclsAutomationCOA As New clsAutomationCOA
    Dim pclsAutomationEntReference As New clsAutomationEntReference
    Dim strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Sheet that receives the error log when validation fails; the same name is quoted in the
    ''' failure message shown to the user.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Sheet names shared by both directions: the import accepts a workbook only if it has a sheet
    ''' named strInvtAdjGrpWSName, and gf_ChangeWorksheetName gives these names to the exported
    ''' Sheet1 and Sheet2, so an exported file carries the sheet name the import checks for.
    ''' </summary>
    Dim strInvtAdjGrpWSName As String = "Invt_Adj_Setup_Grp"
    Dim strInvtAdjListWSName As String = "Invt_Adj_Setup_List"

    ''' <summary>
    ''' Export dataset kept for the life of the object and passed to the report renderer;
    ''' gf_ClearDatatable empties both tables and rebuilds their columns on each export, so repeated
    ''' exports from one instance do not pile up rows.
    ''' </summary>
    Dim lDSExport As DataSet = New DataSet("DsExport")
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Dim dtExportInvtAdjList As DataTable = lDSExport.Tables.Add("dtExportInvtAdjList")

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Checks the form inputs before an import or export and stops at the first problem, so only
    ''' one ErrorProvider mark shows at a time. The location is always required; a file name is
    ''' required only when exporting (blnImport False) with the default-name box unticked. An
    ''' exception is reported and turns the result False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                          ByRef txtDefaultLoc As FMerge_TextBox, _
                                          ByRef blnImport As Boolean, _
                                          ByRef chkDefaultName As CheckBox, _
                                          ByRef txtFileName As FMerge_TextBox) As Boolean

        Try

            gf_Validate = True

            ' Clears marks left by a previous run before any new one is set, so a corrected field
            ' does not keep its old error.
            ErrorProvider.Clear()


            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' FileName Validation
            If Not blnImport Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole import for the file named in txtDefaultLoc and returns True only after the
    ''' save commits. Each failure shows a message, resets the progress bar and returns False.
    ''' Nothing is written to the database before the transaction starts near the end, so every
    ''' earlier exit leaves the tables untouched. The progress increments add up to 92
    ''' (7+5+8+1+20+5+30+3+8+2+3) before the bar is set to 100.
    ''' </summary>
    Public Function gf_ImportInvtAdjGrp(ByRef txtDefaultLoc As FMerge_TextBox, _
                                                   ByRef ErrorProvider As ErrorProvider, _
                                                   ByRef ProgressBar As ProgressBar, _
                                                   ByRef chkAllowReimport As System.Windows.Forms.CheckBox, _
                                                   ByRef sFormName As String) As Boolean

        ' The Excel instance starts with this declaration, before any check runs, which is why the
        ' early exits below call gf_KillExcelProcess even when no workbook has been opened.
        Dim objApp As New Excel.Application
        Dim objBook As Excel.Workbook
        Dim objSheet As Excel.Worksheet
        Dim blnSheetFound As Boolean
        Dim tblErrorLog As DataTable
        Dim dtblInvtAdjGrpMain As DataTable
        Dim dtblInvtAdjGrpDetail As DataTable
        Dim iIndex As Integer
        Dim iRowCount As Integer
        Dim iExcelRowCount As Integer
        Dim DS_ResultSet As DataSet
        Dim strFileName As String

        Try
            ' Starts True; every failure path below sets False before leaving.
            gf_ImportInvtAdjGrp = True
            DS_ResultSet = New DataSet
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            strFileName = txtDefaultLoc.Text.Trim
            Dim strErrorMsg As String
            strErrorMsg = ""

            ' Error log filled by both validation passes and handed to gf_ExportErrorWorkSheet; a
            ' row count above zero after either pass is what stops the import.
            tblErrorLog = New DataTable

            dtblInvtAdjGrpMain = New DataTable
            dtblInvtAdjGrpDetail = New DataTable

            With tblErrorLog
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            ' Gives the main and detail tables the columns that the second validation pass fills
            ' and gf_SaveInvtAdjGrpMain reads.
            Call gf_BuildImportDataTable(dtblInvtAdjGrpMain, dtblInvtAdjGrpDetail)

            blnSheetFound = False

            iIndex = 0
            ' The search ignores case, so 'Grp.XLS' and 'Grp.xlsx' are kept as typed, while
            ' 'C:\Data\Grp' becomes 'C:\Data\Grp.xls'.
            iIndex = strFileName.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If iIndex = -1 Then
                strFileName = strFileName & ".xls"
            End If

            '   Validate file name is being opened
            If gf_ValidateExcelFileIsOpen(strFileName, strErrorMsg) = False Then
                ' Shows the message that gf_ValidateExcelFileIsOpen returned through strErrorMsg
                ' and stops before Excel opens the file.
                gclsError.gf_ErrorHandler(strErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                Call gf_KillExcelProcess(objApp, objBook)
                gf_ImportInvtAdjGrp = False
                Exit Function
            End If

            ' Keeps other programs' requests from being routed into this automation instance while
            ' the workbook is open in it.
            objApp.IgnoreRemoteRequests = True
            objBook = objApp.Workbooks.Open(strFileName)

            ' Only confirms that the sheet exists; the name match ignores case, so
            ' 'INVT_ADJ_SETUP_GRP' also passes.
            For Each objSheet In objBook.Worksheets
                'Check for if any worksheet name is "Invt_Adj_Setup_Grp"
                If objSheet.Name.ToLower() = strInvtAdjGrpWSName.ToLower() Then
                    blnSheetFound = True
                End If
            Next

            If Not blnSheetFound Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Call gf_KillExcelProcess(objApp, objBook)
                gf_ImportInvtAdjGrp = False
                Exit Function
            End If

            ProgressBar.Increment(7)
            System.Windows.Forms.Application.DoEvents()

            '   To find out the total no of active rows in the selected excel file which contains data 
            iExcelRowCount = pclsAutomationCOA.gf_FindLastRow(objApp, objBook, objSheet, strInvtAdjGrpWSName)

            '   create error log worksheet if not exist just in case, user had delete the existing worksheet
            Call pclsAutomationCOA.gf_DeleteErrorWs(objApp, objBook, objSheet, strFileName, strErrorWsNme)
            ' By now gf_FindLastRow has measured the sheet and gf_DeleteErrorWs has been given the
            ' error sheet name; Excel is shut down here, before gf_ExcelConnection reads the file
            ' by its path with the measured row count.
            Call gf_KillExcelProcess(objApp, objBook)

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            '   call connection to open the selected excel
            If pclsAutomationCOA.gf_ExcelConnection(strFileName, _
                                                               strInvtAdjGrpWSName & "$", _
                                                               DS_ResultSet, _
                                                               iExcelRowCount, "D") = True Then
                '   Validate the excel column captain 
                If gf_ValidateExcelInvtAdjGrpColumnName(DS_ResultSet) = False Then
                    ' The sheet exists but its first four captions are not the expected ones, so
                    ' the file is treated as the wrong template.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportInvtAdjGrp = False
                    Exit Function
                End If
            Else
                ' gf_ExcelConnection returned False; no message is raised from here.
                ProgressBar.Value = 0
                gf_ImportInvtAdjGrp = False
                Exit Function
            End If

            ProgressBar.Increment(8)
            System.Windows.Forms.Application.DoEvents()

            '   Get the available row in the selected worksheet
            iRowCount = 0
            ' A missing table counts as zero rows, the same as an empty one.
            With DS_ResultSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRowCount = .Rows.Count()
                    End With
                End If
            End With

            ' Also covers the case where gf_ValidateExcelInvtAdjGrpColumnName found no table and
            ' left its result True.
            If iRowCount = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strInvtAdjGrpWSName & " worksheet",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportInvtAdjGrp = False
                Exit Function
            End If

            ProgressBar.Increment(1)
            System.Windows.Forms.Application.DoEvents()

            'Excel Import Validation
            Call pf_ImportInvtAdjGrpExcelValidation(DS_ResultSet, tblErrorLog, strInvtAdjGrpWSName)
            ProgressBar.Increment(20)
            System.Windows.Forms.Application.DoEvents()

            ' The return value of pf_ImportInvtAdjGrpExcelValidation is not used; the decision
            ' rests only on whether it added rows to tblErrorLog.
            If tblErrorLog.Rows.Count > 0 Then
                ' Writes the collected errors to the workbook's error sheet and stops before any
                ' database lookup is made for the bad rows.
                Call pclsAutomationEntReference.gf_ExportErrorWorkSheet(strFileName, tblErrorLog, strErrorWsNme, strInvtAdjGrpWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportInvtAdjGrp = False
                Exit Function
            End If

            ProgressBar.Increment(5)
            System.Windows.Forms.Application.DoEvents()

            ' Already empty here, because any logged error exits above; clearing keeps the second
            ' pass's log apart from the first.
            tblErrorLog.Rows.Clear()

            '   DataValidation and Build Validated Data into DataTable
            Call gf_ValidatedImportInvtAdjGrpExcel(DS_ResultSet, tblErrorLog, strInvtAdjGrpWSName, dtblInvtAdjGrpMain, dtblInvtAdjGrpDetail)

            ProgressBar.Increment(30)
            System.Windows.Forms.Application.DoEvents()

            ' The second pass does database lookups and cross-row checks; as with the first, only
            ' the log row count decides.
            If tblErrorLog.Rows.Count > 0 Then
                Call pclsAutomationEntReference.gf_ExportErrorWorkSheet(strFileName, tblErrorLog, strErrorWsNme, strInvtAdjGrpWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportInvtAdjGrp = False
                Exit Function
            End If

            ProgressBar.Increment(3)
            System.Windows.Forms.Application.DoEvents()
            tblErrorLog.Rows.Clear()

            ProgressBar.Increment(8)
            System.Windows.Forms.Application.DoEvents()

            ProgressBar.Increment(2)
            System.Windows.Forms.Application.DoEvents()

            ' Checking if Allow Re-Import is (not) enabled
            ' If allow Re-Import is disabled and Data exists, thrown an error mesg and stop re-import process 
            If chkAllowReimport.Checked = False Then
                ' A non-empty Fin_SOPLInvtAdjGrp_Code means the second pass matched the group's
                ' code and description to a row already in the database. Without the overwrite
                ' box, one such match in either table blocks the whole import. Detail rows copy
                ' their group's Fin code, so one existing group with two setups counts 1 + 2 = 3,
                ' but only whether the total is above zero matters.
                Dim DrFinclDatas() As DataRow
                Dim intExistCount As Integer
                intExistCount = 0
                DrFinclDatas = dtblInvtAdjGrpMain.Select("Fin_SOPLInvtAdjGrp_Code <> ''")
                intExistCount = intExistCount + DrFinclDatas.Length
                DrFinclDatas = dtblInvtAdjGrpDetail.Select("Fin_SOPLInvtAdjGrp_Code <> ''")
                intExistCount = intExistCount + DrFinclDatas.Length
                If intExistCount > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf & _
                        "Please tick """ & "Overwrite existing records" & """ to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportInvtAdjGrp = False
                    Exit Function
                End If
            End If


            ' Everything from the audit record to the last detail insert runs in one transaction;
            ' each failure path below rolls back before returning.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            ' Records the import as a whole (form name, file, action Import) ahead of the
            ' per-group audit records written inside gf_SaveInvtAdjGrpMain, so a failed save rolls
            ' this record back too.
            If gf_AuditTrialInsert(sFormName, strFileName, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_ImportInvtAdjGrp = False
                Exit Function
            End If

            ProgressBar.Increment(3)
            System.Windows.Forms.Application.DoEvents()

            '   Save Invt Adj Setup Grouping Main
            If gf_SaveInvtAdjGrpMain(dtblInvtAdjGrpMain, dtblInvtAdjGrpDetail) = False Then
                ' gf_SaveInvtAdjGrpMain has already reported its own exception, if there was one;
                ' here the partial writes are undone.
                ProgressBar.Value = 0
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_ImportInvtAdjGrp = False
                Exit Function
            End If

            FMergeBusiness.clsConnection.gf_CommitTrans()

            ' Set outright because the increments above reach only 92.
            ProgressBar.Value = 100
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            ' Shows the exception text and asks gf_KillExcelProcess to shut Excel down in case the
            ' failure came while the workbook was open.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)

            Call gf_KillExcelProcess(objApp, objBook)

            gf_ImportInvtAdjGrp = False
        End Try

    End Function

    ''' <summary>
    ''' Builds the two working tables: the main table holds one row per group code and description,
    ''' and the detail table repeats the group fields beside each setup's Fin code and its opening
    ''' and closing COA Fin codes. All columns are strings, so Fin codes from the database are kept
    ''' as text and an empty string marks a group not yet in the database.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblInvtAdjGrpMain As DataTable, _
                                               ByRef dtblInvtAdjGrpDetail As DataTable)

        With dtblInvtAdjGrpMain
            .Columns.Add("Fin_SOPLInvtAdjGrp_Code", Type.GetType("System.String"))
            .Columns.Add("SOPLInvtAdjGrpCode", Type.GetType("System.String"))
            .Columns.Add("SOPLInvtAdjGrpDesc", Type.GetType("System.String"))
        End With


        With dtblInvtAdjGrpDetail
            .Columns.Add("Fin_SOPLInvtAdjGrp_Code", Type.GetType("System.String"))
            .Columns.Add("SOPLInvtAdjGrpCode", Type.GetType("System.String"))
            .Columns.Add("SOPLInvtAdjGrpDesc", Type.GetType("System.String"))
            .Columns.Add("Fin_SOPLInvtAdj_Code", Type.GetType("System.String"))
            .Columns.Add("SOPLInvtAdjCode", Type.GetType("System.String"))
            .Columns.Add("SOPLInvtAdjDesc", Type.GetType("System.String"))
            .Columns.Add("Fin_OpenInv_COA_Code", Type.GetType("System.String"))
            .Columns.Add("Fin_CLoseInv_COA_Code", Type.GetType("System.String"))
        End With

    End Sub

    ''' <summary>
    ''' Checks the captions of the first four columns, ignoring case, and renames each matching
    ''' column to the internal name the later passes read by. All four are checked even after a
    ''' mismatch. A sheet with fewer than four columns makes .Columns(3) throw, which the Catch
    ''' turns into False; with no table at all the result stays True.
    ''' </summary>
    Private Function gf_ValidateExcelInvtAdjGrpColumnName(ByRef lExcelDataset As DataSet) As Boolean
        '   Prupose: To validate the ColumnName for selected Excel
        '   Parameter Used: lExcelDataset - the dataset to be validated
        '   Return: TRUE - column name valid, FALSE - column name invalid
        '   History: 27 Nov 2008 - Created

        Try

            gf_ValidateExcelInvtAdjGrpColumnName = True

            With lExcelDataset

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        '   check for column header of "SOPL Invt Adj Setup Grouping Code"
                        If .Columns(0).Caption.ToString().ToLower <> "sopl invt adj setup grouping code" Then
                            gf_ValidateExcelInvtAdjGrpColumnName = False
                        Else
                            ' The rename is what lets the validation passes read
                            ' Item("SOPLInvtAdjGrpCode") instead of the header text of the
                            ' spreadsheet.
                            .Columns(0).ColumnName = "SOPLInvtAdjGrpCode"
                        End If

                        '   check for column header of "SOPL Invt Adj Setup Grouping Description"
                        If .Columns(1).Caption.ToString().ToLower <> "sopl invt adj setup grouping description" Then
                            gf_ValidateExcelInvtAdjGrpColumnName = False
                        Else
                            .Columns(1).ColumnName = "SOPLInvtAdjGrpDesc"
                        End If

                        '   check for column header of "SOPL Invt Adj Setup Code"
                        If .Columns(2).Caption.ToString().ToLower <> "sopl invt adj setup code" Then
                            gf_ValidateExcelInvtAdjGrpColumnName = False
                        Else
                            .Columns(2).ColumnName = "SOPLInvtAdjCode"
                        End If

                        '   check for column header of "SOPL Invt Adj Setup Description"
                        If .Columns(3).Caption.ToString().ToLower <> "sopl invt adj setup description" Then
                            gf_ValidateExcelInvtAdjGrpColumnName = False
                        Else
                            .Columns(3).ColumnName = "SOPLInvtAdjDesc"
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelInvtAdjGrpColumnName = False
        End Try

    End Function

    ''' <summary>
    ''' First pass: checks each row on its own, without touching the database. Each failed rule adds
    ''' one log entry naming the sheet column (A to D) and the row as i + 1, so the first data row
    ''' is reported as 1. One row can collect several entries; for example a 9-character code
    ''' containing a space gets both the length entry and the space entry.
    ''' </summary>
    Private Function pf_ImportInvtAdjGrpExcelValidation(ByRef lExcelDataset As DataSet, _
                                                                  ByRef tblErrorLog As DataTable, _
                                                                  ByRef sOriWsName As String) As Boolean
        Try
            Dim strErrorMsg As String

            pf_ImportInvtAdjGrpExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer
                            For i = 0 To .Rows.Count() - 1
                                Dim blnValid As Boolean
                                blnValid = True

                                '   Validate GrpingCode should be <> NULL and <> ''
                                If Len(Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpCode")))) = 0 Then
                                    ' A cell holding only spaces trims to length 0, so it is
                                    ' reported as missing here.
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 0, "SOPL Invt Adj Setup Grouping Code")
                                    pf_ImportInvtAdjGrpExcelValidation = False
                                    blnValid = False
                                End If

                                ' The length and space rules run only when the code has text, so a
                                ' missing code is logged once, not three times.
                                If Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpCode"))) <> "" Then

                                    '   Validate GrpingCode range
                                    If Len(Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpCode")))) > 8 Then
                                        ' Length is measured after trimming: 'ABCDEFGH' (8
                                        ' characters) passes, 'ABCDEFGHI' (9) is logged.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 1, "8")
                                        pf_ImportInvtAdjGrpExcelValidation = False
                                        blnValid = False
                                    End If

                                    '   Validate for not allow to contain any space in between the code
                                    strErrorMsg = .Rows(i).Item("SOPLInvtAdjGrpCode").ToString()
                                    ' Tested on the untrimmed cell text, so a leading or trailing
                                    ' space counts as well as an inner one: ' AB1' is logged here
                                    ' although its trimmed length of 3 passes the length rule.
                                    If strErrorMsg.Contains(" ") Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                        pf_ImportInvtAdjGrpExcelValidation = False
                                        blnValid = False
                                    End If
                                End If

                                '   Validate GrpingDesc should be <> NULL and <> ''
                                If Len(Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpDesc")))) = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 0, "SOPL Invt Adj Setup Grouping Description")
                                    pf_ImportInvtAdjGrpExcelValidation = False
                                    blnValid = False
                                End If


                                ' Only a description with visible text reaches the checks below,
                                ' which keeps Substring from running on an empty string.
                                If Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpDesc"))) <> "" Then
                                  
                                    '   Validate Desc range
                                    If Len(Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpDesc")))) > 100 Then
                                        ' Limit of 100 characters after trimming; 101 is logged.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 1, "100")
                                        pf_ImportInvtAdjGrpExcelValidation = False
                                        blnValid = False
                                    End If

                                    '   Validate Desc space
                                    Dim strSpace As String
                                    ' First and last characters are taken from the untrimmed text,
                                    ' so ' Group' and 'Group ' are each logged, while an inner
                                    ' space as in 'Main Group' is allowed.
                                    strSpace = .Rows(i).Item("SOPLInvtAdjGrpDesc").ToString().Substring(0, 1)
                                    If strSpace = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 2, _
                                                                           "SOPL Invt Adj Setup Grouping Description")
                                        pf_ImportInvtAdjGrpExcelValidation = False
                                        blnValid = False
                                    End If

                                    strSpace = .Rows(i).Item("SOPLInvtAdjGrpDesc").ToString().Substring(.Rows(i).Item("SOPLInvtAdjGrpDesc").ToString().Length - 1, 1)
                                    If strSpace = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 43, _
                                                                           "SOPL Invt Adj Setup Grouping Description")
                                        pf_ImportInvtAdjGrpExcelValidation = False
                                        blnValid = False
                                    End If
                                End If

                                ' Setup columns C and D are checked only when the group columns
                                ' passed, so a row with a bad group is reported against A or B
                                ' alone.
                                If blnValid = True Then
                                    'Validate SOPLInvtAdjCode should be <> NULL And <> '' 
                                    If Len(Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjCode")))) = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                           "C", i + 1, sOriWsName, 0, "SOPL Invt Adj Setup Code")
                                        pf_ImportInvtAdjGrpExcelValidation = False
                                        blnValid = False
                                    End If

                                    'Validate SOPLInvtAdjDesc should be <> NULL And <> '' 
                                    If Len(Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjDesc")))) = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                           "D", i + 1, sOriWsName, 0, "SOPL Invt Adj Setup Description")
                                        pf_ImportInvtAdjGrpExcelValidation = False
                                    End If

                                End If

                            Next
                        End If
                    End With
                End If

            End With
        Catch ex As Exception
            pf_ImportInvtAdjGrpExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Second pass, reached only when the first logged nothing. Checks each row against the
    ''' database and against rows already accepted in this run, and adds accepted rows to the main
    ''' and detail tables. Each later check runs only while blnValid is True, so a row gets at most
    ''' one entry from the four group checks. A group not yet in the database keeps an empty
    ''' Fin_SOPLInvtAdjGrp_Code, which later selects insert over update.
    ''' </summary>
    Private Function gf_ValidatedImportInvtAdjGrpExcel(ByRef lExcelDataset As DataSet, _
                                                      ByRef tblErrorLog As DataTable, _
                                                      ByRef sOriWsName As String, _
                                                      ByRef dtblInvtAdjGrpMain As DataTable, _
                                                      ByRef dtblInvtAdjGrpDetail As DataTable) As Boolean
        Try

            Dim blnValid As Boolean
            Dim sFin_SOPLInvtAdjGrp_Code As String
            Dim sFin_SOPLInvtAdj_Code As String
            Dim sFin_OpenInvt_COA_Code, sFin_CloseInvt_COA_Code As String
            Dim str As String

            gf_ValidatedImportInvtAdjGrpExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer
                            For i = 0 To .Rows.Count() - 1

                                blnValid = True

                                ' Reset for every row so a Fin code found for an earlier row
                                ' cannot carry over when this row's lookups find nothing.
                                sFin_SOPLInvtAdjGrp_Code = ""
                                sFin_SOPLInvtAdj_Code = ""
                                sFin_OpenInvt_COA_Code = ""
                                sFin_CloseInvt_COA_Code = ""


                                ' Look up whether SOPLInvtAdjGrpCode already exists in the database
                                Call gf_ValidatedInvtAdjGrpCode(Trim(.Rows(i).Item("SOPLInvtAdjGrpCode")), _
                                                     Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc")), _
                                                     sFin_SOPLInvtAdjGrp_Code)

                                ' Only a group not found by exact code and description needs the
                                ' duplicate checks; an exact match is an existing group that this
                                ' row joins.
                                If sFin_SOPLInvtAdjGrp_Code = "" Then

                                    '   Check that if SOPLInvtAdjGrpCode was duplicated 
                                    If gf_ValidatedInvtAdjGrpCodeDuplicated(Trim(.Rows(i).Item("SOPLInvtAdjGrpCode")), _
                                        Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc"))) = True Then
                                        ' The code already exists in the database under another
                                        ' description, so the row would clash with it.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                         "A", i + 1, sOriWsName,
                                                                                         12, "SOPL Invt Adj Setup Grouping")
                                        gf_ValidatedImportInvtAdjGrpExcel = False
                                        blnValid = False
                                    End If

                                End If

                                If blnValid Then
                                    '   Check that if SOPLInvtAdjGrpDesc was duplicated 
                                    If sFin_SOPLInvtAdjGrp_Code = "" Then
                                        ' Mirror of the check above: the description already
                                        ' belongs to another code in the database.
                                        If gf_ValidatedInvtAdjGrpCodeDescDuplicated(Trim(.Rows(i).Item("SOPLInvtAdjGrpCode")), _
                                            Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc"))) = True Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                             "B", i + 1, sOriWsName, 13, "SOPL Invt Adj Setup Grouping")
                                            gf_ValidatedImportInvtAdjGrpExcel = False
                                            blnValid = False
                                        End If
                                    End If
                                End If

                                If blnValid Then

                                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                    'Check the same code with another description in dtblInvtAdjGrpMain
                                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                    If sFin_SOPLInvtAdjGrp_Code = "" Then

                                        ' Compares with groups accepted from earlier rows of this
                                        ' file. Example: rows 1 and 2 give 'G1'/'Stores', row 3
                                        ' gives 'G1'/'Store'; row 3 finds row 1's main entry and
                                        ' is logged against column A. Single quotes are doubled
                                        ' because the values sit inside quoted DataTable.Select
                                        ' literals.
                                        If dtblInvtAdjGrpMain.Rows.Count > 0 Then

                                            Dim strInvtAdjGrpCode As String
                                            Dim strInvtAdjGrpDesc As String

                                            strInvtAdjGrpCode = Trim(.Rows(i).Item("SOPLInvtAdjGrpCode"))
                                            strInvtAdjGrpCode = strInvtAdjGrpCode.Replace("'", "''")
                                            strInvtAdjGrpDesc = Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc"))
                                            strInvtAdjGrpDesc = strInvtAdjGrpDesc.Replace("'", "''")

                                            Dim DrFinclDatas() As DataRow = dtblInvtAdjGrpMain.Select _
                                                ("SOPLInvtAdjGrpCode = '" & strInvtAdjGrpCode & _
                                                 "' AND SOPLInvtAdjGrpDesc <> '" & strInvtAdjGrpDesc & "'")

                                            If DrFinclDatas.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", i + 1, sOriWsName, 14, "SOPL Invt Adj Setup Grouping")
                                                gf_ValidatedImportInvtAdjGrpExcel = False
                                                blnValid = False
                                            End If

                                        End If

                                    End If

                                End If

                                If blnValid Then

                                    '   Check the same description with another code in dtblInvtAdjGrpMain
                                    If sFin_SOPLInvtAdjGrp_Code = "" Then
                                        If dtblInvtAdjGrpMain.Rows.Count > 0 Then

                                            Dim strInvtAdjGrpCode As String

                                            strInvtAdjGrpCode = Trim(.Rows(i).Item("SOPLInvtAdjGrpCode"))
                                            strInvtAdjGrpCode = strInvtAdjGrpCode.Replace("'", "''")

                                            Dim strInvtAdjGrpDesc As String
                                            strInvtAdjGrpDesc = Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc"))
                                            strInvtAdjGrpDesc = strInvtAdjGrpDesc.Replace("'", "''")

                                            ' Reverse case: after 'G1'/'Stores' has been accepted,
                                            ' a row giving 'G2'/'Stores' is logged against column
                                            ' B.
                                            Dim DrFinclDatas() As DataRow = dtblInvtAdjGrpMain.Select _
                                                ("SOPLInvtAdjGrpCode <> '" & strInvtAdjGrpCode & _
                                                 "' AND SOPLInvtAdjGrpDesc = '" & strInvtAdjGrpDesc & "'")

                                            If DrFinclDatas.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", i + 1, sOriWsName, 15, "SOPL Invt Adj Setup Grouping")
                                                gf_ValidatedImportInvtAdjGrpExcel = False
                                                blnValid = False
                                            End If

                                        End If
                                    End If

                                End If

                                If blnValid Then

                                    '   Check for SOPLInvtAdjCode record existence
                                    If gf_ValidatedInvtAdjSetup(Trim(.Rows(i).Item("SOPLInvtAdjCode")), Trim(.Rows(i).Item("SOPLInvtAdjDesc")), _
                                                                sFin_SOPLInvtAdj_Code, sFin_OpenInvt_COA_Code, sFin_CloseInvt_COA_Code) = False Then
                                        ' The setup must already exist with exactly this code and
                                        ' description; a match also returns its Fin code and its
                                        ' opening and closing COA Fin codes, which the detail row
                                        ' stores. A miss is logged on both C and D because either
                                        ' value could be the one that does not match.
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                       "C", i + 1, sOriWsName, 25, "SOPL Invt Adj Setup")

                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                      "D", i + 1, sOriWsName, 25, "SOPL Invt Adj Setup")

                                        gf_ValidatedImportInvtAdjGrpExcel = False
                                        blnValid = False
                                    End If

                                End If

                                '   Finance Stuff
                                If blnValid Then

                                    '   Check if there are duplicate closing inventory COA code in dtblInvtAdjGrpDetail
                                    If dtblInvtAdjGrpDetail.Rows.Count > 0 Then

                                        Dim strInvtAdjGrpCode As String

                                        strInvtAdjGrpCode = Trim(.Rows(i).Item("SOPLInvtAdjGrpCode"))
                                        strInvtAdjGrpCode = strInvtAdjGrpCode.Replace("'", "''")

                                        Dim strInvtAdjGrpDesc As String
                                        strInvtAdjGrpDesc = Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc"))
                                        strInvtAdjGrpDesc = strInvtAdjGrpDesc.Replace("'", "''")

                                        ' Rejects a second setup whose closing COA Fin code is
                                        ' already used inside the same group in this file.
                                        ' Example: setups A1 and A2 both close to the same COA Fin
                                        ' code; putting both under G1 logs A2's row against column
                                        ' C, while putting A2 under G2 is accepted. Only rows of
                                        ' this file are compared, not details already stored in
                                        ' the database.
                                        Dim DrFinclDatas() As DataRow = _
                                            dtblInvtAdjGrpDetail.Select("SOPLInvtAdjGrpCode = '" & strInvtAdjGrpCode & _
                                                "' AND SOPLInvtAdjGrpDesc = '" & strInvtAdjGrpDesc & _
                                                "' AND Fin_CLoseInv_COA_Code = '" & sFin_CloseInvt_COA_Code & "'")

                                        If DrFinclDatas.Length > 0 Then
                                            str = ""
                                            str = "Duplicated closing inventory COA Code Detected. Each SOPL Invt Adj Setup Grouping setup just allowed single closing inventiry COA Code only"
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, _
                                                                                   "C", i + 1, sOriWsName, 16, str)
                                            gf_ValidatedImportInvtAdjGrpExcel = False
                                            blnValid = False

                                        End If

                                    End If
                                End If

                                If blnValid Then

                                    Dim strInvtAdjGrpCode As String

                                    strInvtAdjGrpCode = Trim(.Rows(i).Item("SOPLInvtAdjGrpCode"))
                                    strInvtAdjGrpCode = strInvtAdjGrpCode.Replace("'", "''")

                                    Dim strInvtAdjGrpDesc As String
                                    strInvtAdjGrpDesc = Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc"))
                                    strInvtAdjGrpDesc = strInvtAdjGrpDesc.Replace("'", "''")

                                    '   Insert the main row only if it is not in dtblInvtAdjGrpMain yet
                                    Dim DrFinclDatas() As DataRow = dtblInvtAdjGrpMain.Select _
                                            ("SOPLInvtAdjGrpCode = '" & strInvtAdjGrpCode &
                                             "' AND SOPLInvtAdjGrpDesc = '" & strInvtAdjGrpDesc & "'")

                                    ' Several rows of one group give one main row but one detail
                                    ' row each: rows G1/A1 and G1/A2 produce one main row and two
                                    ' detail rows.
                                    If DrFinclDatas.Length = 0 Then

                                        Dim drMain As DataRow

                                        drMain = dtblInvtAdjGrpMain.NewRow()
                                        ' Empty for a new group; gf_SaveInvtAdjGrpMain writes the
                                        ' new key into the matching detail rows after the insert.
                                        drMain("Fin_SOPLInvtAdjGrp_Code") = sFin_SOPLInvtAdjGrp_Code
                                        drMain("SOPLInvtAdjGrpCode") = Trim(.Rows(i).Item("SOPLInvtAdjGrpCode"))
                                        drMain("SOPLInvtAdjGrpDesc") = Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc"))
                                        dtblInvtAdjGrpMain.Rows.Add(drMain)

                                    End If

                                    Dim drSub As DataRow
                                    drSub = dtblInvtAdjGrpDetail.NewRow()
                                    drSub("Fin_SOPLInvtAdjGrp_Code") = sFin_SOPLInvtAdjGrp_Code
                                    drSub("SOPLInvtAdjGrpCode") = Trim(.Rows(i).Item("SOPLInvtAdjGrpCode"))
                                    drSub("SOPLInvtAdjGrpDesc") = Trim(.Rows(i).Item("SOPLInvtAdjGrpDesc"))
                                    drSub("Fin_SOPLInvtAdj_Code") = sFin_SOPLInvtAdj_Code
                                    drSub("SOPLInvtAdjCode") = Trim(.Rows(i).Item("SOPLInvtAdjCode"))
                                    drSub("SOPLInvtAdjDesc") = Trim(.Rows(i).Item("SOPLInvtAdjDesc"))
                                    drSub("Fin_OpenInv_COA_Code") = sFin_OpenInvt_COA_Code
                                    drSub("Fin_CLoseInv_COA_Code") = sFin_CloseInvt_COA_Code
                                    dtblInvtAdjGrpDetail.Rows.Add(drSub)

                                End If

                            Next i

                        End If
                    End With
                End If

            End With


            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportInvtAdjGrpExcel = False
        End Try

    End Function


    ''' <summary>
    ''' Sets sFin_SOPLInvtAdjGrp_Code when the current group already has a row with exactly this
    ''' code and description; otherwise the value stays as the caller set it. The caller reads only
    ''' that value and ignores the Boolean, so an empty string there is what marks a new group.
    ''' Single quotes are doubled because the values go inside quoted SQL literals; a failed query
    ''' reads as not found.
    ''' </summary>
    Private Function gf_ValidatedInvtAdjGrpCode(ByRef sCode As String, _
                                               ByRef sDesc As String, _
                                               ByRef sFin_SOPLInvtAdjGrp_Code As String) As Boolean
        '   Purpose:        To look up the existing grouping by Code and Description
        '   Parameter:      Code - SOPLInvtAdjGrpCode
        '                   Desc - SOPLInvtAdjGrpDesc
        '                   Fin_SOPLInvtAdjGrp_Code - returns the Fin_SOPLInvtAdjGrp_Code found
        '   Return:         True - record found, False - record not found
        '   History:        Created Date: 21 Nov 2008 
        Try

            gf_ValidatedInvtAdjGrpCode = False

            Dim strSql As String
            strSql = ""
            Dim dsTemp As New DataSet
            Dim strCode As String
            Dim strDesc As String

            strCode = sCode
            strCode = strCode.Replace("'", "''")

            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            strSql = _
                      "SELECT Fin_SOPLInvtAdjGrp_Code FROM M_SOPLInvtAdj_Grp_Main " & _
                      "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId() & _
                      "' AND Code = '" & strCode & _
                      "' AND Description = '" & strDesc & "'"

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSql)

            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_SOPLInvtAdjGrp_Code = .Rows(0).Item("Fin_SOPLInvtAdjGrp_Code")
                            gf_ValidatedInvtAdjGrpCode = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedInvtAdjGrpCode = False
        End Try
    End Function

    ''' <summary>
    ''' Looks in the current group for a row with this code and any other description. A failed
    ''' query counts as no duplicate.
    ''' </summary>
    Private Function gf_ValidatedInvtAdjGrpCodeDuplicated(ByRef sCode As String, _
                                               ByRef sDesc As String) As Boolean
        '   Purpose:        To check if the Code already exists with another Description
        '   Parameter:      Code - SOPLInvtAdjGrpCode
        '                   Desc - SOPLInvtAdjGrpDesc
        '   Return:         True - duplicated, False - not duplicated
        '   History:        Created Date: 21 Nov 2008 
        Try

            gf_ValidatedInvtAdjGrpCodeDuplicated = False

            Dim strSql As String
            strSql = ""
            Dim dsTemp As New DataSet
            Dim strCode As String
            Dim strDesc As String

            strCode = sCode
            strCode = strCode.Replace("'", "''")

            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            strSql = _
                      "SELECT * FROM M_SOPLInvtAdj_Grp_Main " & _
                      "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId() & _
                      "' AND Code = '" & strCode & _
                      "' AND       Description <> '" & strDesc & "'"

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSql)

            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedInvtAdjGrpCodeDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedInvtAdjGrpCodeDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Same query shape as the code check with the comparisons swapped: same description, different
    ''' code.
    ''' </summary>
    Private Function gf_ValidatedInvtAdjGrpCodeDescDuplicated(ByRef sCode As String, _
                                               ByRef sDesc As String) As Boolean
        '   Purpose:        To check if the Description already exists with another Code
        '   Parameter:      Code - SOPLInvtAdjGrpCode
        '                   Desc - SOPLInvtAdjGrpDesc
        '   Return:         True - duplicated, False - not duplicated
        '   History:        Created Date: 21 Nov 2008 
        Try

            gf_ValidatedInvtAdjGrpCodeDescDuplicated = False

            Dim strSql As String
            strSql = ""
            Dim dsTemp As New DataSet
            Dim strCode As String
            Dim strDesc As String

            strCode = sCode
            strCode = strCode.Replace("'", "''")

            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            strSql = _
                      "SELECT * FROM M_SOPLInvtAdj_Grp_Main " & _
                      "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId() & _
                      "' AND Code <> '" & strCode & _
                      "' AND       Description = '" & strDesc & "'"

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSql)

            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedInvtAdjGrpCodeDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedInvtAdjGrpCodeDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the setup by exact code and description in the current group and returns its three
    ''' Fin codes through the ByRef arguments. If one of those columns came back NULL, assigning it
    ''' to a String would throw, and the Catch would report the setup as not found.
    ''' </summary>
    Private Function gf_ValidatedInvtAdjSetup(ByRef sCode As String, _
                                               ByRef sDesc As String, _
                                               ByRef sFin_SOPLInvtAdj_Code As String, _
                                               ByRef sFin_OpenInv_COA_Code As String, _
                                               ByRef sFin_CLoseInv_COA_Code As String) As Boolean
        '   Purpose:        To look up the existing SOPL Invt Adj Setup by Code and Description
        '   Parameter:      Code - SOPLInvtAdjCode
        '                   Desc - SOPLInvtAdjDesc
        '                   Fin_SOPLInvtAdj_Code - Fin_SOPLInvtAdj_Code
        '                   Fin_OpenInv_COA_Code - Fin_OpenInv_COA_Code
        '                   Fin_CLoseInv_COA_Code - Fin_CloseInv_COA_Code
        '   Return:         True - record found, False - record not found
        '   History:        Created Date: 21 Nov 2008 
        Try

            gf_ValidatedInvtAdjSetup = False

            Dim strSql As String
            strSql = ""
            Dim dsTemp As New DataSet
            Dim strCode As String
            Dim strDesc As String

            strCode = sCode
            strCode = strCode.Replace("'", "''")

            strDesc = sDesc
            strDesc = strDesc.Replace("'", "''")

            strSql = _
                      "SELECT Fin_SOPLInvtAdj_Code, Fin_OpenInv_COA_Code, Fin_CloseInv_COA_Code FROM M_SOPLInvtAdj " & _
                      "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId() & _
                      "' AND Code = '" & strCode & _
                      "' AND Description = '" & strDesc & "'"

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSql)

            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_SOPLInvtAdj_Code = .Rows(0).Item("Fin_SOPLInvtAdj_Code")
                            sFin_OpenInv_COA_Code = .Rows(0).Item("Fin_OpenInv_COA_Code")
                            sFin_CLoseInv_COA_Code = .Rows(0).Item("Fin_CloseInv_COA_Code")
                            gf_ValidatedInvtAdjSetup = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedInvtAdjSetup = False
        End Try
    End Function

    ''' <summary>
    ''' Writes every accepted group and its setups. An empty Fin code means insert: the insert
    ''' procedure returns the new key in an output parameter, which is then stamped onto that
    ''' group's detail rows. A non-empty Fin code means update: the group's detail rows are deleted
    ''' first and the group goes through the update procedure. Each group writes an audit record
    ''' before its procedure and its details right after; any failure returns False at once so the
    ''' caller rolls back.
    ''' </summary>
    Private Function gf_SaveInvtAdjGrpMain(ByRef dtblInvtAdjGrpMain As DataTable, _
                                         ByRef dtblInvtAdjGrpDetail As DataTable) As Boolean

        '   Purpose:        Insert Main data into M_SOPLInvtAdj_Grp_Main table
        '   Return:         True - save successful, False - save failure
        Try

            gf_SaveInvtAdjGrpMain = True

            Dim strSQL As String, _
                strOutFin_SOPLInvtAdjGrpCode As String, _
                strPrevCode As String = "", strActionType As String = "", _
                strPrevDesc As String = ""

            ' prmGrp, prmCode and prmDesc are built once and given new values per row; prmFin_Code
            ' is rebuilt per row because its name and direction differ between the insert and
            ' update procedures.
            Dim prmGrp As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmCode As New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim prmDesc As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim prmFin_Code As New SqlClient.SqlParameter("@Fin_SOPLInvtAdjGrp_ReturnCode", SqlDbType.Int)

            With dtblInvtAdjGrpMain
                If .Rows.Count > 0 Then

                    Dim i As Integer

                    For i = 0 To .Rows.Count - 1

                        ' A row whose Fin code is '' takes the insert branch.
                        strOutFin_SOPLInvtAdjGrpCode = clsExtended.IsDBStrNull(.Rows(i).Item("Fin_SOPLInvtAdjGrp_Code"))
                        strPrevDesc = ""

                        If strOutFin_SOPLInvtAdjGrpCode = "" Then
                            strSQL = "Finproc_M_SOPLInvtAdj_Grp_MainInsert"

                            prmFin_Code = New SqlClient.SqlParameter("@Fin_SOPLInvtAdjGrp_ReturnCode", SqlDbType.Int)
                            prmFin_Code.Direction = ParameterDirection.Output
                            prmFin_Code.Value = ""
                            prmFin_Code.Value = 0

                            strActionType = "Insert"

                        Else
                            ' Reads the code stored under this Fin code so the audit note can
                            ' record a rename; strPrevDesc stays empty when the code is unchanged.
                            strPrevCode = gf_RetrieveRecord(strOutFin_SOPLInvtAdjGrpCode)

                            If strPrevCode <> Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpCode"))) Then
                                strPrevDesc = "Code has been change from """ & strPrevCode & """ to """ & Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpCode"))) & """"
                            End If

                            strSQL = "Finproc_M_SOPLInvtAdj_Grp_MainUpdate"

                            prmFin_Code = New SqlClient.SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
                            prmFin_Code.Value = strOutFin_SOPLInvtAdjGrpCode

                            ' Clears the group's stored detail rows before the update, so the
                            ' details inserted below replace the old ones instead of adding to
                            ' them.
                            If gf_DeleteRecord(strOutFin_SOPLInvtAdjGrpCode) = False Then
                                gf_SaveInvtAdjGrpMain = False
                                Exit Function
                            End If

                            strActionType = "Update"

                        End If

                        ' GroupId scopes each insert and update to the current group, as it scopes
                        ' the lookups.
                        prmGrp.Value = FMergeBusiness.clsData.GroupId()
                        prmCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpCode")))
                        prmDesc.Value = Trim(clsExtended.IsDBStrNull(.Rows(i).Item("SOPLInvtAdjGrpDesc")))

                        ' One audit entry per group with its code, the rename note if any, and
                        ' Insert or Update.
                        If gf_AuditTrialInsert("M_SOPLInvtAdj_Grp", "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", strPrevDesc, strActionType, True, "") = False Then
                            gf_SaveInvtAdjGrpMain = False
                            Exit Function
                        End If

                        ' A return of 0 is taken as failure and ends the save; the caller then
                        ' rolls the transaction back.
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                                    New SqlClient.SqlParameter() {prmGrp, prmCode, prmDesc, prmFin_Code}) = 0 Then

                            gf_SaveInvtAdjGrpMain = False
                            Exit Function
                            
                        End If

                        If strOutFin_SOPLInvtAdjGrpCode = "" Then

                            ' After an insert the output parameter holds the new key. Without the
                            ' stamping below, the Select in pf_SaveInvtAdjGrpDetail would find no
                            ' rows for the new key and the group would be saved with no setups.
                            If clsExtended.IsDBStrNull(prmFin_Code.Value) <> "" Then

                                Dim strDescTemp As String
                                strDescTemp = prmCode.Value
                                strDescTemp = strDescTemp.Replace("'", "''")

                                If dtblInvtAdjGrpDetail Is Nothing = False Then
                                    If dtblInvtAdjGrpDetail.Rows.Count > 0 Then

                                        ' Matched on code alone: the second pass rejects a new
                                        ' code that comes with two descriptions, so the code
                                        ' identifies one group among the rows still marked ''.
                                        Dim DrFinclDatas() As DataRow = dtblInvtAdjGrpDetail.Select("Fin_SOPLInvtAdjGrp_Code = '' AND SOPLInvtAdjGrpCode = '" & strDescTemp & "'")
                                        If DrFinclDatas.Length > 0 Then
                                            Dim j As Integer
                                            For j = 0 To DrFinclDatas.Length - 1
                                                DrFinclDatas(j).Item("Fin_SOPLInvtAdjGrp_Code") = prmFin_Code.Value
                                            Next j
                                        End If

                                    End If
                                End If

                            End If
                        End If

                        ' IIf picks the new key for an insert and the stored key for an update;
                        ' pf_SaveInvtAdjGrpDetail selects detail rows by that value, so the
                        ' stamping above must come first.
                        If pf_SaveInvtAdjGrpDetail(IIf(strOutFin_SOPLInvtAdjGrpCode = "", prmFin_Code.Value, _
                            strOutFin_SOPLInvtAdjGrpCode), dtblInvtAdjGrpDetail) = False Then

                            gf_SaveInvtAdjGrpMain = False
                            Exit Function

                        End If
                    Next i
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            gf_SaveInvtAdjGrpMain = False
        End Try

    End Function

    ''' <summary>
    ''' Returns the trimmed Code stored for this Fin code in the current group, or '' when no row is
    ''' found or the query fails.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        '   Purpose:        To retrieve the grouping code based on the Main primary key value
        '   Parameter:      sFinCode - Fin_SOPLInvtAdjGrp_Code
        '   Return:         strCode = SOPLInvtAdjGrpCode
        '   History:        Created Date: 21 Nov 2008 
        Try

            gf_RetrieveRecord = ""

            Dim strSql As String
            Dim dsTemp As New DataSet

            strSql = _
                "SELECT Code FROM M_SOPLInvtAdj_Grp_Main " & _
                "WITH (NOLOCK) WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId() & _
                "' AND Fin_SOPLInvtAdjGrp_Code = '" & sFinCode & "'"

            dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSql)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0).Item("Code"))

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try

    End Function

    ''' <summary>
    ''' Runs the detail delete procedure for one group. Its outcome is not inspected, so only an
    ''' exception makes the result False. An empty Fin code runs nothing and leaves the result at
    ''' its default of False; gf_SaveInvtAdjGrpMain calls it only with a non-empty code.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String) As Boolean
        '   Purpose:        Delete record from M_SOPLInvtAdj_Grp_Detail table
        '   Parameters:     sFinCode - Fin_SOPLInvtAdjGrp_Code
        '   Return:         True - delete successful, False - delete failure
        '   History:        Created Date: 21 Nov 2008 
        Try
            If sFinCode = "" Then

            Else
                'Delete all related record from M_SOPLInvtAdj_Grp_Detail table
                Dim prmFinCode As New SqlClient.SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
                prmFinCode.Value = sFinCode

                Dim strSql As String = "Finproc_M_SOPLInvtAdj_Grp_Detail_Delete"

                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSql, New SqlClient.SqlParameter() {prmFinCode})

                gf_DeleteRecord = True
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

            gf_DeleteRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail link for each detail row carrying sFinCode, reusing the same two
    ''' parameters with new values each time. The procedure's return value is not checked, so only
    ''' an exception, which is reported first, makes the result False. With no matching rows nothing
    ''' is inserted and the result stays True.
    ''' </summary>
    Private Function pf_SaveInvtAdjGrpDetail(ByRef sFinCode As String, _
                                           ByRef dtblInvtAdjGrpDetail As DataTable) As Boolean

        '   Purpose:        Insert data into M_SOPLInvtAdj_Grp_Detail table
        '   Parameters:     sFinCode - Fin_SOPLInvtAdjGrp_Code
        '                   dtblInvtAdjGrpDetail - temporary data table to update database
        '   Return:         True - save successful, False - save failure
        '   History:        Created Date: 21 Nov 2008 

        Dim DrFinclDatas() As DataRow
        Dim strSql As String
        Dim prmFinCode As SqlClient.SqlParameter
        Dim prmSubFinCode As SqlClient.SqlParameter

        Try

            pf_SaveInvtAdjGrpDetail = True

            strSql = "Finproc_M_SOPLInvtAdj_Grp_DetailInsert"

            prmFinCode = New SqlClient.SqlParameter("@Fin_SOPLInvtAdjGrp_Code", SqlDbType.Int)
            prmSubFinCode = New SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)

            ' Select compares the string column with the key as text, so it finds only rows whose
            ' stored key has exactly the same text, as written by the stamping step or read from
            ' the database.
            DrFinclDatas = dtblInvtAdjGrpDetail.Select("Fin_SOPLInvtAdjGrp_Code = '" & sFinCode & "'")

            If DrFinclDatas.Length > 0 Then

                Dim i As Integer
                For i = 0 To DrFinclDatas.Length - 1
                    prmFinCode.Value = sFinCode
                    prmSubFinCode.Value = Trim(clsExtended.IsDBStrNull(DrFinclDatas(i).Item("Fin_SOPLInvtAdj_Code")))

                    FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                        strSql, New SqlClient.SqlParameter() {prmFinCode, prmSubFinCode})

                Next
            End If

        Catch ex As Exception
            pf_SaveInvtAdjGrpDetail = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Exports the grouping and the setup list to an .xls file in the chosen folder. The name
    ''' defaults to 'SOPL Invt Adj Setup Grouping (&lt;group name&gt;)' when the default box is
    ''' ticked or the name is blank, and an existing file is replaced only if the user confirms. The
    ''' export tables are refilled, rendered through the report, the sheets renamed, then an audit
    ''' record written; a failure at any step returns False with a message.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, _
                                             ByRef txtFileName As FMerge_TextBox, _
                                             ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                             ByRef sFormName As String _
                                             ) As Boolean
        Dim drResult As DialogResult
        Dim strRptVWForm As Microsoft.Reporting.WinForms.ReportViewer
        Dim strRptName As String
        Dim strSPName As String
        Dim pStrExportPath As String
        Dim pStrFileName As String
        Dim pStrGroupDesc As String

        Try

            gf_ExportTemplate = True
            '   Assign the export path and file name
            pStrExportPath = txtDefaultLoc.Text.Trim

            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                pStrFileName = "SOPL Invt Adj Setup Grouping" & " (" & FMergeBusiness.clsData.GroupName & ")"
            Else
                pStrFileName = txtFileName.Text.Trim
            End If

            Call FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(pStrFileName)

            '   Validate the excel is existing
            If System.IO.File.Exists(pStrExportPath & "\" & pStrFileName & ".xls") = True Then
                ' Any answer other than Yes cancels before the export tables are touched.
                drResult = gclsError.gf_DialogResult("OverWriteExcel")

                If drResult <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function

                End If

            End If

            ' The columns are rebuilt before loading, so a second export from the same instance
            ' starts from empty tables.
            Call gf_ClearDatatable()

            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            pStrGroupDesc = ""

            strRptVWForm = New Microsoft.Reporting.WinForms.ReportViewer()

            strRptName = "SOPLInvtAdjGrpAutomation.rdlc"
            strSPName = "DS_Temp_Rpt_QuanliyingSummary"

            ' Renders lDSExport through SOPLInvtAdjGrpAutomation.rdlc to the target folder and
            ' file name; gf_ChangeWorksheetName then expects to find sheets named Sheet1 and
            ' Sheet2 in that file.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, strRptVWForm, lDSExport, "InvtAdj_Grp_Automation", strSPName, strRptName, pStrFileName, "ABC", pStrGroupDesc, pStrExportPath, "")

            Call gf_ChangeWorksheetName(pStrExportPath, pStrFileName)

            '   log into audit trail  
            If gf_AuditTrialInsert(sFormName, _
                    pStrExportPath, pStrFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function

            End If


        Catch ex As Exception
            Dim strErrMsg As String
            strErrMsg = ex.Message

            ' Replaces the file-in-use message with a shorter one; both phrases must match, so
            ' other IO errors keep their own text. Exceptions rethrown by gf_ChangeWorksheetName
            ' also arrive here.
            If strErrMsg.Contains("The process cannot access the file") And strErrMsg.Contains("because it is being used by another process") Then
                strErrMsg = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)

            gf_ExportTemplate = False
        End Try

    End Function

    ''' <summary>
    ''' Empties both export tables and rebuilds their columns; the columns must exist before
    ''' gf_InitializeExportDataTable adds rows by column name. Rows are cleared before columns, and
    ''' errors are ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        '   Purprose: To clear all the rows and columns for the working data tables
        '   Date    : 19 Nov 2008

        Try

            'Main

            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportInvtAdjList.Rows.Clear()
            dtExportInvtAdjList.Columns.Clear()

            With dtExportMain
                .Columns.Add("Fin_SOPLInvtAdjGrp_Code", Type.GetType("System.String"))
                .Columns.Add("SOPLInvtAdjGrpCode", Type.GetType("System.String"))
                .Columns.Add("SOPLInvtAdjGrpDesc", Type.GetType("System.String"))
                .Columns.Add("Fin_SOPLInvtAdj_Code", Type.GetType("System.String"))
                .Columns.Add("SOPLInvtAdjCode", Type.GetType("System.String"))
                .Columns.Add("SOPLInvtAdjDesc", Type.GetType("System.String"))
            End With


            With dtExportInvtAdjList
                .Columns.Add("Fin_SOPLInvtAdj_Code", Type.GetType("System.String"))
                .Columns.Add("SOPLInvtAdjCode", Type.GetType("System.String"))
                .Columns.Add("SOPLInvtAdjDesc", Type.GetType("System.String"))
                .Columns.Add("Fin_OpenInv_COA_Code", Type.GetType("System.String"))
                .Columns.Add("OpenCOACode", Type.GetType("System.String"))
                .Columns.Add("OpenCOA", Type.GetType("System.String"))
                .Columns.Add("Fin_CLoseInv_COA_Code", Type.GetType("System.String"))
                .Columns.Add("CloseCOACode", Type.GetType("System.String"))
                .Columns.Add("CloseCOA", Type.GetType("System.String"))
            End With


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Loads the two export tables for the current group: dtExportMain holds one row per group and
    ''' linked setup, sorted by group code then setup code, and dtExportInvtAdjList holds each setup
    ''' with its opening and closing COA codes and descriptions, sorted by setup code. Both queries
    ''' use inner joins, so a group with no details, or a setup whose opening or closing COA has no
    ''' M_COA_LevelFour row, is left out. An error is reported and returns False, which stops the
    ''' export.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Try

            gf_InitializeExportDataTable = True

            Dim strSQL As String
            Dim dsTemp As New DataSet
            strSQL = ""

            strSQL = "SELECT A.Fin_SOPLInvtAdjGrp_Code, A.Code AS SOPLInvtAdjGrpCode, " & _
                    "A.Description AS SOPLInvtAdjGrpDesc, " & _
                    "       C.Fin_SOPLInvtAdj_Code, C.Code AS SOPLInvtAdjCode, " & _
                    "C.Description AS SOPLInvtAdjDesc " & _
                    "FROM M_SOPLInvtAdj_Grp_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_SOPLInvtAdj_Grp_Detail B WITH (NOLOCK) " & _
                    "ON      A.Fin_SOPLInvtAdjGrp_Code = B.Fin_SOPLInvtAdjGrp_Code " & _
                    "     INNER JOIN M_SOPLInvtAdj C WITH (NOLOCK) " & _
                    "ON B.Fin_SOPLInvtAdj_Code = C.Fin_SOPLInvtAdj_Code WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId() & _
                    "' ORDER BY A.Code, C.Code"

            dsTemp = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQL)

            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            Dim i As Integer
                            Dim drCOAChart As DataRow

                            For i = 0 To .Rows.Count - 1

                                drCOAChart = dtExportMain.NewRow()
                                drCOAChart("Fin_SOPLInvtAdjGrp_Code") = .Rows(i).Item("Fin_SOPLInvtAdjGrp_Code")
                                drCOAChart("SOPLInvtAdjGrpCode") = .Rows(i).Item("SOPLInvtAdjGrpCode")
                                drCOAChart("SOPLInvtAdjGrpDesc") = .Rows(i).Item("SOPLInvtAdjGrpDesc")
                                drCOAChart("Fin_SOPLInvtAdj_Code") = .Rows(i).Item("Fin_SOPLInvtAdj_Code")
                                drCOAChart("SOPLInvtAdjCode") = .Rows(i).Item("SOPLInvtAdjCode")
                                drCOAChart("SOPLInvtAdjDesc") = .Rows(i).Item("SOPLInvtAdjDesc")
                                dtExportMain.Rows.Add(drCOAChart)

                            Next i

                        End If
                    End With
                End If
            End With

            strSQL = "SELECT Fin_SOPLInvtAdj_Code, Code, " & _
                    "A.Description, Fin_OpenInv_COA_Code, B.COA_Code AS OpenCOACode, " & _
                    "       B.Description AS OpenCOA, Fin_CLoseInv_COA_Code, " & _
                    "C.COA_Code AS CloseCOACode, C.Description AS CloseCOA " & _
                    "FROM M_SOPLInvtAdj A WITH (NOLOCK) " & _
                    "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) " & _
                    "ON      A.Fin_OpenInv_COA_Code = B.Fin_COA_COde " & _
                    "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) " & _
                    "ON A.Fin_CLoseInv_COA_Code = C.Fin_COA_Code WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId() & _
                    "' ORDER BY Code"

            dsTemp.Dispose()
            dsTemp = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSQL)

            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            Dim j As Integer
                            Dim drInvtAdjList As DataRow

                            For j = 0 To .Rows.Count - 1

                                drInvtAdjList = dtExportInvtAdjList.NewRow()
                                drInvtAdjList("Fin_SOPLInvtAdj_Code") = .Rows(j).Item("Fin_SOPLInvtAdj_Code")
                                ' The list query returns plain Code and Description, which are
                                ' copied here into this table's SOPLInvtAdjCode and
                                ' SOPLInvtAdjDesc columns.
                                drInvtAdjList("SOPLInvtAdjCode") = .Rows(j).Item("Code")
                                drInvtAdjList("SOPLInvtAdjDesc") = .Rows(j).Item("Description")
                                drInvtAdjList("Fin_OpenInv_COA_Code") = .Rows(j).Item("Fin_OpenInv_COA_Code")
                                drInvtAdjList("OpenCOACode") = .Rows(j).Item("OpenCOACode")
                                drInvtAdjList("OpenCOA") = .Rows(j).Item("OpenCOA")
                                drInvtAdjList("Fin_CLoseInv_COA_Code") = .Rows(j).Item("Fin_CLoseInv_COA_Code")
                                drInvtAdjList("CloseCOACode") = .Rows(j).Item("CloseCOACode")
                                drInvtAdjList("CloseCOA") = .Rows(j).Item("CloseCOA")
                                dtExportInvtAdjList.Rows.Add(drInvtAdjList)
                            Next j
                        End If
                    End With
                End If
            End With


        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, True)

            gf_InitializeExportDataTable = False

        End Try
    End Function

    ''' <summary>
    ''' Opens the exported workbook in a new Excel instance, renames its sheets to the names the
    ''' import reads, and saves it in place. An exception shuts Excel down and is rethrown, so
    ''' gf_ExportTemplate reports it and skips its audit record.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, _
                                               ByRef strFileName As String) As Boolean
        '   Prupose: To change the Sheet1 and Sheet2 worksheet name as Invt_Adj_Setup_Grp and Invt_Adj_Setup_List
        '   Parameter Used: strExportPath - Excel exported path
        '                   strFileName - Excel exported file name
        '   History: 27 Nov 2008 - Created

        Dim objApp As New Excel.Application
        Dim objBook As Excel.Workbook
        Dim objSheet As Excel.Worksheet, objSheet1 As Excel.Worksheet, objSheet2 As Excel.Worksheet

        Try

            'Open Excel Application and set the sheet to workbook
            objBook = objApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            ' The first sheet takes the name gf_ImportInvtAdjGrp looks for.
            objSheet1 = objBook.Sheets("Sheet1")
            objSheet1.Name = strInvtAdjGrpWSName
            objSheet1.Tab.ColorIndex = 6
            objSheet2 = objBook.Sheets("Sheet2")

            With objSheet2

                'Format Sheet2 to setup listing for SOPL Invt Adj
                .Range("A1", "A1").EntireRow.Delete()
                ' After the first rendered row is deleted, a new row 1 is inserted for the listing
                ' heading and an empty row 2 below it separates the heading from the data.
                .Name = strInvtAdjListWSName
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                'Listing Heading
                .Cells(1, 1) = "SOPL Invt Adj Setup Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()

            End With

            'To activate the Excel sheet and display grid lines
            For Each objSheet In objBook.Worksheets
                ' DisplayGridlines is a property of the window and affects the active sheet, so
                ' each sheet is activated in turn.
                objSheet.Activate()
                objApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Leaves the import sheet active when the workbook is saved.
            objSheet1.Select()

            ' Suppresses Excel's prompts so Save does not wait on a dialog.
            objApp.DisplayAlerts = False
            objBook.Save()

            'To clean up or garbage collecter
            Call gf_KillExcelProcess(objApp, objBook)

        Catch ex As Exception
            objApp.DisplayAlerts = False

            'To clean up or garbage collecter
            Call gf_KillExcelProcess(objApp, objBook)
            Throw
        End Try
    End Function

#Region "Batch"
    ''' <summary>
    ''' Asks gf_ValidateAllowProcessForm whether the current UserGroupId may run the form registered
    ''' as ImpExSOPLInvAdjSetup; its answer replaces the initial True, and an exception yields
    ''' False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try

            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImpExSOPLInvAdjSetup", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try


    End Function
#End Region

End Class
