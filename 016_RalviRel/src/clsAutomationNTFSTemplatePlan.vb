' Imports a workbook of template packs, each row pairing a pack code and description with one
' template code and description, and writes the packs and their template links to the database. It
' also exports the group's current packs and templates back to Excel in the same layout. On
' import, Excel interop is used only to check the sheet name, find the last row and remove an old
' error sheet; the data is then read through gf_ExcelConnection. The rows then pass three checks
' in order: header names, then cell formats, then database lookups. Rows that pass are staged in
' two local tables and saved inside one transaction. On export, the class-level tables in
' lDSExport are rebuilt, filled by two queries, rendered by the report helper, and then the sheets
' are renamed so the output file passes the import's sheet check.
Imports FMergeBusiness
Imports Microsoft.Office.Interop

Public Class clsAutomationNTFSTemplatePlan
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Report helper that renders lDSExport into an Excel file during export.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Shared import helper that supplies the last-row search, removal and writing of the error
    ''' worksheet, the data connection that reads the sheet into a DataSet, and the per-cell error
    ''' rows added to the error log.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used here only to give the import error log its column layout.
    ''' </summary>
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    ''' <summary>
    ''' Looks up a template by code and description during the database stage of the import and
    ''' returns its key for the detail rows.
    ''' </summary>
    Private pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl
    ''' <summary>
    ''' Table type passed to gf_BuildDatatable so the error log gets the columns that
    ''' gf_ExportErrorWorkSheet writes out.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet that receives the list of bad cells in the imported workbook; the same
    ''' name is removed from the workbook before each import's data is read.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' Import requires a sheet with this name, compared case-insensitively, and export gives its
    ''' data sheet this name, so an exported file can be imported again without renaming.
    ''' </summary>
    Private strAddNTFSTemplatePackName As String = "Add_NTFS_Template_Pack"

    ''' <summary>
    ''' Class-level export data handed to the report; its two tables are emptied and rebuilt at the
    ''' start of every export, so rows never carry over between runs.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' One row per pack/template pair, with columns named like the internal names the import gives
    ''' to sheet columns A to D.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    ''' <summary>
    ''' Every template in the group, code and description only; it feeds the second sheet of the
    ''' export, which is renamed to the template listing.
    ''' </summary>
    Private dtExportNotes As DataTable = lDSExport.Tables.Add("dtExportNotes")

#Region "Overrides Records from clsAutomationNTFSTemplatePlan"
    ''' <summary>
    ''' These overrides have empty bodies, so the Boolean ones return False and gf_RetrieveRecord
    ''' returns Nothing; all work in this class goes through the import and export routines.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Import NTFS Template Pack"

    ''' <summary>
    ''' Runs the whole import and returns True only after the commit. Every failure shows a message,
    ''' resets the progress bar and returns False. The progress increments add up to 10+5+30+30+5 =
    ''' 80 before the bar is set to 100 at the end. chkAllowReimport decides whether packs already
    ''' in the database may be overwritten. sFormName is recorded in the audit trail.
    ''' </summary>
    Public Function gf_ImportNTFSNotesPack(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef ProgressBar As ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean

        Dim bFlag As Boolean
        ' The Excel application starts here, when the variable is declared, so the exit paths
        ' taken before a workbook is open still pass it to gf_KillExcelProcess.
        Dim LExcel As New Excel.Application
        Dim LWb As Excel.Workbook
        Dim LWs As Excel.Worksheet
        Dim lDataset As New DataSet
        Dim lErrorlog As System.Data.DataTable

        Dim dtblNTFSTemplatePackMain As System.Data.DataTable
        Dim dtblNTFSTemplatePackDetail As System.Data.DataTable

        Dim intCtr As Integer
        Dim intLastRow As Integer
        Dim sPathAndFile As Object
        Dim sErrorMsg As String
        Dim drRecord As DataRow
        Dim drRecord_Main As DataRow
        Dim drRecord_Detail As DataRow
        Dim drExport() As DataRow
        Dim drExportNotes() As DataRow
        Dim i As Integer

        Try
            ' The function starts out assuming success; each failure branch returns False
            ' explicitly.
            gf_ImportNTFSNotesPack = True
            Dim bValidateFlag As Boolean = True

            lDataset = New DataSet
            bFlag = False
            lErrorlog = New DataTable
            dtblNTFSTemplatePackMain = New DataTable
            dtblNTFSTemplatePackDetail = New DataTable

            ' The custom text box is read as a TextBox; its trimmed text is the full workbook path
            ' used for both interop and the data connection.
            sPathAndFile = CType(txtDefaultLoc, TextBox).Text.Trim
            sErrorMsg = ""
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            lErrorlog.Rows.Clear()
            lErrorlog.Columns.Clear()
            ' The error log is given its columns before any check runs, because both validation
            ' stages add rows to it and gf_ExportErrorWorkSheet writes it out.
            pclsAutomationCFTranDesc.gf_BuildDatatable(lErrorlog, strDataTableTypeError)

            ' Staging tables filled by the database stage: one main row per distinct pack code and
            ' description, and one detail row per accepted sheet row.
            gf_BuildImportDataTable(dtblNTFSTemplatePackMain, dtblNTFSTemplatePackDetail)

            intCtr = 0
            ' The ".xls" extension is added only when ".xls" appears nowhere in the path, ignoring
            ' case. For example, "C:\data\Pack" becomes "C:\data\Pack.xls", while "Pack.XLSX" is
            ' left as it is because it contains ".xls".
            intCtr = sPathAndFile.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intCtr = -1 Then sPathAndFile = sPathAndFile & ".xls"

            'Check whether excel file is open
            If Not clsExtended.gf_ValidateExcelFileIsOpen(sPathAndFile, sErrorMsg) Then
                ' The file is already open elsewhere, so Excel is shut down before any workbook is
                ' opened and the import stops.
                gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(LExcel, LWb)
                Return False
                Exit Function
            End If

            ' Makes this Excel instance ignore DDE requests from other applications while the
            ' import drives it.
            LExcel.IgnoreRemoteRequests = True
            LWb = LExcel.Workbooks.Open(sPathAndFile)

            'Check Correct Excel Worksheetname
            For Each LWs In LWb.Worksheets
                If LWs.Name.ToLower = strAddNTFSTemplatePackName.ToLower Then
                    bFlag = True
                    Exit For
                End If
            Next

            If bFlag = False Then 'Incorrect worksheet, tool stop process
                ' No sheet has the required name, so the file is rejected before any data is read.
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(LExcel, LWb)
                Return False
                Exit Function
            End If

            ' A result of 0 means the sheet has no data rows. Otherwise the row count is passed on
            ' to gf_ExcelConnection, together with column letter "D", and the later checks read
            ' four columns, A to D.
            intLastRow = pclsAutomationCOA.gf_FindLastRow(LExcel, LWb, LWs, strAddNTFSTemplatePackName)

            If intLastRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False) 'No data will be imported
                gf_ImportNTFSNotesPack = False
                clsExtended.gf_KillExcelProcess(LExcel, LWb)
                Exit Function
            End If

            'Delete ErrorWs and Save
            pclsAutomationCOA.gf_DeleteErrorWs(LExcel, LWb, LWs, sPathAndFile, strErrorWsNme)
            ' Excel is closed before the sheet is read through the data connection and before any
            ' error sheet is written back to the same file.
            clsExtended.gf_KillExcelProcess(LExcel, LWb)

            ProgressBar.Increment(10)
            Application.DoEvents()

            'Connect to Excel
            If pclsAutomationCOA.gf_ExcelConnection(sPathAndFile, strAddNTFSTemplatePackName & "$", lDataset, intLastRow, "D") Then

                'Check for the correct excel file format before importing data
                If Not gf_ValidateExcelColumnName(lDataset) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                'Field Validation
                If Not pf_ImportNTFSTemplatePackExcelValidation(lDataset, lErrorlog, strAddNTFSTemplatePackName) Then 'Field validation Fails

                    ' The error sheet is written into the same workbook the user picked, so the
                    ' user can fix the cells and import that file again.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sPathAndFile, lErrorlog, strAddNTFSTemplatePackName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                    "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                    Exit Function
                End If

                ProgressBar.Increment(30)
                Application.DoEvents()

                ' After a clean first stage the log should already be empty; clearing it keeps the
                ' second error sheet limited to the database findings.
                lErrorlog.Rows.Clear()
                ' Database checks run only on rows whose formats passed. They also fill the two
                ' staging tables that the save step uses.
                If Not gf_ValidatedImportNTFSTemplatePackExcel(lDataset, lErrorlog, dtblNTFSTemplatePackMain, dtblNTFSTemplatePackDetail, strAddNTFSTemplatePackName) Then
                    'Field Validation Fails
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sPathAndFile, lErrorlog, strAddNTFSTemplatePackName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                    "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                    Exit Function
                End If

                ProgressBar.Increment(30)
                Application.DoEvents()

                ' Without overwrite, any staged row with a pack key means that pack already exists
                ' in the database. For example, if one of three packs in the sheet matches a
                ' stored pack, i is at least 1 and the whole import stops before the transaction
                ' begins.
                If chkAllowReimport.Checked = False Then
                    i = 0
                    ' New packs are staged with an empty key and existing ones with their database
                    ' key, so this filter counts only the rows that would overwrite stored data.
                    drExport = dtblNTFSTemplatePackMain.Select("Fin_Notes_TemplatePlan_Code <> ''")
                    i += drExport.Length
                    drExportNotes = dtblNTFSTemplatePackDetail.Select("Fin_Notes_TemplatePlan_Code <> ''")
                    i += drExportNotes.Length
                    If (i > 0) Then
                        gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & _
                        "Please tick " & Chr(34) & "Overwrite existing records" & Chr(34) & " to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        Return False
                        Exit Function
                    End If
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                ' The transaction starts only after every check has passed. The audit insert and
                ' all the pack saves follow it, and each failure branch rolls it back.
                clsConnection.gf_BeginTrans()

                'Audit trial record inserted
                If Not clsExtended.gf_AuditTrialInsert(sFormName, sPathAndFile, "", "", "", "", "", "", "", "", "", "", "", "", _
                "Import", True, "") Then
                    ' If the audit row cannot be written, nothing is saved and the transaction is
                    ' rolled back.
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    clsConnection.gf_RollbackTrans()
                    ProgressBar.Value = 0
                    Return False
                    Exit Function
                End If

                ' The save routines show their own error messages, so this branch only resets the
                ' bar and rolls back.
                If Not gf_SaveNTFSTemplatePackMainRecord(dtblNTFSTemplatePackMain, dtblNTFSTemplatePackDetail) Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    Return False
                    Exit Function
                End If
                ' Everything written since gf_BeginTrans becomes permanent here, and only then
                ' does the bar show 100.
                clsConnection.gf_CommitTrans()
                ProgressBar.Value = 100
                Application.DoEvents()
            Else
                ' The sheet could not be read through the data connection; this routine shows no
                ' message of its own for that case.
                Return False
            End If

        Catch ex As Exception
            ' Any unexpected error is shown and the Excel instance is closed before the function
            ' returns False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(LExcel, LWb)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' The two staging tables share Code, so the save step can match each pack's detail rows by
    ''' pack code. Fin_Notes_TemplatePlan_Code holds the database key, or an empty string for a pack
    ''' not yet stored.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSTemplatePackMain As DataTable, ByRef dtblNTFSTemplatePackDetail As DataTable)

        With dtblNTFSTemplatePackMain
            .Columns.Add("Fin_Notes_TemplatePlan_Code", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With

        With dtblNTFSTemplatePackDetail
            .Columns.Add("Fin_Notes_TemplatePlan_Code", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Fin_Notes_Code", GetType(String))
        End With

    End Sub

    ''' <summary>
    ''' Checks the header captions of columns A to D without regard to case and renames each
    ''' matching column to its internal name. All four are checked even after a mismatch, so one
    ''' wrong header does not stop the rest from being renamed. If the dataset has no table or no
    ''' rows, nothing is renamed and True is returned. A sheet with fewer than four columns fails on
    ''' the missing index and returns False through the Catch.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Captions are lowercased before comparing, so a header such as "NTFS
                            ' Template Pack Code" in any mix of cases matches.
                            If Not (.Columns(0).Caption.ToString.ToLower = "ntfs template pack code") Then '-- Column A --
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "Code"
                            End If

                            If Not (.Columns(1).Caption.ToString.ToLower = "ntfs template pack description") Then '-- Column B --
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If

                            If Not (.Columns(2).Caption.ToString.ToLower = "ntfs template code") Then '-- Column C --
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "Notes_Main_Code"
                            End If

                            If Not (.Columns(3).Caption.ToString.ToLower = "ntfs template description") Then '-- Column D --
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "Notes_Main_Description"
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelColumnName = False
        End Try

    End Function

    ''' <summary>
    ''' Checks cell formats on every row and adds one log entry per bad cell. Each entry carries a
    ''' column letter and the row number intCtr + 1, so the first data row is reported as 1. The
    ''' pack code must be present, at most 8 characters and free of spaces. The pack description
    ''' must be present, at most 100 characters and without a leading or trailing space. The
    ''' template code and description must be present. Returns False if any row fails.
    ''' </summary>
    Private Function pf_ImportNTFSTemplatePackExcelValidation(ByRef lExcelDataset As DataSet, _
                                                          ByRef tblErrorLog As DataTable, _
                                                          ByRef sOriWorksheetName As String) As Boolean
        Try
            Dim intCtr As Integer
            Dim sErrorBuild As String
            Dim bflag As Boolean
            Dim sAN As String
            Dim strColAlpha As String
            Dim strColNumeric As String
            Dim sMessage As String
            Dim sCode As String
            Dim sDesc As String

            pf_ImportNTFSTemplatePackExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty data table stops the import here with the "NoData" message
                        ' instead of passing with nothing to save.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False) 'No data will be imported
                            Return False
                            Exit Function
                        End If

                        For intCtr = 0 To .Rows.Count - 1 'Validate field from every row

                            ' bflag tracks whether this row's pack columns passed. The template
                            ' columns are checked only when they did, so a row with a bad pack
                            ' code reports only its pack errors.
                            bflag = True

                            'M_NotesV2_TemplatePlan->Code
                            If clsExtended.IsDBStrNull(.Rows(intCtr)("Code")).Length = 0 Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intCtr + 1, enumCOAValidation.IsMissing, "NTFS Template Pack Code", _
                                sOriWorksheetName, "")
                                pf_ImportNTFSTemplatePackExcelValidation = False
                                bflag = False
                            End If
                            If Not clsExtended.IsDBStrNull(.Rows(intCtr)("Code")) = "" Then
                                ' For example, the 9-character code "ABCDEFGHI" is reported here,
                                ' while an 8-character code passes.
                                If clsExtended.IsDBStrNull(.Rows(intCtr)("Code")).Length > 8 Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intCtr + 1, enumCOAValidation.MaxNoFigures, "eight (8)", _
                                     sOriWorksheetName, "")
                                    pf_ImportNTFSTemplatePackExcelValidation = False
                                    bflag = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(intCtr)("Code")).Length > 0 Then
                                    sCode = .Rows(intCtr)("Code").ToString
                                    ' A space anywhere in the code fails, for example "AB 12", not
                                    ' only a space at either end.
                                    If sCode.Contains(" ") Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intCtr + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"), _
                                        sOriWorksheetName, "")
                                        pf_ImportNTFSTemplatePackExcelValidation = False
                                        bflag = False
                                    End If
                                End If
                            End If

                            'M_NotesV2_TemplatePlan->Description
                            If clsExtended.IsDBStrNull(.Rows(intCtr)("Description")).Length = 0 Then
                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intCtr + 1, enumCOAValidation.IsMissing, "NTFS Template Pack Description", _
                                sOriWorksheetName, "")
                                pf_ImportNTFSTemplatePackExcelValidation = False
                                bflag = False
                            End If
                            If Not clsExtended.IsDBStrNull(.Rows(intCtr)("Description")) = "" Then
                                ' For example, a 101-character description is reported against
                                ' column B, while one of exactly 100 characters passes.
                                If clsExtended.IsDBStrNull(.Rows(intCtr)("Description")).Length > 100 Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intCtr + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", _
                                    sOriWorksheetName, "")
                                    pf_ImportNTFSTemplatePackExcelValidation = False
                                    bflag = False
                                End If
                            End If
                            If clsExtended.IsDBStrNull(.Rows(intCtr)("Description")).Length > 0 Then
                                ' The first and last characters are tested separately. " Pack A"
                                ' fails the prefix check, "Pack A " fails the postfix check, and a
                                ' description of one space fails both, because that space is both
                                ' its first and last character.
                                sDesc = .Rows(intCtr)("Description").ToString.Substring(0, 1)
                                If sDesc = " " Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intCtr + 1, enumCOAValidation.DectectSpacePrefix, "NTFS Template Pack Description", _
                                    sOriWorksheetName, "")
                                    pf_ImportNTFSTemplatePackExcelValidation = False
                                    bflag = False
                                End If
                                sDesc = .Rows(intCtr)("Description").ToString.Substring(.Rows(intCtr)("Description").ToString.Length - 1, 1)
                                If sDesc = " " Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intCtr + 1, enumCOAValidation.DectectSpacePostfix, "NTFS Template Pack Description", _
                                    sOriWorksheetName, "")
                                    pf_ImportNTFSTemplatePackExcelValidation = False
                                    bflag = False
                                End If
                            End If

                            'M_NotesV2_TemplatePlan_Detail->Notes_Main_Code
                            If bflag Then
                                ' Reached only when both pack columns of the row passed, so a
                                ' template cell is reported missing only on rows with a valid
                                ' pack.
                                If clsExtended.IsDBStrNull(.Rows(intCtr)("Notes_Main_Code")).Length = 0 Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intCtr + 1, enumCOAValidation.IsMissing, "NTFS Template Code", _
                                    sOriWorksheetName, "")
                                    pf_ImportNTFSTemplatePackExcelValidation = False
                                    bflag = False
                                End If

                                'M_NotesV2_TemplatePlan_Detail->Notes_Main_Description
                                If clsExtended.IsDBStrNull(.Rows(intCtr)("Notes_Main_Description")).Length = 0 Then
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intCtr + 1, enumCOAValidation.IsMissing, "NTFS Template Description", _
                                    sOriWorksheetName, "")
                                    pf_ImportNTFSTemplatePackExcelValidation = False
                                    bflag = False
                                End If
                            End If

                        Next
                    End With
                End If

            End With

        Catch ex As Exception
            ' An unexpected error marks the whole stage as failed. The caller then writes out
            ' whatever the log holds at that point.
            pf_ImportNTFSTemplatePackExcelValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Checks each row against the database and against the rows already staged, then stages the
    ''' rows that pass. A pack that exactly matches a stored pack in code and description keeps its
    ''' key and skips the clash checks. A new pack fails if its code is stored with another
    ''' description, if its description is stored under another code, or if an earlier staged row
    ''' has the same clash. Every row also needs a known template.
    ''' </summary>
    Private Function gf_ValidatedImportNTFSTemplatePackExcel(ByRef lExcelDataset As DataSet, _
                                                        ByRef tblErrorLog As DataTable, _
                                                        ByRef dtblNTFSTemplatePackMain As DataTable, _
                                                        ByRef dtblNTFSTemplatePackDetail As DataTable, _
                                                        ByRef sOriWorksheetName As String) As Boolean
        Dim intCtr As Integer
        Dim sErrorBuild As String
        Dim bflag As Boolean
        Dim sFin_Notes_TemplatePlan_Code As String
        Dim sFin_Notes_Code As String
        Dim drValidate() As DataRow = Nothing
        Dim sCode As String
        Dim sDescription As String
        Dim drValidate1() As DataRow = Nothing
        Dim sCode1 As String
        Dim sDescription1 As String
        Dim drMain() As DataRow = Nothing
        Dim sFinNotesMainCode As String
        Dim sDescMainCode As String
        Dim drMainAddRecord As DataRow = Nothing
        Dim drDetail As DataRow
        Dim sCode_DBStringFormat As String
        Dim sDesc_DBStringFormat As String
        Try
            gf_ValidatedImportNTFSTemplatePackExcel = True
            With lExcelDataset

                If .Tables.Count > 0 Then 'Start boundary
                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            For intCtr = 0 To .Rows.Count - 1 'Validate field from every row

                                bflag = True
                                sFin_Notes_TemplatePlan_Code = ""
                                sFin_Notes_Code = ""

                                'Validate if Code & Description exists on Database
                                Call gf_ValidatedNTFSTemplatePack(Trim(.Rows(intCtr)("Code")), _
                                Trim(.Rows(intCtr)("Description")), _
                                sFin_Notes_TemplatePlan_Code)

                                ' Only a new pack is checked for code clashes. For example, with
                                ' ("P1","Pack one") stored, a sheet row ("P1","Pack two") finds no
                                ' exact match but hits this check and is reported in column A.
                                If sFin_Notes_TemplatePlan_Code = "" Then
                                    'Validating Duplicated NTFS Template Pack Code
                                    If gf_ValidatedNTFSTemplatePackDuplicated(Trim(.Rows(intCtr)("Code")), Trim(.Rows(intCtr)("Description"))) Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intCtr + 1, enumCOAValidation.UPDATEPROCESS, "NTFS Template Pack", _
                                        sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSTemplatePackExcel = False
                                        bflag = False
                                    End If
                                End If

                                'Validating Duplicated NTFS Template Pack Description
                                If bflag Then
                                    If sFin_Notes_TemplatePlan_Code = "" Then
                                        ' With ("P1","Pack one") stored, a sheet row ("P2","Pack
                                        ' one") has a free code but a taken description, so it is
                                        ' reported in column B.
                                        If gf_ValidatedNTFSTemplatePackDescDuplicated(Trim(.Rows(intCtr)("Code")), Trim(.Rows(intCtr)("Description"))) Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intCtr + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "NTFS Template Pack", _
                                            sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSTemplatePackExcel = False
                                            bflag = False
                                        End If
                                    End If
                                End If

                                'Validating If existing NTFS template pack and NTFS template pack code need to be updated(NTFS template pack code existing but NTFS template pack description not existing)
                                If bflag Then
                                    If sFin_Notes_TemplatePlan_Code = "" Then
                                        ' Checks earlier sheet rows already staged, not the
                                        ' database. Single quotes are doubled so a code or
                                        ' description containing an apostrophe can sit inside the
                                        ' quoted literal of the filter expression.
                                        If dtblNTFSTemplatePackMain.Rows.Count > 0 Then
                                            sCode = Trim(.Rows(intCtr)("Code"))
                                            sCode = sCode.Replace("'", "''")
                                            sDescription = Trim(.Rows(intCtr)("Description"))
                                            sDescription = sDescription.Replace("'", "''")
                                            ' For example, if an earlier row staged ("P1","Pack
                                            ' one"), a later row ("P1","Pack 1") matches this
                                            ' filter and is rejected. This keeps each new code
                                            ' tied to a single description.
                                            drValidate = dtblNTFSTemplatePackMain.Select("Code = '" & sCode & "' AND Description <> '" & sDescription & "'")

                                            If drValidate.Length > 0 Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intCtr + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "NTFS Template Pack", _
                                                                        sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSTemplatePackExcel = False
                                                bflag = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Validating If existing NTFS template pack and NTFS template pack desc need to be updated(NTFS template pack desc existing but NTFS template pack code not existing)
                                If bflag Then
                                    If sFin_Notes_TemplatePlan_Code = "" Then
                                        If dtblNTFSTemplatePackMain.Rows.Count > 0 Then
                                            sCode1 = Trim(.Rows(intCtr)("Code"))
                                            sCode1 = sCode1.Replace("'", "''")
                                            sDescription1 = Trim(.Rows(intCtr)("Description"))
                                            sDescription1 = sDescription1.Replace("'", "''")
                                            ' The reverse case: a staged ("P1","Pack one") causes
                                            ' a later row ("P2","Pack one") to be rejected, so no
                                            ' description is shared by two new codes.
                                            drValidate1 = dtblNTFSTemplatePackMain.Select("Code <> '" & sCode1 & "' AND Description = '" & sDescription1 & "'")

                                            If drValidate1.Length > 0 Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intCtr + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "NTFS Template Pack", _
                                                                        sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSTemplatePackExcel = False
                                                bflag = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Validate if NTFS Template Code & NTFS Template Description exists on Database and Export Worksheet
                                If bflag Then
                                    ' sFin_Notes_Code starts empty for each row and is passed to
                                    ' the template lookup. Its value is what gets stored in the
                                    ' detail row below.
                                    If Not (pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(.Rows(intCtr)("Notes_Main_Code")), _
                                    Trim(.Rows(intCtr)("Notes_Main_Description")), sFin_Notes_Code)) Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intCtr + 1, enumCOAValidation.RECORD_NOT_FOUND, "NTFS Template", _
                                        sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSTemplatePackExcel = False
                                        bflag = False
                                    End If
                                End If

                                If bflag Then
                                    sCode_DBStringFormat = Trim(.Rows(intCtr)("Code"))
                                    sCode_DBStringFormat = sCode_DBStringFormat.Replace("'", "''")
                                    sDesc_DBStringFormat = Trim(.Rows(intCtr)("Description"))
                                    sDesc_DBStringFormat = sDesc_DBStringFormat.Replace("'", "''")
                                    ' The main table gets one row per code and description pair.
                                    ' For example, rows ("P1","Pack one","T1") and ("P1","Pack
                                    ' one","T2") add P1 once, and each adds its own detail row.
                                    drMain = dtblNTFSTemplatePackMain.Select("Code = '" & sCode_DBStringFormat & "' AND Description = '" & sDesc_DBStringFormat & "'")
                                    If drMain.Length = 0 Then
                                        drMainAddRecord = dtblNTFSTemplatePackMain.NewRow
                                        ' The key is empty for a new pack and is filled in by the
                                        ' save step after the insert returns the new key.
                                        drMainAddRecord("Fin_Notes_TemplatePlan_Code") = sFin_Notes_TemplatePlan_Code
                                        drMainAddRecord("Code") = Trim(.Rows(intCtr)("Code"))
                                        drMainAddRecord("Description") = Trim(.Rows(intCtr)("Description"))
                                        dtblNTFSTemplatePackMain.Rows.Add(drMainAddRecord)
                                    End If

                                    ' Every row that passed adds one detail row, keyed by pack
                                    ' code, holding the template key found above.
                                    drDetail = dtblNTFSTemplatePackDetail.NewRow
                                    drDetail("Fin_Notes_TemplatePlan_Code") = sFin_Notes_TemplatePlan_Code
                                    drDetail("Code") = Trim(.Rows(intCtr)("Code"))
                                    drDetail("Fin_Notes_Code") = sFin_Notes_Code
                                    dtblNTFSTemplatePackDetail.Rows.Add(drDetail)
                                End If

                            Next
                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            ' Errors are reported through the handler and the stage returns False, so the caller
            ' writes the error sheet and saves nothing.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportNTFSTemplatePackExcel = False
        End Try

    End Function


    ''' <summary>
    ''' Looks for a stored pack in the current group with exactly this code and description and
    ''' writes its key into sFin_Notes_TemplatePlan_Code. The caller ignores the Boolean result and
    ''' tests whether the key was filled instead. Both values have their single quotes doubled so
    ''' they fit inside the quoted SQL literals. Exceptions are passed up to the caller's Catch.
    ''' </summary>
    Private Function gf_ValidatedNTFSTemplatePack(ByRef sCode As String, _
                                               ByRef sDesc As String, _
                                               ByRef sFin_Notes_TemplatePlan_Code As String) _
                                               As Boolean


        Dim sSQL As String = ""
        Dim lDataset As New DataSet
        Dim sCode_DBStringFormat As String
        Dim sDesc_DBStringFormat As String

        Try
            gf_ValidatedNTFSTemplatePack = False

            sCode_DBStringFormat = sCode
            sCode_DBStringFormat = sCode_DBStringFormat.Replace("'", "''")

            sDesc_DBStringFormat = sDesc
            sDesc_DBStringFormat = sDesc_DBStringFormat.Replace("'", "''")

            sSQL = "SELECT Fin_Notes_TemplatePlan_Code FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK)" & _
            " WHERE GroupCode = '" & clsData.GroupId & "' AND Code = '" & sCode_DBStringFormat & "' AND Description = '" & sDesc_DBStringFormat & "'"

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used. The stored key is converted to
                            ' a string when it is assigned to the ByRef argument.
                            sFin_Notes_TemplatePlan_Code = .Rows(0)("Fin_Notes_TemplatePlan_Code")
                            gf_ValidatedNTFSTemplatePack = True
                            Exit Function

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' True when the current group already has this code with a different description. The caller
    ''' treats that as a clash for a pack that had no exact match.
    ''' </summary>
    Private Function gf_ValidatedNTFSTemplatePackDuplicated(ByRef sCode As String, _
                                               ByRef sDesc As String) _
                                               As Boolean

        Dim sSQL As String = ""
        Dim lDataset As New DataSet
        Dim sCode_DBStringFormat As String
        Dim sDesc_DBStringFormat As String

        Try
            gf_ValidatedNTFSTemplatePackDuplicated = False

            sCode_DBStringFormat = sCode
            sCode_DBStringFormat = sCode_DBStringFormat.Replace("'", "''")

            sDesc_DBStringFormat = sDesc
            sDesc_DBStringFormat = sDesc_DBStringFormat.Replace("'", "''")

            sSQL = "SELECT * FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK)" & _
            " WHERE GroupCode = '" & clsData.GroupId & "' AND Code = '" & sCode_DBStringFormat & "' AND Description <> '" & sDesc_DBStringFormat & "'"

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSTemplatePackDuplicated = True
                            Exit Function

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' True when the current group already has this description under a different code, which the
    ''' caller reports against the description column.
    ''' </summary>
    Private Function gf_ValidatedNTFSTemplatePackDescDuplicated(ByRef sCode As String, _
                                                   ByRef sDesc As String) _
                                                   As Boolean

        Dim sSQL As String = ""
        Dim lDataset As New DataSet
        Dim sCode_DBStringFormat As String
        Dim sDesc_DBStringFormat As String

        Try
            gf_ValidatedNTFSTemplatePackDescDuplicated = False

            sCode_DBStringFormat = sCode
            sCode_DBStringFormat = sCode_DBStringFormat.Replace("'", "''")

            sDesc_DBStringFormat = sDesc
            sDesc_DBStringFormat = sDesc_DBStringFormat.Replace("'", "''")

            sSQL = "SELECT * FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK)" & _
            " WHERE GroupCode = '" & clsData.GroupId & "' AND Code <> '" & sCode_DBStringFormat & "' AND Description = '" & sDesc_DBStringFormat & "'"

            lDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSTemplatePackDescDuplicated = True
                            Exit Function

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Saves each staged pack. A pack without a key is inserted through the insert procedure, and
    ''' the new key comes back in the output parameter. A pack with a key first goes through
    ''' gf_DeleteNTFSTemplatePackDetailRecord and is then updated. Each pack gets an audit row, and
    ''' then its detail rows are inserted. Any failure returns False so the caller can roll back.
    ''' </summary>
    Private Function gf_SaveNTFSTemplatePackMainRecord(ByRef dtblNTFSTemplatePackMain As DataTable, _
                                                    ByRef dtblNTFSTemplatePackDetail As DataTable) As Boolean
        Dim sSQLCmd As String
        Dim sSQL As String
        Dim da As SqlClient.SqlDataAdapter
        Dim sCodeField As String
        Dim sCode As String
        Dim prmFin_Notes_TemplatePlan_Code As SqlClient.SqlParameter
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmCode As SqlClient.SqlParameter
        Dim prmDescription As SqlClient.SqlParameter
        Dim prmModifyLoginId As SqlClient.SqlParameter
        Dim prmFin_Notes_TemplatePlanCodeReturn As SqlClient.SqlParameter
        Dim intCtr As Integer
        Dim intDetailCtr As Integer
        Dim sErrorString As String
        Dim sActionType As String = ""
        Dim sFin_Notes_TemplatePlan_Code As String
        Dim sEntireRowValue As String = ""
        Dim sFieldName As String = ""
        Dim sOldFieldValue As String
        Dim sNewFieldValue As String
        Dim sCode_DBStringFormat As String

        Try
            gf_SaveNTFSTemplatePackMainRecord = True

            'Insert
            prmFin_Notes_TemplatePlan_Code = New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            prmModifyLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            prmFin_Notes_TemplatePlanCodeReturn = New SqlClient.SqlParameter("@Fin_TemplatePlanCodeReturn", SqlDbType.Int)

            With dtblNTFSTemplatePackMain
                If .Rows.Count > 0 Then
                    For intCtr = 0 To .Rows.Count - 1

                        sCode = clsExtended.IsDBStrNull(.Rows(intCtr)("Fin_Notes_TemplatePlan_Code"))
                        If sCode = "" Then
                            sSQL = "Finproc_M_NotesV2_TemplatePlan_MainInsert"
                            prmFin_Notes_TemplatePlanCodeReturn.Direction = ParameterDirection.Output
                            ' The output value is reset before each insert, so an empty result
                            ' after the call means no key was returned for this pack, not a key
                            ' left over from the previous one.
                            prmFin_Notes_TemplatePlanCodeReturn.Value = ""

                            prmFin_Notes_TemplatePlan_Code.Value = 0
                            sActionType = "Insert"
                        Else
                            ' An existing pack goes through the delete procedure for its key
                            ' before it is updated and its sheet rows are inserted again. If that
                            ' call fails, nothing more is saved for any pack.
                            If Not gf_DeleteNTFSTemplatePackDetailRecord(sCode) Then
                                gf_SaveNTFSTemplatePackMainRecord = False
                                Exit Function
                            End If
                            sSQL = "Finproc_M_NotesV2_TemplatePlan_MainUpdate"
                            prmFin_Notes_TemplatePlan_Code.Value = sCode

                            sActionType = "Update"
                        End If

                        prmGroupCode.Value = clsData.GroupId
                        prmCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCtr)("Code")))
                        prmDescription.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCtr)("Description")))
                        prmModifyLoginId.Value = clsData.LoginId

                        ' One audit row is written per pack, with the trimmed code and the action
                        ' type Insert or Update. A failed audit insert stops the save.
                        If Not clsExtended.gf_AuditTrialInsert("M_NTFS_TemplatePlan", "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", sFieldName, sActionType, True, "") Then
                            gf_SaveNTFSTemplatePackMainRecord = False
                            Exit Function
                        End If

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlClient.SqlParameter() _
                            {prmFin_Notes_TemplatePlan_Code, prmGroupCode, prmCode, prmDescription, prmModifyLoginId, _
                            IIf(sCode = "", prmFin_Notes_TemplatePlanCodeReturn, Nothing)})

                        If sCode = "" Then
                            If Not clsExtended.IsDBStrNull(prmFin_Notes_TemplatePlanCodeReturn.Value) = "" Then
                                sCodeField = prmCode.Value
                                sCodeField = sCodeField.Replace("'", "''")
                                If Not dtblNTFSTemplatePackDetail Is Nothing Then
                                    If dtblNTFSTemplatePackDetail.Rows.Count > 0 Then
                                        ' The new key is copied to the staged detail rows that
                                        ' still have an empty key and the same code. The clash
                                        ' checks left each new code with a single description, so
                                        ' matching on code alone picks only this pack's rows.
                                        Dim dr() As DataRow = dtblNTFSTemplatePackDetail.Select("Fin_Notes_TemplatePlan_Code = '' AND Code = '" & sCodeField & "'")
                                        If dr.Length > 0 Then
                                            For intDetailCtr = 0 To dr.Length - 1
                                                dr(intDetailCtr)("Fin_Notes_TemplatePlan_Code") = prmFin_Notes_TemplatePlanCodeReturn.Value
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' The detail rows are saved under the key just returned for a new pack, or
                        ' under the existing key for an updated one.
                        If Not gf_SaveNTFSTemplatePackDetailRecord(IIf(sCode = "", prmFin_Notes_TemplatePlanCodeReturn.Value, sCode), prmCode.Value, dtblNTFSTemplatePackDetail) Then
                            gf_SaveNTFSTemplatePackMainRecord = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_SaveNTFSTemplatePackMainRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Private Function gf_DeleteNTFSTemplatePackDetailRecord(ByRef sFinCode As String) As Boolean

        'Deletion
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmFin_Notes_TemplatePlanCode As SqlClient.SqlParameter
        Dim prmbAll As SqlClient.SqlParameter
        Dim prmFin_Notes_Code As SqlClient.SqlParameter
        Dim sSQL As String
        Dim sSQLCmd As String
        Try
            If sFinCode = "" Then Exit Function

            sSQLCmd = ""
            sSQL = "Finproc_M_NotesV2_TemplatePlanDelete"
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmFin_Notes_TemplatePlanCode = New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.NVarChar, 20)
            prmbAll = New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)
            prmFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            prmGroupCode.Value = clsData.GroupId
            prmFin_Notes_TemplatePlanCode.Value = sFinCode
            prmFin_Notes_Code.Value = 0
            prmbAll.Value = False

            'Include fin_notes_code in primary key for M_NotesV2_TemplatePlan_Detail
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                New SqlClient.SqlParameter() {prmGroupCode, prmFin_Notes_TemplatePlanCode, prmbAll, prmFin_Notes_Code})

            gf_DeleteNTFSTemplatePackDetailRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteNTFSTemplatePackDetailRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per staged template whose pack code matches. The pack key parameter
    ''' is set once and reused, and only the template key changes on each call. Any error is shown
    ''' and returns False, and the caller then stops saving.
    ''' </summary>
    Private Function gf_SaveNTFSTemplatePackDetailRecord(ByRef sFinCode As String, _
                                                        ByRef sCode As String, _
                                                        ByRef dtblNTFSTemplatePackDetail As DataTable) As Boolean 'sub rution to save all update/new item record

        Dim sSQLCmd As String
        Dim prmFin_Notes_TemplatePlan_Code As SqlClient.SqlParameter
        Dim prmFin_Notes_Code As SqlClient.SqlParameter
        Dim sSQL As String
        Dim intCtr As Integer
        Dim drFinNotes() As DataRow
        Dim sCodeField As String

        Try
            gf_SaveNTFSTemplatePackDetailRecord = True

            sSQL = "Finproc_M_NotesV2_TemplatePlan_DetailInsert"
            prmFin_Notes_TemplatePlan_Code = New SqlClient.SqlParameter("@Fin_Notes_TemplatePlan_Code", SqlDbType.Int)
            prmFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            prmFin_Notes_TemplatePlan_Code.Value = sFinCode

            sCodeField = sCode
            sCodeField = sCodeField.Replace("'", "''")
            ' Rows are matched by pack code, which the clash checks keep unique among the staged
            ' packs, so only this pack's templates are inserted.
            drFinNotes = dtblNTFSTemplatePackDetail.Select("Code = '" & sCodeField & "'")

            If drFinNotes.Length > 0 Then
                For intCtr = 0 To drFinNotes.Length - 1
                    prmFin_Notes_Code.Value = clsExtended.IsDBStrNull(drFinNotes(intCtr)("Fin_Notes_Code"))
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, _
                    New SqlClient.SqlParameter() {prmFin_Notes_TemplatePlan_Code, prmFin_Notes_Code})
                Next
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveNTFSTemplatePackDetailRecord = False
            Exit Function
        End Try
    End Function

#End Region

#Region "Export NTFS Template Pack"

    ''' <summary>
    ''' Builds the export workbook. The file name comes from the name box or a default name; an
    ''' existing file is overwritten only after the user confirms. The two export tables are filled,
    ''' rendered through the report, and the sheets are renamed. An audit row records the export.
    ''' Returns False on cancel or on any error.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                      ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, _
                                      ByRef sFormName As String) As Boolean
        Dim strExportPath As String
        Dim strFileName As String
        Dim ReportViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim sReportName As String
        Dim sReportDS As String
        Dim sWorksheetName As String
        Dim sCaption As String
        Dim sPeriod As String
        Dim DR As DialogResult
        Dim sTitle As String
        Dim sExceptionMsg As String

        Try
            gf_ExportTemplate = True

            strExportPath = CType(txtDefaultLoc, TextBox).Text.Trim

            ' The default name is used when the box is ticked or the name field is blank. It
            ' combines the group name, the current year and a two-digit period; for example,
            ' period "3" becomes "03", so the name ends with the year followed by 03.
            If chkDefaultName.Checked = True Or CType(txtFileName, TextBox).Text.Trim = "" Then
                sPeriod = clsData.CurrentPeriod

                If sPeriod.Length = 1 Then
                    sPeriod = "0" & sPeriod
                End If

                strFileName = "NTFSTemplatePack_Automation_" & clsData.GroupName & "_" & clsData.CurrentYear & sPeriod
            Else
                strFileName = CType(txtFileName, TextBox).Text.Trim
            End If

            ' The name goes through gs_ReplaceFileNameNotAllowSpecialChar before it is used in the
            ' existence check and the export path.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            If System.IO.File.Exists(strExportPath & "\" & strFileName & ".xls") Then
                DR = gclsError.gf_DialogResult("OverWriteExcel")
                ' Any answer other than Yes cancels the export and leaves the existing file
                ' untouched.
                If DR <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Return False
                    Exit Function
                End If
            End If

            ' The export tables belong to the class and stay alive between exports, so they are
            ' emptied and their columns redefined before each fill.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable() = False Then
                Return False
            End If

            sCaption = ""

            ReportViewer = New Microsoft.Reporting.WinForms.ReportViewer

            sReportName = "NTFSTemplatePlanAutomation.rdlc"
            sReportDS = "DS_Temp_Rpt_QuanliyingSummary"
            sWorksheetName = "NTFSTemplatePlan_Automation"

            ' The report writes lDSExport to an Excel file at strExportPath under strFileName.
            ' gf_ChangeWorksheetName then opens that file by the same path and name with ".xls".
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, ReportViewer, lDSExport, sWorksheetName, sReportDS, sReportName, strFileName, "ABC", sCaption, strExportPath, "")

            'Change Worksheetname
            gf_ChangeWorksheetName(strExportPath, strFileName)

            If Not clsExtended.gf_AuditTrialInsert(sFormName, strExportPath, strFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") Then
                Return False
                Exit Function
            End If
        Catch ex As Exception
            sExceptionMsg = ex.Message
            ' A file lock is recognized by two fragments of the exception text together, and the
            ' message is replaced with a shorter one that says the workbook is already open.
            If sExceptionMsg.Contains("The process cannot access the file") And sExceptionMsg.Contains("because it is being used by another process") Then sExceptionMsg = "The process cannot access to the Excel file because it is already open"
            gclsError.gf_ErrorHandler(sExceptionMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Empties both export tables and recreates their columns. The names match the columns of the
    ''' export queries, so the values can be copied across by name. dtExportMain also uses the same
    ''' names the import gives to sheet columns A to D.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportNotes.Rows.Clear()
            dtExportNotes.Columns.Clear()

            With dtExportMain
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
            End With

            With dtExportNotes
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the two export tables for the current group. The first query joins packs, detail links
    ''' and the template setup, so it yields one row per pack/template pair ordered by pack code and
    ''' then template code. A pack with templates T1 and T2 gives two rows that both carry its code
    ''' and description, the same one-template-per-row layout the import reads. Because of the inner
    ''' joins, a pack without detail links is not exported. Errors are shown and return False.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean

        Dim dr As DataRow
        Dim sSQL As String = ""
        Dim lDataset As DataSet
        Dim i As Integer

        Try
            gf_InitializeExportDataTable = True

            sSQL = ""
            lDataset = New DataSet

            'NTFS template packs with their templates
            sSQL = "SELECT A.Code, A.Description, Notes_Main_Code, Notes_Main_Description" & _
                    " FROM M_NotesV2_TemplatePlan_Main A WITH (NOLOCK) INNER JOIN M_NotesV2_TemplatePlan_Detail B WITH (NOLOCK) ON" & _
                    "      A.Fin_Notes_TemplatePlan_Code = B.Fin_Notes_TemplatePlan_Code" & _
                    "      INNER JOIN M_NotesV2_Setup_Main C WITH (NOLOCK) ON B.Fin_Notes_Code = C.Fin_Notes_Code" & _
                    " WHERE A.GroupCode = '" & clsData.GroupId & "'" & _
                    " ORDER BY A.Code, Notes_Main_Code"
            lDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                dr = dtExportMain.NewRow
                                dr("Code") = .Rows(i)("Code")
                                dr("Description") = .Rows(i)("Description")
                                dr("Notes_Main_Code") = .Rows(i)("Notes_Main_Code")
                                dr("Notes_Main_Description") = .Rows(i)("Notes_Main_Description")
                                dtExportMain.Rows.Add(dr)
                            Next
                        End If
                    End With
                End If
            End With

            'NTFSMainNotes
            sSQL = "SELECT Notes_Main_Code, Notes_Main_Description" & _
            " FROM M_NotesV2_Setup_Main WITH (NOLOCK)" & _
            " WHERE GroupCode = '" & clsData.GroupId & "'" & _
            " ORDER BY Notes_Main_Code"
            lDataset = clsConnection.gf_ExecuteDataset(sSQL)
            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                dr = dtExportNotes.NewRow
                                dr("Notes_Main_Code") = .Rows(i)("Notes_Main_Code")
                                dr("Notes_Main_Description") = .Rows(i)("Notes_Main_Description")
                                dtExportNotes.Rows.Add(dr)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' This expects the report output to contain Sheet1 with pack data and Sheet2 with the template
    ''' listing. Sheet1 gets the import sheet name so the file can be imported again. Any error
    ''' closes Excel and is passed on to the caller.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, _
                                            ByRef strFileName As String) As Boolean

        Dim LExcel As New Excel.Application
        Dim LWb As Excel.Workbook
        Dim LWs As Excel.Worksheet
        Dim LWsData As Excel.Worksheet
        Dim LWsConfig As Excel.Worksheet

        Try

            LWb = LExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' The report output is expected to have the pack data in Sheet1, which gets the import
            ' sheet name here.
            LWsData = LWb.Sheets.Item("Sheet1")
            LWsData.Name = strAddNTFSTemplatePackName

            LWsData.Tab.ColorIndex = 6
            LWsConfig = LWb.Sheets.Item("Sheet2")
            With LWsConfig 'Config worksheet
                ' The first row is deleted, then a new row 1 is inserted for the bold title, and
                ' then a new row 2 is inserted. The row that was second in the report output
                ' therefore ends up as row 3, below the title and one blank row.
                .Range("A1", "A1").EntireRow.Delete() 'Delete entire first row of config worksheet
                .Name = "NTFSTemplate_Listing"  'Rename config worksheet

                .Range("A1").EntireRow.Insert() 'Insert first row
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "NTFS Template Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert() 'Insert second row
            End With

            ' DisplayGridlines belongs to the active window, so each sheet has to be activated
            ' before its gridlines can be turned on.
            For Each LWs In LWb.Worksheets
                LWs.Activate()
                LExcel.ActiveWindow.DisplayGridlines = True
            Next

            ' The data sheet is selected before saving, so the workbook opens on the sheet the
            ' import reads.
            LWsData.Select()

            ' Alerts are turned off so that saving does not stop on an Excel prompt.
            LExcel.DisplayAlerts = False

            LWb.Save()
            clsExtended.gf_KillExcelProcess(LExcel, LWb)

        Catch ex As Exception
            ' Excel is closed on failure too, and the error is rethrown to gf_ExportTemplate,
            ' which shows it and returns False.
            LExcel.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(LExcel, LWb)
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Returns whether the user's group may run the "ImpExpNTFSSetupTool" form. The True set first
    ''' is replaced by the lookup result, and an exception is shown and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean 'check if user has right to process batch

        Try
            gf_ValidateBatchProcessUserSecurities = True
            Return clsData.gf_ValidateAllowProcessForm("ImpExpNTFSSetupTool", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
