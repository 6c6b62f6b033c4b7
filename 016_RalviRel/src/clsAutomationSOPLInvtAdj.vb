' Imports SOPL Invt Adj setup records from an Excel workbook into the database, and exports the
' current records as an Excel template. The form passes its own controls into these functions. On
' import, the workbook is first probed through Excel interop, then read into a DataSet and checked
' in two validation passes. Any failures are written to an ErrorList worksheet; otherwise the rows
' are saved one by one through stored procedures, between gf_BeginTrans and a commit or rollback.
' On export, the DataTables held in lDSExport are rebuilt from the database and rendered to an
' .xls file through a report, and the sheets are then renamed and titled through interop. Database
' access, transactions, audit entries and Excel clean-up all come from the inherited base class.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel
Imports FmergeReport.ConvertingRuleSetup
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Each import builds its own local DataTables, so nothing carries over between imports. The helper
''' objects and the export DataSet below live as long as the instance and are reused by every export
''' call.
''' </summary>
Public Class clsAutomationSOPLInvtAdj
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Renders the export report to an Excel file through gf_ExecuteExcel.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Used by the import to find the sheet's last row, remove a previous error sheet, and read the
    ''' sheet into a DataSet.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used by both validation passes to log row errors, and by the import to write the error log
    ''' out as a worksheet.
    ''' </summary>
    Private pclsAutomationEntReference As New clsAutomationEntReference

    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Worksheet that receives row errors. The import deletes any existing copy before validating
    ''' and writes a new one only when a validation pass fails.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' The import requires a sheet with this name, compared case-insensitively. The export gives
    ''' this same name to its first sheet, so a template exported here carries the sheet name the
    ''' import looks for.
    ''' </summary>
    Private strInvtAdjSetupWSName As String = "Invt_Adj_Setup"
    ''' <summary>
    ''' Name given to the second sheet of an exported template, which lists the COA accounts.
    ''' </summary>
    Private strCOAListWSName As String = "COA_List"

    ''' <summary>
    ''' Dataset handed to the report renderer. Its two tables are created by the field initializers
    ''' below, which run in declaration order, so this field must stay above them.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Holds the stored setup records for export. gf_ClearDatatable rebuilds its columns and
    ''' gf_InitializeExportDataTable fills it.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    ''' <summary>
    ''' Holds the COA account list for export, rebuilt and filled the same way as dtExportMain.
    ''' </summary>
    Private dtExportCOAList As DataTable = lDSExport.Tables.Add("dtExportCOAList")

    ''' <summary>
    ''' The five parameterless base overrides have empty bodies. The four Boolean ones therefore
    ''' return False, and gf_RetrieveRecord returns Nothing.
    ''' </summary>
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
    ''' Checks the form inputs before an import or export. The location box must be non-blank in
    ''' both modes. The file name box must be non-blank only when exporting (blnImport False) and
    ''' the default-name box is unchecked. The first failure puts an ErrorProvider marker on that
    ''' control and returns False. Earlier markers are cleared at the start so only the current
    ''' problem shows.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef blnImport As Boolean, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            ' A location of only spaces trims to "" and fails here, before the file-name rule is
            ' looked at.
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Try
            End If

            If blnImport = False Then

                ' With the default-name box ticked, no name is needed. gf_ExportTemplate likewise
                ' builds its own name when the box is ticked or the name is blank.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Try
                End If
            End If
        Catch ex As Exception
            ' Any exception makes the validation fail and is passed to the shared error handler.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole import and returns True only when every step succeeds. The order of steps
    ''' matters. The workbook is first checked through Excel interop: the required sheet must exist,
    ''' the last used row is found, and an old error sheet is removed. Excel is then closed, and
    ''' only after that is the sheet read into dsExcel. The data then pass through header checks,
    ''' field checks, database consistency checks and the reimport guard, and finally a
    ''' transactional save. Each failing step shows a message, resets the progress bar to 0 and
    ''' leaves through Exit Try.
    ''' </summary>
    Public Function gf_ImportSOPLInvtAdjSetup(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef ProgressBar As System.Windows.Forms.ProgressBar, ByRef chkAllowReimport As System.Windows.Forms.CheckBox, ByRef sFormName As String) As Boolean
        Dim xlsapp As Excel.Application = New Excel.ApplicationClass
        Dim xlsWbk As Excel.Workbook
        Dim bInvtAdjSetupSheetExist As Boolean

        Try
            Dim xlsWhs As Excel.Worksheet

            gf_ImportSOPLInvtAdjSetup = True
            Dim dsExcel As New DataSet

            ' The increments below add up to 90 (4+4+12+1+24+1+36+6+1+1), and the bar is set to
            ' 100 on success. Each Application.DoEvents lets the form repaint during the long
            ' steps.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            Dim strExcelFileName As String = txtDefaultLoc.Text.Trim

            'Declare datatable for importing audit trial
            Dim dtblErrorLog As New DataTable '1) For error log of each WS when import failed (clear each time user click import button)
            ' Receives each accepted row. It also serves as the list of earlier accepted rows that
            ' later rows are checked against for duplicates inside the sheet.
            Dim dtblInvAdjSetup As New DataTable '2) For import data into DB

            With dtblErrorLog
                .Columns.Add("ColumnIndex", Type.GetType("System.String"))
                .Columns.Add("RowCode", Type.GetType("System.String"))
                .Columns.Add("OriWorksheet", Type.GetType("System.String"))
                .Columns.Add("ErrorMsg", Type.GetType("System.String"))
            End With

            ' Gives the accepted-rows table its nine columns before the second pass adds rows to
            ' it.
            gf_BuildImportDataTable(dtblInvAdjSetup)

            bInvtAdjSetupSheetExist = False

            'Initialize "validate excel file is open" message
            Dim ls As String = ""

            'Check whether excel file extension is entered, if not, add as xls
            Dim intChar As Integer = 0
            ' The search ignores case. "Setup" becomes "Setup.xls", while "Setup.XLS" and
            ' "Setup.xlsx" are left unchanged because both contain ".xls".
            intChar = strExcelFileName.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intChar = -1 Then
                strExcelFileName = strExcelFileName & ".xls"
            End If

            ' The workbook must not already be open. When it is, ls holds the message that is
            ' shown.
            If gf_ValidateExcelFileIsOpen(strExcelFileName, ls) = False Then
                gclsError.gf_ErrorHandler(ls, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_KillExcelProcess(xlsapp, xlsWbk)
                gf_ImportSOPLInvtAdjSetup = False
                Exit Try
            End If

            ' Stops other programs' DDE requests from being routed to this Excel instance while it
            ' holds the workbook open.
            xlsapp.IgnoreRemoteRequests = True

            xlsWbk = xlsapp.Workbooks.Open(strExcelFileName)

            ' The name comparison ignores case, so a sheet called "INVT_ADJ_SETUP" is also
            ' accepted.
            For Each xlsWhs In xlsWbk.Worksheets
                If xlsWhs.Name.ToLower = strInvtAdjSetupWSName.ToLower Then
                    bInvtAdjSetupSheetExist = True
                End If
            Next

            ' A workbook without the setup sheet is rejected before any data is read, and the
            ' interop instance is released.
            If bInvtAdjSetupSheetExist = False Then
                gclsError.gf_ErrorHandler(("InvalidIncorrectFile"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                gf_KillExcelProcess(xlsapp, xlsWbk)
                gf_ImportSOPLInvtAdjSetup = False
                Exit Try
            End If

            ProgressBar.Increment(4)
            Application.DoEvents()

            'To find last row in opening worksheet
            Dim intLastRow As Integer = 0

            ' The last used row of the setup sheet, later used to bound the range read by
            ' gf_ExcelConnection.
            intLastRow = pclsAutomationCOA.gf_FindLastRow(xlsapp, xlsWbk, xlsWhs, strInvtAdjSetupWSName)

            ' Removes an ErrorList sheet left by an earlier failed run, so that only errors from
            ' this run can appear in the workbook.
            pclsAutomationCOA.gf_DeleteErrorWs(xlsapp, xlsWbk, xlsWhs, strExcelFileName, strErrorWsNme)
            'end extract excel file data connection

            gf_KillExcelProcess(xlsapp, xlsWbk)

            ProgressBar.Increment(4)
            Application.DoEvents()

            ' Passes the sheet name with "$" appended, the last row found above, and column "F" as
            ' the right edge. Columns A to F are the six headers checked next. A failed read
            ' returns False without a message from this function.
            If pclsAutomationCOA.gf_ExcelConnection(strExcelFileName, strInvtAdjSetupWSName & "$", dsExcel, intLastRow, "F") = True Then
                ' When the header captions do not match, the whole file is rejected as the wrong
                ' format.
                If gf_ValidateExcelInvtAdjSetupColumnName(dsExcel) = False Then
                    gclsError.gf_ErrorHandler(("InvalidIncorrectFile"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    gf_ImportSOPLInvtAdjSetup = False
                    Exit Try
                End If
            Else
                ProgressBar.Value = 0
                gf_ImportSOPLInvtAdjSetup = False
                Exit Try
            End If

            ProgressBar.Increment(12)
            Application.DoEvents()

            Dim lRowCount As Integer = 0

            ' A dataset with no tables counts as zero rows.
            With dsExcel
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        lRowCount = .Rows.Count
                    End With
                End If
            End With

            ' An empty sheet stops the import, and the message names the sheet.
            If lRowCount = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strInvtAdjSetupWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportSOPLInvtAdjSetup = False
                Exit Try
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            'Excel validation first & default values assigning
            pf_ImportInvtAdjSetupExcelValidation(dsExcel, dtblErrorLog, strInvtAdjSetupWSName)

            ProgressBar.Increment(24)
            Application.DoEvents()

            ' Field errors stop the import before any database lookup or write. The errors are
            ' written to the ErrorList sheet of the same workbook.
            If dtblErrorLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strExcelFileName, dtblErrorLog, strErrorWsNme, strInvtAdjSetupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportSOPLInvtAdjSetup = False
                Exit Try
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ' The second pass must start from an empty log so that its count reflects only its own
            ' errors.
            dtblErrorLog.Rows.Clear()

            'Excel validation then insert into dtblInvAdjSetup datatable
            gf_ValidatedImportInvtAdjSetupExcel(dsExcel, dtblErrorLog, strInvtAdjSetupWSName, dtblInvAdjSetup)

            ProgressBar.Increment(36)
            Application.DoEvents()

            ' Any error in the second pass also stops the import before anything is saved.
            If dtblErrorLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strExcelFileName, dtblErrorLog, strErrorWsNme, strInvtAdjSetupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_ImportSOPLInvtAdjSetup = False
                Exit Try
            End If

            dtblErrorLog.Rows.Clear()

            ProgressBar.Increment(6)
            Application.DoEvents()

            ' Rows whose code and description already exist were given a non-empty record key in
            ' the second pass. Without the overwrite box, one such row blocks the whole import.
            ' For example, 10 rows with 1 match saves 0 rows. With the box ticked, matched rows
            ' are updated and the others inserted.
            If chkAllowReimport.Checked = False Then
                'continue import but not delete
                'Check whether code exists, if exists, rows may not allow to import
                Dim iRowCount As Integer = 0

                Dim drCopied() As DataRow

                ' '' in the filter is an empty string literal, so this selects every row that
                ' matched a stored record.
                drCopied = dtblInvAdjSetup.Select("Fin_SOPLInvtAdj_Code <> ''")
                iRowCount += drCopied.Length

                If iRowCount > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf & _
                                "Please tick " & Chr(34) & "Overwrite existing records" & Chr(34) & " to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportSOPLInvtAdjSetup = False
                    Exit Try
                End If
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ' From here on, every failure path must roll back. The import-level audit entry, every
            ' per-row audit entry and every row save happen before the commit.
            gf_BeginTrans()

            'Insert audit trial
            If gf_AuditTrialInsert(sFormName, strExcelFileName, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                gf_RollbackTrans()
                gf_ImportSOPLInvtAdjSetup = False
                Exit Try
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ' The save reports its own exceptions. A False result rolls back every row already
            ' written, so the import never leaves a partial save.
            If gf_SaveInvtAdjSetupMain(dtblInvAdjSetup) = False Then
                ProgressBar.Value = 0
                gf_RollbackTrans()
                gf_ImportSOPLInvtAdjSetup = False
                Exit Try
            Else
                gf_CommitTrans()
            End If

            ' The increments only reach 90, so the bar is set to 100 here.
            ProgressBar.Value = 100

            Application.DoEvents()
        Catch ex As Exception
            ' Catches anything the explicit checks did not. It shows the message, releases Excel
            ' and returns False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gf_KillExcelProcess(xlsapp, xlsWbk)
            gf_ImportSOPLInvtAdjSetup = False
        End Try
    End Function

    ''' <summary>
    ''' Builds three groups of string columns: record key, code and description; opening COA key,
    ''' code and description; closing COA key, code and description. The key columns hold database
    ''' keys resolved in the second pass. An empty record key means the row will be inserted rather
    ''' than updated.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblInvtAdjSetup As DataTable)
        'To import data table and save
        With dtblInvtAdjSetup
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
    End Sub

    ''' <summary>
    ''' Checks the captions of the first six columns by position, ignoring case; for example "SOPL
    ''' INVT ADJ SETUP CODE" matches the first one. Every column is checked even after a mismatch.
    ''' Each matching column is renamed to the internal name that the validation passes and the
    ''' accepted-rows table use. A sheet with fewer than six columns throws on Columns(n), which is
    ''' caught as False. A dataset with no tables returns True.
    ''' </summary>
    Private Function gf_ValidateExcelInvtAdjSetupColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelInvtAdjSetupColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'change column name in datatable as table name for import excel
                        If .Columns(0).Caption.ToString.ToLower <> "sopl invt adj setup code" Then
                            gf_ValidateExcelInvtAdjSetupColumnName = False
                        Else
                            .Columns(0).ColumnName = "SOPLInvtAdjCode"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "sopl invt adj setup description" Then
                            gf_ValidateExcelInvtAdjSetupColumnName = False
                        Else
                            .Columns(1).ColumnName = "SOPLInvtAdjDesc"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "opening invt coa code" Then
                            gf_ValidateExcelInvtAdjSetupColumnName = False
                        Else
                            .Columns(2).ColumnName = "OpenCOACode"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "opening invt coa description" Then
                            gf_ValidateExcelInvtAdjSetupColumnName = False
                        Else
                            .Columns(3).ColumnName = "OpenCOA"
                        End If

                        If .Columns(4).Caption.ToString.ToLower <> "closing invt coa code" Then
                            gf_ValidateExcelInvtAdjSetupColumnName = False
                        Else
                            .Columns(4).ColumnName = "CloseCOACode"
                        End If

                        If .Columns(5).Caption.ToString.ToLower <> "closing invt coa description" Then
                            gf_ValidateExcelInvtAdjSetupColumnName = False
                        Else
                            .Columns(5).ColumnName = "CloseCOA"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelInvtAdjSetupColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Checks each row's fields. Column A (code) is required, at most 8 characters after trimming,
    ''' and may contain no spaces. Column B (description) is required, at most 31 characters after
    ''' trimming, and must not start or end with a space. Columns C and D are checked only when A
    ''' and B passed, and E and F only when everything before them passed. Row errors carry iRow + 1
    ''' as the row number. An exception returns False without logging.
    ''' </summary>
    Private Function pf_ImportInvtAdjSetupExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Try
            pf_ImportInvtAdjSetupExcelValidation = True

            Dim bValidRec As Boolean
            Dim iRow As Integer
            Dim sTemp As String = ""

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bValidRec = True

                                '****************************************Column A Code************************************************
                                'Mandatory Field
                                If Trim(IsDBStrNull(.Rows(iRow)("SOPLInvtAdjCode"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, CStr(0), "SOPL Invt Adj Setup Code")
                                    pf_ImportInvtAdjSetupExcelValidation = False
                                    bValidRec = False
                                End If

                                If Trim(IsDBStrNull(.Rows(iRow)("SOPLInvtAdjCode"))) <> "" Then
                                    'CheckField length
                                    If Trim(IsDBStrNull(.Rows(iRow)("SOPLInvtAdjCode"))).Length > 8 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, "1", "8")
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If

                                    'Check whether got blank space in between Code
                                    sTemp = .Rows(iRow)("SOPLInvtAdjCode").ToString
                                    ' Catches spaces anywhere in the raw value, including leading
                                    ' and trailing ones, since sTemp is not trimmed.
                                    If sTemp.Contains(" ") = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, "16", resourcesError.GetString("CodeWithSpace"))
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If
                                End If

                                '****************************************Column B Description************************************************
                                'Mandatory Field
                                If Trim(IsDBStrNull(.Rows(iRow)("SOPLInvtAdjDesc"))).Length = 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, CStr(0), "SOPL Invt Adj Setup Description")
                                    pf_ImportInvtAdjSetupExcelValidation = False
                                    bValidRec = False
                                End If

                                If Trim(IsDBStrNull(.Rows(iRow)("SOPLInvtAdjDesc"))) <> "" Then
                                    'CheckField length
                                    If Trim(IsDBStrNull(.Rows(iRow)("SOPLInvtAdjDesc"))).Length > 31 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, "1", "31")
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If

                                    'check uppercase blank first letter
                                    sTemp = .Rows(iRow)("SOPLInvtAdjDesc").ToString.Substring(0, 1)
                                    If sTemp = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, "2", "SOPL Invt Adj Setup Description")
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If


                                    'check uppercase blank last letter
                                    sTemp = .Rows(iRow)("SOPLInvtAdjDesc").ToString.Substring(.Rows(iRow)("SOPLInvtAdjDesc").ToString.Length - 1, 1)
                                    If sTemp = " " Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, "43", "SOPL Invt Adj Setup Description")
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If
                                End If

                                ' The opening COA columns are checked only for rows whose code and
                                ' description passed, so a row reports at most these two groups of
                                ' errors together.
                                If bValidRec = True Then
                                    '****************************************Column C OpenCOACode************************************************
                                    'Mandatory Field
                                    If Trim(IsDBStrNull(.Rows(iRow)("OpenCOACode"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRow + 1, sOriWsName, CStr(0), "Opening Invt COA Code")
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If

                                    '****************************************Column D OpenCOA************************************************
                                    'Mandatory Field
                                    If Trim(IsDBStrNull(.Rows(iRow)("OpenCOA"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRow + 1, sOriWsName, CStr(0), "Opening Invt COA Description")
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If
                                End If

                                ' The closing COA columns are checked only when every earlier
                                ' check on the row passed.
                                If bValidRec = True Then
                                    '****************************************Column E CloseCOACode************************************************
                                    'Mandatory Field
                                    If Trim(IsDBStrNull(.Rows(iRow)("CloseCOACode"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, CStr(0), "Closing Invt COA Code")
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If

                                    '****************************************Column F CloseCOA************************************************
                                    'Mandatory Field
                                    If Trim(IsDBStrNull(.Rows(iRow)("CloseCOA"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", iRow + 1, sOriWsName, CStr(0), "Closing Invt COA Description")
                                        pf_ImportInvtAdjSetupExcelValidation = False
                                        bValidRec = False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportInvtAdjSetupExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Checks each row against the database and against earlier rows of the sheet, then appends
    ''' accepted rows to dtblInvtAdjSetup. The checks run in order and stop at the row's first
    ''' failure. First the record key is resolved. New records are checked for code and description
    ''' clashes in the database, then in the sheet, then for exact duplicates in the sheet. Next
    ''' both COA pairs are resolved, the two accounts must differ, and neither may play the opposite
    ''' role in another stored record or in an earlier accepted row.
    ''' </summary>
    Private Function gf_ValidatedImportInvtAdjSetupExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef dtblInvtAdjSetup As DataTable) As Boolean
        Try
            gf_ValidatedImportInvtAdjSetupExcel = True

            Dim iRow As Integer
            Dim bValidRec As Boolean
            Dim sFin_SOPLInvtAdj_Code As String, sOpenCOACode As String, sCloseCOACode As String

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                bValidRec = True
                                ' Reset for each row so that keys resolved for the previous row
                                ' cannot carry over.
                                sCloseCOACode = ""
                                sOpenCOACode = ""
                                sFin_SOPLInvtAdj_Code = ""

                                'Retrieve existing SOPL Invt Adj Setup code
                                gf_ValidatedInvtAdjSetupCode(Trim(.Rows(iRow)("SOPLInvtAdjCode")), Trim(.Rows(iRow)("SOPLInvtAdjDesc")), sFin_SOPLInvtAdj_Code)

                                If sFin_SOPLInvtAdj_Code = "" Then
                                    'Duplicate Check for Code 
                                    If gf_ValidatedInvtAdjSetupCodeDuplicated(Trim(.Rows(iRow)("SOPLInvtAdjCode")), Trim(.Rows(iRow)("SOPLInvtAdjDesc"))) = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, "12", "SOPL Invt Adj Setup")
                                        gf_ValidatedImportInvtAdjSetupExcel = False
                                        bValidRec = False
                                    End If
                                End If

                                If bValidRec = True Then
                                    'Combine Validation (because need to combine with Code & Description)
                                    If sFin_SOPLInvtAdj_Code = "" Then
                                        ' New record only: a stored record with the same
                                        ' description under another code is a conflict, logged on
                                        ' column B.
                                        If gf_ValidatedInvtAdjSetupCodeDescDuplicated(Trim(.Rows(iRow)("SOPLInvtAdjCode")), Trim(.Rows(iRow)("SOPLInvtAdjDesc"))) = True Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, "13", "SOPL Invt Adj Setup")
                                            gf_ValidatedImportInvtAdjSetupExcel = False
                                            bValidRec = False
                                        End If
                                    End If
                                End If

                                'Check code or description is same as existing code / description in database
                                If bValidRec = True Then
                                    If sFin_SOPLInvtAdj_Code = "" Then
                                        ' Only earlier accepted rows are compared, so the later
                                        ' row of a clashing pair is the one reported. Example: row
                                        ' 3 "A01"/"Stock" is accepted; row 7 "A01"/"Goods" is then
                                        ' flagged here.
                                        If dtblInvtAdjSetup.Rows.Count > 0 Then
                                            'Duplicate Check As in Description
                                            Dim drCopied() As DataRow, sCode As String, sDesc As String

                                            sCode = Trim(.Rows(iRow)("SOPLInvtAdjCode"))
                                            ' Doubles single quotes so the value stays one literal
                                            ' inside the Select expression; for example "Mgr's"
                                            ' becomes "Mgr''s".
                                            sCode = sCode.Replace("'", "''")
                                            sDesc = Trim(.Rows(iRow)("SOPLInvtAdjDesc"))
                                            sDesc = sDesc.Replace("'", "''")

                                            drCopied = dtblInvtAdjSetup.Select("SOPLInvtAdjCode = '" & sCode & "' AND SOPLInvtAdjDesc <> '" & sDesc & "'")

                                            If drCopied.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, "14", "SOPL Invt Adj Setup")
                                                gf_ValidatedImportInvtAdjSetupExcel = False
                                                bValidRec = False
                                            End If
                                        End If
                                    End If
                                End If

                                If bValidRec = True Then
                                    If sFin_SOPLInvtAdj_Code = "" Then
                                        If dtblInvtAdjSetup.Rows.Count > 0 Then
                                            'Duplicate Check As in Description
                                            Dim drCopied() As DataRow, sCode As String, sDesc As String

                                            sCode = Trim(.Rows(iRow)("SOPLInvtAdjCode"))
                                            sCode = sCode.Replace("'", "''")
                                            sDesc = Trim(.Rows(iRow)("SOPLInvtAdjDesc"))
                                            sDesc = sDesc.Replace("'", "''")

                                            ' The reverse of the check above: an earlier accepted
                                            ' row with the same description under another code
                                            ' flags this row on column B.
                                            drCopied = dtblInvtAdjSetup.Select("SOPLInvtAdjCode <> '" & sCode & "' AND SOPLInvtAdjDesc = '" & sDesc & "'")

                                            If drCopied.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", iRow + 1, sOriWsName, "15", "SOPL Invt Adj Setup")
                                                gf_ValidatedImportInvtAdjSetupExcel = False
                                                bValidRec = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' Applies to updates as well as new records. A row repeating an
                                ' earlier accepted code and description pair exactly is flagged on
                                ' column A.
                                If bValidRec = True Then
                                    'Duplicate Check for Code & Description within the worksheet
                                    If dtblInvtAdjSetup.Rows.Count > 0 Then
                                        Dim drCopied() As DataRow, sCode As String, sDesc As String

                                        sCode = Trim(.Rows(iRow)("SOPLInvtAdjCode"))
                                        sCode = sCode.Replace("'", "''")
                                        sDesc = Trim(.Rows(iRow)("SOPLInvtAdjDesc"))
                                        sDesc = sDesc.Replace("'", "''")

                                        drCopied = dtblInvtAdjSetup.Select("SOPLInvtAdjCode = '" & sCode & "' AND SOPLInvtAdjDesc = '" & sDesc & "'")

                                        If drCopied.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iRow + 1, sOriWsName, "5", "SOPL Invt Adj Setup Code")
                                            gf_ValidatedImportInvtAdjSetupExcel = False
                                            bValidRec = False
                                        End If
                                    End If
                                End If

                                'Validate Opening COA Code
                                If bValidRec = True Then
                                    ' The code and description are looked up as one pair, so a
                                    ' failure marks both cells. On success sOpenCOACode holds the
                                    ' account's key.
                                    If gf_ValidatedCOA(Trim(.Rows(iRow)("OpenCOACode")), Trim(.Rows(iRow)("OpenCOA")), sOpenCOACode) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRow + 1, sOriWsName, "69", "Opening Inventories COA")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", iRow + 1, sOriWsName, "69", "Opening Inventories COA")
                                        gf_ValidatedImportInvtAdjSetupExcel = False
                                        bValidRec = False
                                    End If
                                End If

                                'Validate Closing COA Code
                                If bValidRec = True Then
                                    ' The same pair lookup for the closing account, marking
                                    ' columns E and F on failure.
                                    If gf_ValidatedCOA(Trim(.Rows(iRow)("CloseCOACode")), Trim(.Rows(iRow)("CloseCOA")), sCloseCOACode) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, "69", "Closing Inventories COA")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "F", iRow + 1, sOriWsName, "69", "Closing Inventories COA")
                                        gf_ValidatedImportInvtAdjSetupExcel = False
                                        bValidRec = False
                                    End If
                                End If

                                If bValidRec = True Then
                                    ' Compares the resolved keys, so both columns pointing at the
                                    ' same account are flagged on column E.
                                    If sOpenCOACode = sCloseCOACode Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, "6", "OpenSameCloseInv")
                                        gf_ValidatedImportInvtAdjSetupExcel = False
                                        bValidRec = False
                                    End If
                                End If

                                If bValidRec = True Then
                                    'Validate Open COA code cannot be other SOPL Invt Adj Setup Closing Inventories COA code
                                    If gf_ValidatedCOAInv(0, sOpenCOACode, sFin_SOPLInvtAdj_Code) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRow + 1, sOriWsName, "6", "openInvCOAErr")
                                        gf_ValidatedImportInvtAdjSetupExcel = False
                                        bValidRec = False
                                    End If
                                End If

                                If bValidRec = True Then
                                    If dtblInvtAdjSetup.Rows.Count > 0 Then
                                        Dim drCopied() As DataRow

                                        ' The same rule against earlier accepted rows of the
                                        ' sheet, whose closing keys were resolved when they were
                                        ' added.
                                        drCopied = dtblInvtAdjSetup.Select("Fin_CLoseInv_COA_Code = '" & sOpenCOACode & "'")

                                        If drCopied.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", iRow + 1, sOriWsName, "6", "openInvCOAErr")
                                            gf_ValidatedImportInvtAdjSetupExcel = False
                                            bValidRec = False
                                        End If
                                    End If
                                End If

                                If bValidRec = True Then
                                    'Validate Closing COA code cannot be other SOPL Invt Adj Setup Open Inventories COA code
                                    If gf_ValidatedCOAInv(1, sCloseCOACode, sFin_SOPLInvtAdj_Code) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, "6", "closeInvCOAErr")
                                        gf_ValidatedImportInvtAdjSetupExcel = False
                                        bValidRec = False
                                    End If
                                End If

                                If bValidRec = True Then
                                    If dtblInvtAdjSetup.Rows.Count > 0 Then
                                        Dim drCopied() As DataRow

                                        ' The same rule for the closing account against earlier
                                        ' accepted rows.
                                        drCopied = dtblInvtAdjSetup.Select("Fin_OpenInv_COA_Code = '" & sCloseCOACode & "'")

                                        If drCopied.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "E", iRow + 1, sOriWsName, "6", "closeInvCOAErr")
                                            gf_ValidatedImportInvtAdjSetupExcel = False
                                            bValidRec = False
                                        End If
                                    End If
                                End If

                                ' Every text value is stored trimmed. The record key stays "" for
                                ' a new record, which later tells the save to insert.
                                If bValidRec = True Then
                                    'Insert record
                                    Dim drNewRow As DataRow = dtblInvtAdjSetup.NewRow

                                    drNewRow("Fin_SOPLInvtAdj_Code") = sFin_SOPLInvtAdj_Code
                                    drNewRow("SOPLInvtAdjCode") = Trim(.Rows(iRow)("SOPLInvtAdjCode"))
                                    drNewRow("SOPLInvtAdjDesc") = Trim(.Rows(iRow)("SOPLInvtAdjDesc"))

                                    drNewRow("Fin_OpenInv_COA_Code") = sOpenCOACode
                                    drNewRow("OpenCOACode") = Trim(.Rows(iRow)("OpenCOACode"))
                                    drNewRow("OpenCOA") = Trim(.Rows(iRow)("OpenCOA"))

                                    drNewRow("Fin_CLoseInv_COA_Code") = sCloseCOACode
                                    drNewRow("CloseCOACode") = Trim(.Rows(iRow)("CloseCOACode"))
                                    drNewRow("CloseCOA") = Trim(.Rows(iRow)("CloseCOA"))

                                    dtblInvtAdjSetup.Rows.Add(drNewRow)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportInvtAdjSetupExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the stored record whose code and description both match exactly within GroupId.
    ''' When one is found, its key goes into sFin_SOPLInvtAdj_Code and the function returns True.
    ''' When nothing matches or the query fails, the key stays as the caller set it, and the caller
    ''' tests that string rather than the return value.
    ''' </summary>
    Private Function gf_ValidatedInvtAdjSetupCode(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_SOPLInvtAdj_Code As String) As Boolean
        'To retrieve the existing code for the given code and description

        Try
            gf_ValidatedInvtAdjSetupCode = False
            Dim sSqlStmt As String = ""
            Dim sTempCode As String = "", sTempDesc As String = ""
            Dim dsValidate As New DataSet

            sTempCode = sCode
            sTempCode = sTempCode.Replace("'", "''")

            sTempDesc = sDesc
            sTempDesc = sTempDesc.Replace("'", "''")

            ' Quotes are doubled so that each value stays one SQL string literal. WITH (NOLOCK)
            ' reads without taking shared locks.
            sSqlStmt = "SELECT Fin_SOPLInvtAdj_Code FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Code = '" & sTempCode & "' AND Description = '" & sTempDesc & "'"

            dsValidate = gf_ExecuteDataset(sSqlStmt)

            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Consistent
                            sFin_SOPLInvtAdj_Code = .Rows(0)("Fin_SOPLInvtAdj_Code")
                            gf_ValidatedInvtAdjSetupCode = True
                        Else
                            gf_ValidatedInvtAdjSetupCode = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedInvtAdjSetupCode = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when any stored record in the group has the same code with a different
    ''' description. An empty result or a failed query returns False, which the caller treats as no
    ''' conflict.
    ''' </summary>
    Private Function gf_ValidatedInvtAdjSetupCodeDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        'To Check Uniqueness

        Try
            gf_ValidatedInvtAdjSetupCodeDuplicated = False
            Dim sSqlStmt As String = ""
            Dim sTempCode As String = "", sTempDesc As String = ""
            Dim dsValidate As New DataSet

            sTempCode = sCode
            sTempCode = sTempCode.Replace("'", "''")

            sTempDesc = sDesc
            sTempDesc = sTempDesc.Replace("'", "''")

            sSqlStmt = "SELECT * FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Code = '" & sTempCode & "' AND       Description <> '" & sTempDesc & "'"

            dsValidate = gf_ExecuteDataset(sSqlStmt)

            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Consistent
                            gf_ValidatedInvtAdjSetupCodeDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedInvtAdjSetupCodeDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when any stored record in the group has the same description under a different
    ''' code. A failed query returns False, which the caller treats as no conflict.
    ''' </summary>
    Private Function gf_ValidatedInvtAdjSetupCodeDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        'To Check Uniqueness

        Try
            gf_ValidatedInvtAdjSetupCodeDescDuplicated = False
            Dim sSqlStmt As String = ""
            Dim sTempCode As String = "", sTempDesc As String = ""
            Dim dsValidate As New DataSet

            sTempCode = sCode
            sTempCode = sTempCode.Replace("'", "''")

            sTempDesc = sDesc
            sTempDesc = sTempDesc.Replace("'", "''")

            sSqlStmt = "SELECT * FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Code <> '" & sTempCode & "' AND       Description = '" & sTempDesc & "'"

            dsValidate = gf_ExecuteDataset(sSqlStmt)

            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Consistent
                            gf_ValidatedInvtAdjSetupCodeDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedInvtAdjSetupCodeDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a COA code and description pair to its Fin_COA_Code. Both must match a level-four
    ''' account exactly within the group. Returns True with the key in sFinCode, or False when
    ''' nothing matches or the query fails.
    ''' </summary>
    Private Function gf_ValidatedCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        'To validate the COA code and description

        Try
            gf_ValidatedCOA = False
            Dim sSqlStmt As String = ""
            Dim sTempCode As String = "", sTempDesc As String = ""
            Dim dsValidate As New DataSet

            sTempCode = sCode
            sTempCode = sTempCode.Replace("'", "''")

            sTempDesc = sDesc
            sTempDesc = sTempDesc.Replace("'", "''")

            ' Joins level four up through levels three and two to level one so the level-one code
            ' can be filtered. BETWEEN includes both ends, so 60 and 91 pass and 59 does not, even
            ' when the code and description match.
            sSqlStmt = "SELECT * FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code WHERE A.GroupCode = '" & GroupId & _
                       "' AND COA_LevelOne_Code BETWEEN 60 AND 91 AND       COA_Code = '" & sTempCode & _
                       "' AND A.Description = '" & sTempDesc & "'"

            dsValidate = gf_ExecuteDataset(sSqlStmt)

            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Consistent
                            sFinCode = .Rows(0)("Fin_COA_Code")
                            gf_ValidatedCOA = True
                        Else
                            gf_ValidatedCOA = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when a stored record in the group already uses sValidatedCode in the opposite
    ''' role: as its closing account when iType is 0, or as its opening account otherwise. Returns
    ''' True when no record does. Exceptions are reported and return False.
    ''' </summary>
    Private Function gf_ValidatedCOAInv(ByRef iType As Integer, ByRef sValidatedCode As String, ByRef sFin_SOPLInvtAdj_Code As String) As Boolean
        Try
            gf_ValidatedCOAInv = True

            Dim dsValidate As New DataSet

            Dim sSqlStmt As String = "SELECT * FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode='" & Trim(GroupId) & "' AND "

            If iType = 0 Then
                sSqlStmt = sSqlStmt & "Fin_CloseInv_COA_Code = '" & sValidatedCode & "'"
            Else
                sSqlStmt = sSqlStmt & "Fin_OpenInv_COA_Code = '" & sValidatedCode & "'"
            End If

            ' When the row updates an existing record, that record is left out, so a record is
            ' never compared with itself.
            If sFin_SOPLInvtAdj_Code <> "" Then
                sSqlStmt = sSqlStmt & " AND Fin_SOPLInvtAdj_Code <> '" & sFin_SOPLInvtAdj_Code & "'"
            End If

            dsValidate = gf_ExecuteDataset(sSqlStmt)

            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any row found is a conflict.
                        If .Rows.Count > 0 Then
                            gf_ValidatedCOAInv = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedCOAInv = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Writes every accepted row inside the caller's transaction. Rows without a record key go to
    ''' the insert procedure, and the rest to the update procedure. Each row first gets its own
    ''' audit entry. The function stops at the first audit or procedure failure and returns False,
    ''' so the caller can roll back. Exceptions are reported and also return False.
    ''' </summary>
    Private Function gf_SaveInvtAdjSetupMain(ByRef dtblInvtAdjSetup As DataTable) As Boolean
        Try
            gf_SaveInvtAdjSetupMain = True

            'To save data into database
            Dim pSqlPrmFinInvtAdjCode As System.Data.SqlClient.SqlParameter
            Dim pSqlPrmGroupCode As System.Data.SqlClient.SqlParameter
            Dim pSqlPrmCode As System.Data.SqlClient.SqlParameter
            Dim pSqlPrmDesc As System.Data.SqlClient.SqlParameter
            Dim pSqlPrmFinOpenInvCOACode As System.Data.SqlClient.SqlParameter
            Dim pSqlPrmFinCloseInvCOACode As System.Data.SqlClient.SqlParameter
            Dim pSqlPrmUserLoginID As System.Data.SqlClient.SqlParameter
            Dim pSqlPrmFinInvtAdjReturnCode As System.Data.SqlClient.SqlParameter

            Dim lRowCount As Integer
            Dim sProcessMode As String = "", sExistFinCode As String = "", sAuditAdditionalDesc As String = "", sProcName As String = ""

            ' The parameter objects are created once and reused for every row; only their values
            ' change per row.
            pSqlPrmFinInvtAdjCode = New System.Data.SqlClient.SqlParameter("@Fin_SOPLInvtAdj_Code", SqlDbType.Int)
            pSqlPrmGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pSqlPrmCode = New System.Data.SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            pSqlPrmDesc = New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            pSqlPrmFinOpenInvCOACode = New System.Data.SqlClient.SqlParameter("@Fin_OpenInv_COA_Code", SqlDbType.Int)
            pSqlPrmFinCloseInvCOACode = New System.Data.SqlClient.SqlParameter("@Fin_CloseInv_COA_Code", SqlDbType.Int)
            pSqlPrmUserLoginID = New System.Data.SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            pSqlPrmFinInvtAdjReturnCode = New System.Data.SqlClient.SqlParameter("@Fin_SOPLInvtAdj_ReturnCode", SqlDbType.Int)

            With dtblInvtAdjSetup
                If .Rows.Count > 0 Then
                    For lRowCount = 0 To .Rows.Count - 1
                        sAuditAdditionalDesc = ""

                        'To check keyFin ID is blank or not, if blank insert, else update
                        Dim iFin_SOPLInvtAdj_Code As String = IsDBStrNull(.Rows(lRowCount)("Fin_SOPLInvtAdj_Code"))

                        If iFin_SOPLInvtAdj_Code = "" Then
                            sProcName = "Finproc_M_SOPLInvtAdjInsert"

                            'Insert
                            pSqlPrmFinInvtAdjReturnCode.Direction = ParameterDirection.Output
                            pSqlPrmFinInvtAdjReturnCode.Value = ""

                            pSqlPrmFinInvtAdjCode.Value = 0
                            sProcessMode = "Insert"
                        Else
                            'Indicates Update
                            'Code has been changed
                            sExistFinCode = gf_RetrieveExistingCode(iFin_SOPLInvtAdj_Code)

                            If sExistFinCode <> Trim(IsDBStrNull(.Rows(lRowCount)("SOPLInvtAdjCode"))) Then
                                sAuditAdditionalDesc = "Code has been change from " & Chr(34) & sExistFinCode & Chr(34) & " to " & Chr(34) & Trim(IsDBStrNull(.Rows(lRowCount)("SOPLInvtAdjCode"))) & Chr(34)
                            End If

                            'Do Update
                            sProcName = "Finproc_M_SOPLInvtAdjUpdate"

                            pSqlPrmFinInvtAdjCode.Value = iFin_SOPLInvtAdj_Code
                            sProcessMode = "Update"
                        End If

                        ' GroupId and LoginId come from the base class and are the same for every
                        ' row.
                        pSqlPrmGroupCode.Value = GroupId
                        pSqlPrmCode.Value = Trim(IsDBStrNull(.Rows(lRowCount)("SOPLInvtAdjCode")))
                        pSqlPrmDesc.Value = Trim(IsDBStrNull(.Rows(lRowCount)("SOPLInvtAdjDesc")))

                        ' The COA keys resolved in the second pass go into the integer parameters.
                        pSqlPrmFinOpenInvCOACode.Value = Trim(IsDBStrNull(.Rows(lRowCount)("Fin_OpenInv_COA_Code")))
                        pSqlPrmFinCloseInvCOACode.Value = Trim(IsDBStrNull(.Rows(lRowCount)("Fin_CLoseInv_COA_Code")))

                        pSqlPrmUserLoginID.Value = LoginId

                        'Audit Trail
                        Dim blnAuditStatus As Boolean = gf_AuditTrialInsert("M_SOPLInvtAdj", _
                                                                                  "", _
                                                                                  "", _
                                                                                  "", _
                                                                                  pSqlPrmCode.Value, _
                                                                                  "", _
                                                                                  "", _
                                                                                  "", _
                                                                                  "", _
                                                                                  "", _
                                                                                  "", _
                                                                                  "", _
                                                                                  "", _
                                                                                  sAuditAdditionalDesc, _
                                                                                  sProcessMode, _
                                                                                  True, _
                                                                                  "")

                        If blnAuditStatus = False Then
                            gf_SaveInvtAdjSetupMain = False
                            Exit Function
                        End If

                        ' A result of 0 counts as failure and stops the loop. The output parameter
                        ' is included only for inserts; for updates that last slot holds Nothing.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, New SqlParameter() { _
                                                                pSqlPrmFinInvtAdjCode, _
                                                                pSqlPrmGroupCode, _
                                                                pSqlPrmCode, _
                                                                pSqlPrmDesc, _
                                                                pSqlPrmFinOpenInvCOACode, _
                                                                pSqlPrmFinCloseInvCOACode, _
                                                                pSqlPrmUserLoginID, _
                                                                IIf(iFin_SOPLInvtAdj_Code = "", pSqlPrmFinInvtAdjReturnCode, Nothing) _
                                                                }) = 0 Then
                            gf_SaveInvtAdjSetupMain = False
                            Exit Function
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_SaveInvtAdjSetupMain = False
        End Try
    End Function


    ''' <summary>
    ''' Returns the stored code for a record key within the group. It returns "" when the key is not
    ''' found or the query fails, and the audit note above then compares "" with the sheet code.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try
            gf_RetrieveExistingCode = ""

            Dim dsData As New DataSet
            Dim sSqlStmt As String = "SELECT Code FROM M_SOPLInvtAdj WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_SOPLInvtAdj_Code = '" & sFinCode & "'"

            dsData = gf_ExecuteDataset(sSqlStmt)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Consistent
                            Return .Rows(0)("Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Writes the template workbook. It builds the file name, asks before overwriting an existing
    ''' file, and refills the export tables from the database. It then renders them through the
    ''' report into folder\name.xls, renames and titles the sheets, and records an "Export" audit
    ''' entry. Any exception is shown as a message and returns False.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef sFormName As String) As Boolean
        Dim strExportPath, strReportName, strHeaderName As String
        Dim rptRP As ReportViewer


        Dim dsADO As String
        Dim strProcName, strDSRDLCName, strSheetNo As String


        Try
            gf_ExportTemplate = True

            strExportPath = txtDefaultLoc.Text.Trim

            ' Or means a blank name also falls back to the default. With group name "North", the
            ' file name becomes "SOPL Invt Adj Setup (North)".
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                strHeaderName = "SOPL Invt Adj Setup (" & GroupName & ")"
            Else
                strHeaderName = txtFileName.Text.Trim
            End If

            ' The name is passed through gs_ReplaceFileNameNotAllowSpecialChar before the file
            ' path is built from it.
            gs_ReplaceFileNameNotAllowSpecialChar(strHeaderName)

            ' Any answer other than Yes stops the export and leaves the existing file untouched.
            If File.Exists(strExportPath & "\" & strHeaderName & ".xls") = True Then
                Dim dgDiaRst As DialogResult
                'If this file name already exists use question to prompt whether they 
                'want to replace it (Yes / No), if Yes, continue rewrite the file, 
                'if No, stop the writing file process, then alert user to specify  a new file name
                dgDiaRst = gclsError.gf_DialogResult("OverWriteExcel")

                If dgDiaRst <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    gf_ExportTemplate = False
                    Exit Try
                End If
            End If

            ' Must run before the fill, because the fill adds rows to the columns this call
            ' recreates.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            dsADO = ""
            rptRP = New ReportViewer
            ' The renderer receives the report definition, the dataset and the export folder. The
            ' steps after it rely on the file being at folder\header.xls, the same path checked
            ' above and opened by gf_ChangeWorksheetName.
            strDSRDLCName = "SOPLInvtAdjAutomation.rdlc"
            strProcName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportName = "SOPL_InvtAdj_Automation"
            strSheetNo = "ABC"

            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptRP, lDSExport, strReportName, strProcName, strDSRDLCName, strHeaderName, strSheetNo, dsADO, strExportPath, "")

            'Change worksheet name
            gf_ChangeWorksheetName(strExportPath, strHeaderName)

            'Audit Trial
            If gf_AuditTrialInsert(sFormName, strExportPath, strHeaderName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Try

            End If
        Catch ex As Exception
            ' The system's file-in-use message is replaced with a shorter one saying the workbook
            ' is already open. Every other message is shown unchanged.
            Dim strErrorDesc As String = ex.Message

            If strErrorDesc.Contains("The process cannot access the file") = True And _
                strErrorDesc.Contains("because it is being used by another process") = True Then
                strErrorDesc = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(strErrorDesc, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Empties both shared export tables of rows and columns, then recreates their columns.
    ''' Repeated exports on the same instance therefore start from the same layout. Any exception is
    ''' ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()

            With dtExportMain
                ' Uses the same nine column names as the import table built in
                ' gf_BuildImportDataTable.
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

            With dtExportCOAList
                ' Account key, account code and the Level4 text shown in the COA list sheet.
                .Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
                .Columns.Add("COA_Code", Type.GetType("System.String"))
                .Columns.Add("Level4", Type.GetType("System.String"))
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills dtExportMain with every stored record of the group, then dtExportCOAList with the
    ''' group's accounts. Exceptions are reported and return False, which stops the export.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Try
            gf_InitializeExportDataTable = True

            Dim dsData As DataSet
            Dim sSqlStmt As String = ""

            dsData = New DataSet

            ' Joins the level-four account table twice, as B for the opening account and C for the
            ' closing account. Because these are inner joins, a record whose account key has no
            ' level-four row is left out. Results are sorted by record code.
            sSqlStmt = "SELECT Fin_SOPLInvtAdj_Code, Code, A.Description, Fin_OpenInv_COA_Code, B.COA_Code AS OpenCOACode,        B.Description AS OpenCOA, Fin_CLoseInv_COA_Code, C.COA_Code AS CloseCOACode, C.Description AS CloseCOA FROM M_SOPLInvtAdj A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON      A.Fin_OpenInv_COA_Code = B.Fin_COA_COde      INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.Fin_CLoseInv_COA_Code = C.Fin_COA_Code WHERE A.GroupCode = '" & Trim(GroupId) & "' ORDER BY Code"

            dsData = gf_NewExecuteDataset(sSqlStmt)
            'Main

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim objNewRow As DataRow
                            Dim lRowCount As Integer
                            For lRowCount = 0 To .Rows.Count - 1
                                objNewRow = dtExportMain.NewRow
                                objNewRow("Fin_SOPLInvtAdj_Code") = .Rows(lRowCount)("Fin_SOPLInvtAdj_Code")
                                objNewRow("SOPLInvtAdjCode") = .Rows(lRowCount)("Code")
                                objNewRow("SOPLInvtAdjDesc") = .Rows(lRowCount)("Description")

                                objNewRow("Fin_OpenInv_COA_Code") = .Rows(lRowCount)("Fin_OpenInv_COA_Code")
                                objNewRow("OpenCOACode") = .Rows(lRowCount)("OpenCOACode")
                                objNewRow("OpenCOA") = .Rows(lRowCount)("OpenCOA")

                                objNewRow("Fin_CLoseInv_COA_Code") = .Rows(lRowCount)("Fin_CLoseInv_COA_Code")
                                objNewRow("CloseCOACode") = .Rows(lRowCount)("CloseCOACode")
                                objNewRow("CloseCOA") = .Rows(lRowCount)("CloseCOA")
                                dtExportMain.Rows.Add(objNewRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' Uses the same level-one range as gf_ValidatedCOA, so the list offers the accounts
            ' the import accepts. The CAST sorts codes by number: "20" comes before "100", whereas
            ' text order would put "100" first.
            sSqlStmt = "SELECT Fin_COA_Code, COA_Code, Level4 FROM ListCOA WITH (NOLOCK) WHERE GroupCode='" & Trim(GroupId) & "' AND COA_LevelOne_Code BETWEEN 60 AND 91 ORDER BY CAST(COA_Code AS NUMERIC)"
            dsData = gf_NewExecuteDataset(sSqlStmt)

            'D COA
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim objNewRow As DataRow
                            Dim lRowCount As Integer
                            For lRowCount = 0 To .Rows.Count - 1
                                objNewRow = dtExportCOAList.NewRow

                                objNewRow("Fin_COA_Code") = .Rows(lRowCount)("Fin_COA_Code")
                                objNewRow("COA_Code") = .Rows(lRowCount)("COA_Code")
                                objNewRow("Level4") = .Rows(lRowCount)("Level4")

                                dtExportCOAList.Rows.Add(objNewRow)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the rendered workbook and renames its sheets. Sheet1 becomes the import sheet name,
    ''' and Sheet2 becomes the COA list with a bold title row and a blank row beneath it. It turns
    ''' gridlines on for every sheet, saves, and releases Excel. On failure it releases Excel and
    ''' rethrows.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim xlsapp As New Excel.Application
        Dim xlsWbk As Excel.Workbook
        Dim xlsWhs As Excel.Worksheet, xlsWhsMain As Excel.Worksheet, xlsWhsCOAList As Excel.Worksheet

        Try
            xlsWbk = xlsapp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            ' Renaming Sheet1 to the import sheet name lets a filled-in template pass the import's
            ' sheet check.
            xlsWhsMain = xlsWbk.Sheets("Sheet1")
            xlsWhsMain.Name = strInvtAdjSetupWSName
            xlsWhsMain.Tab.ColorIndex = 6


            '2) COA_List
            xlsWhsCOAList = xlsWbk.Sheets("Sheet2")
            With xlsWhsCOAList
                ' Worked layout: the original row 1 is deleted, a title row is inserted above,
                ' then a blank row is inserted as row 2. The original row 2 therefore ends up at
                ' row 3.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strCOAListWSName

                'Title (Report Name)
                .Range("A1", System.Type.Missing).EntireRow.Insert()

                'To avoid previous formatting
                .Range("A1", System.Type.Missing).EntireRow.WrapText = False
                .Cells(1, 1) = "COA Level 4 Listing"
                .Cells(1, 1).Font.Bold = True

                'spacing
                .Range("A2", System.Type.Missing).EntireRow.Insert()
            End With

            ' Gridlines are a window setting for each sheet, so each sheet has to be activated
            ' before the setting applies to it.
            For Each xlsWhs In xlsWbk.Worksheets
                xlsWhs.Activate()
                xlsapp.ActiveWindow.DisplayGridlines = True
            Next

            ' Selecting the main sheet before saving makes it the active sheet the workbook opens
            ' on.
            xlsWhsMain.Select()

            ' Turning alerts off keeps Save from stopping at an Excel prompt.
            xlsapp.DisplayAlerts = False
            xlsWbk.Save()

            gf_KillExcelProcess(xlsapp, xlsWbk)
        Catch ex As Exception
            ' Releases Excel before rethrowing, so a failed rename leaves no Excel instance
            ' running.
            xlsapp.DisplayAlerts = False
            gf_KillExcelProcess(xlsapp, xlsWbk)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Asks the base class whether UserGroupId may run the process registered as
    ''' "ImpExSOPLInvAdjSetup". Exceptions are reported and count as not allowed.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            ' Replaces the initial True with the actual permission result.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImpExSOPLInvAdjSetup", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function


End Class
