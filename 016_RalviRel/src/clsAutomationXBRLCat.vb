' Imports XBRL worksheet and category definitions from an Excel workbook into the database for one
' XBRL set, and exports a template workbook in the same layout. The import uses Excel automation
' only to check the data sheet, count its rows and remove an old error sheet. It then reads the
' sheet into a DataSet and checks every row in two passes: first cell format, then conflicts with
' the database and with earlier rows of the file. New worksheets are saved before new categories
' inside one transaction. The export fills the class-level DataSet, renders it to .xls through a
' ReportViewer, then renames the sheets so the import can find them again.
Imports FMergeBusiness.clsError
Imports Microsoft.Office.Interop
Imports System.IO
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports FMergeBusiness.clsConnection
Imports MelbeTor
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Import tables are locals of each import call. The export DataSet is a field that is reset and
''' reused on every export, so one instance can run several exports in a row.
''' </summary>
Public Class clsAutomationXBRLCat
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Used only by the export, to render lDSExport to an .xls file through its report helper.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the Excel helpers the import relies on: last-row search, deleting and writing the
    ''' error sheet, the OLE read of the data sheet, and the per-cell error logger
    ''' ps_ImportCOAExcelValidation.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used only to give the error DataTable its column layout before either validation pass logs
    ''' into it.
    ''' </summary>
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc

    ''' <summary>
    ''' Table-type key handed to gf_BuildDatatable, so the error table gets the layout that the
    ''' shared error logger and error-sheet writer work with.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the sheet the import writes errors to. Any sheet with this name is deleted from the
    ''' workbook before each data read and is written again when a validation pass fails.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Data sheet name, shared by both directions. The import requires a sheet with this name
    ''' (compared in lower case), and the export renames Sheet1 to it, so a template made here can
    ''' be imported back.
    ''' </summary>
    Private strAddXBRLCatName As String = "Add_XBRLCategory"

    'Export
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Both export tables belong to one DataSet so a single object can be handed to the report
    ''' renderer. gf_ClearDatatable rebuilds their columns before each export.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportFinSource As DataTable = lDSExport.Tables.Add("dtExportFinSource")

    ''' <summary>
    ''' This override and the ones below have no body, so each returns its type's default (False, or
    ''' Nothing for the DataSet). The form works through the overloads that take controls.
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
    ''' Points the set lookup at the current group's M_XBRL_Set rows, ordered by code. The import
    ''' and export later read the chosen row's Fin_XBRL_Set_Code and Code through
    ''' cboXBRLSet.Text(...), so both columns must stay in the query.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboXBRLSet As FMerge_LookUp) As Boolean
        Try
            With cboXBRLSet
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_XBRL_Set_Code, Code, Description FROM M_XBRL_Set WITH (NOLOCK)"
                ' GroupId goes into the Where clause, so a user only sees the sets of the group
                ' they are working in.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the form before an import or export and stops at the first problem, so the
    ''' ErrorProvider shows one marker at a time. For an export, a blank file name is accepted when
    ''' the default-name box is ticked. This matches gf_ExportTemplate, which builds a default name
    ''' in that case.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboXBRLSet As FMerge_LookUp, ByRef txtDefaultLoc As FMerge_TextBox, _
                                ByRef blnImport As Boolean, ByRef chkDefaultName As CheckBox, ByRef txtFileName As FMerge_TextBox) As Boolean

        Try
            gf_Validate = True
            ' Clearing first removes any marker left by an earlier attempt, so only the current
            ' problem is flagged.
            ErrorProvider.Clear()

            'XBRL Set
            If cboXBRLSet.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSet, resourcesError.GetString("SelectXBRLSet"))
                gf_Validate = False
                Exit Function
            End If

            'Download Location/Extract Files From
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            'File Name
            If Not blnImport Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' An unexpected error counts as a failed check, so the caller does not go on to import
            ' or export.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Runs the whole import for the chosen set: fix the path, prepare the workbook through Excel,
    ''' read the sheet, validate in two passes, then save in one transaction. Returns False on any
    ''' failure. A validation failure writes the error table to the workbook and shows a message; a
    ''' save failure rolls back. The progress bar rises by 10, 5, 30, 30, 5 and 5 (85 in total) and
    ''' is then set to 100.
    ''' </summary>
    Public Function gf_ImportXBRLCategory(ByRef txtDefaultLoc As FMerge_TextBox, _
                                          ByRef cboXBRLSet As FMerge_LookUp, _
                                          ByRef ErrorProvider As ErrorProvider, _
                                          ByRef ProgressBar As ProgressBar, _
                                          ByRef sFormName As String) As Boolean

        ' The Excel instance is created as soon as it is declared, so every exit before the close
        ' below passes it to gf_KillExcelProcess. After that close, later exits have no Excel
        ' instance to release.
        Dim lXLApp As New Excel.Application
        Dim lXLWorkbook As Excel.Workbook
        Dim lXLWorksheet As Excel.Worksheet
        Dim strErrMsg As String

        Dim blnTotalColumnOnly As Boolean
        Try
            gf_ImportXBRLCategory = True

            blnTotalColumnOnly = True
            Dim lDSImport As New DataSet
            Dim bValidXLWSName As Boolean = False

            'Create Error Table
            Dim dtblError As New DataTable
            Dim dtblXBRLCategory As New DataTable
            Dim dtblXBRLWorksheet As New DataTable
            Dim dtblXBRLWorksheetDetail As New DataTable

            Dim intIndex As Integer
            Dim strPath As Object
            Dim strFin_XBRL_Set_Code As String
            strPath = CStr(txtDefaultLoc.Text.Trim)
            strErrMsg = ""
            ' Reads the set key from the lookup's selected row. It filters every database check of
            ' the second pass and is the set that new worksheets are inserted under.
            strFin_XBRL_Set_Code = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            dtblError.Rows.Clear()
            dtblError.Columns.Clear()
            ' Gives the error table its log layout. ps_ImportCOAExcelValidation appends one row
            ' per problem, and gf_ExportErrorWorkSheet receives the table when a pass fails.
            pclsAutomationCFTranDesc.gf_BuildDatatable(dtblError, strDataTableTypeError)

            'Build Data Table
            gf_BuildImportDataTable(dtblXBRLCategory, dtblXBRLWorksheet, dtblXBRLWorksheetDetail)

            'check whether xls already included in the txtDefaultLoc
            intIndex = 0
            ' Appends .xls only when the text has no ".xls" anywhere, ignoring case. For example,
            ' C:\Data\XBRL becomes C:\Data\XBRL.xls, while C:\Data\XBRL.XLS and C:\Data\XBRL.xlsx
            ' are left as typed.
            intIndex = strPath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intIndex = -1 Then
                strPath &= ".xls"
            End If

            'Validate if XL files is opened
            If Not gf_ValidateExcelFileIsOpen(strPath, strErrMsg) Then
                ' gf_ValidateExcelFileIsOpen fills strErrMsg with the reason. The check runs
                ' before Excel opens the file, so a workbook locked elsewhere stops the import
                ' before anything is changed.
                gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                gf_KillExcelProcess(lXLApp, lXLWorkbook)
                gf_ImportXBRLCategory = False
                Exit Function
            End If

            'Setting IgnoreRemoteRequests property to True
            lXLApp.IgnoreRemoteRequests = True

            ' The workbook is opened through automation only for structural work. The cell data is
            ' read later through gf_ExcelConnection, after this instance has been closed.
            lXLWorkbook = lXLApp.Workbooks.Open(strPath)

            'Validate user excel worksheet 
            For Each lXLWorksheet In lXLWorkbook.Worksheets
                ' On a match, Exit For leaves lXLWorksheet pointing at the data sheet, which the
                ' last-row and error-sheet helpers then receive. Names are compared in lower case,
                ' so ADD_XBRLCATEGORY is accepted.
                If lXLWorksheet.Name.ToLower = strAddXBRLCatName.ToLower Then
                    bValidXLWSName = True
                    Exit For
                End If
            Next

            If bValidXLWSName = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_KillExcelProcess(lXLApp, lXLWorkbook)
                gf_ImportXBRLCategory = False
                Exit Function
            End If

            'Find XL last row in worksheet
            Dim iRowCount As Integer
            ' A count of 0 means the data sheet is empty. The count is also passed to the data
            ' read below, together with the last column letter.
            iRowCount = pclsAutomationCOA.gf_FindLastRow(lXLApp, lXLWorkbook, lXLWorksheet, strAddXBRLCatName)
            If iRowCount = 0 Then
                ' This exit comes before the error-sheet delete, so an error sheet left by an
                ' earlier run stays in the workbook when the data sheet is empty.
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_ImportXBRLCategory = False
                gf_KillExcelProcess(lXLApp, lXLWorkbook)
                Exit Function
            End If

            'Delete ErrorList worksheet if exists
            pclsAutomationCOA.gf_DeleteErrorWs(lXLApp, lXLWorkbook, lXLWorksheet, strPath, strErrorWsNme)

            ' Excel is released here, before the data read and any error-sheet export, so this
            ' instance no longer holds the file while those helpers use it by path.
            gf_KillExcelProcess(lXLApp, lXLWorkbook)

            'Bind Excel into DataSet
            ProgressBar.Increment(10)
            ' DoEvents lets the form repaint the progress bar between the long steps of the
            ' import.
            Application.DoEvents()

            ' Reads the sheet named Add_XBRLCategory$ (the OLE form of a sheet name) into
            ' lDSImport, passing iRowCount and "H", the last of the eight template columns.
            If pclsAutomationCOA.gf_ExcelConnection(strPath, strAddXBRLCatName & "$", lDSImport, iRowCount, "H") Then

                'Validate user excel column name
                If Not gf_ValidateExcelColumnName(lDSImport) Then
                    ' A header mismatch also covers sheets with fewer than eight columns, because
                    ' the header check returns False when a column index is missing.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    ProgressBar.Value = 0
                    gf_ImportXBRLCategory = False
                    Exit Function
                End If

                'Done Step 1&2 Checking Excel Structure & Retrieve XL data 
                ProgressBar.Increment(5)
                Application.DoEvents()

                'Initial Excel-Validation 
                If Not pf_ImportXBRLCatExcelValidation(lDSImport, dtblError) Then
                    ' The first pass logs every bad cell across all rows instead of stopping at
                    ' the first bad row. The error sheet therefore lists every format problem at
                    ' once.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(strPath, dtblError, strAddXBRLCatName, strErrorWsNme, False)
                    ' The text is built inline and names the error sheet, so the user knows which
                    ' sheet in the workbook to open.
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                    ProgressBar.Value = 0
                    gf_ImportXBRLCategory = False
                    Exit Function
                End If

                'Done Step 3 validation 
                ProgressBar.Increment(30)
                Application.DoEvents()

                ' The second pass starts with an empty log, so its error sheet shows only its own
                ' findings.
                dtblError.Rows.Clear()

                'Detail Excel-Validation
                If Not gf_ValidatedImportXBRLCatExcel(lDSImport, dtblError, strFin_XBRL_Set_Code, dtblXBRLCategory, _
                                                      dtblXBRLWorksheet, dtblXBRLWorksheetDetail, strErrorWsNme) Then
                    ' Besides checking, the second pass fills the category, worksheet and
                    ' worksheet-detail tables that the save steps read. Only rows that pass every
                    ' check are added.
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(strPath, dtblError, strAddXBRLCatName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                    ProgressBar.Value = 0
                    gf_ImportXBRLCategory = False
                    Exit Function
                End If

                'Done Step 4 detail validation 
                ProgressBar.Increment(30)
                Application.DoEvents()

                'Save Datatable into DB
                ProgressBar.Increment(5)
                Application.DoEvents()

                'Begin Trans
                gf_BeginTrans()

                '1) Audit Trail
                If Not gf_AuditTrialInsert(sFormName, strPath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") Then
                    ' The transaction begun just above covers the audit row and every insert
                    ' below. An audit failure rolls back before any data row is written, and any
                    ' later failure undoes the whole import.
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                    ProgressBar.Value = 0
                    gf_RollbackTrans()
                    gf_ImportXBRLCategory = False
                    Exit Function
                End If

                '2) Save XBRLWorksheet
                If Not gf_SaveXBRLWorksheet(dtblXBRLWorksheet, strFin_XBRL_Set_Code, cboXBRLSet, dtblXBRLWorksheetDetail, dtblXBRLCategory) Then
                    ' Worksheets must be saved before categories. gf_SaveXBRLWorksheet writes each
                    ' new worksheet's generated key into the category rows that still carry an
                    ' empty Fin_XBRL_MainCat_Code.
                    ProgressBar.Value = 0
                    gf_RollbackTrans()
                    gf_ImportXBRLCategory = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                '3) Save XBRL Category
                If Not gf_SaveXBRLCategory(dtblXBRLCategory, cboXBRLSet) Then
                    ' Exceptions inside the save helpers are reported by the helpers themselves,
                    ' so this branch only resets the bar and rolls back.
                    ProgressBar.Value = 0
                    gf_RollbackTrans()
                    gf_ImportXBRLCategory = False
                    Exit Function
                End If

                ' The commit runs only after the audit row, all worksheets and all categories have
                ' been written.
                gf_CommitTrans()

                ProgressBar.Value = 100
                Application.DoEvents()
            Else
                ' When the sheet cannot be read into the DataSet, the import fails here without a
                ' message of its own.
                gf_ImportXBRLCategory = False
            End If

        Catch ex As Exception
            ' Any unexpected error shows its message and releases the Excel instance again before
            ' reporting failure.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
            gf_KillExcelProcess(lXLApp, lXLWorkbook)
            gf_ImportXBRLCategory = False
        End Try
    End Function

    ''' <summary>
    ''' Creates the in-memory tables that the second pass fills and the save steps read. Every
    ''' column is a string, including the keys. A new worksheet's Fin_XBRL_MainCat_Code stays empty
    ''' until its insert returns a key, and the save step finds rows to update by that empty value.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblXBRLCategory As DataTable, ByRef dtblXBRLWorksheet As DataTable, ByRef dtblXBRLWorksheetDetail As DataTable)

        With dtblXBRLCategory
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Fin_XBRL_MainCat_Code", GetType(System.String))
            .Columns.Add("XBRLMainCode", GetType(System.String))
            .Columns.Add("ElementID", GetType(System.String))
            .Columns.Add("ElementLabel", GetType(System.String))
            .Columns.Add("IsTotal", GetType(System.String))
        End With

        With dtblXBRLWorksheet
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
        End With

        ' Holds one row per distinct pair of worksheet code and source ParameterID, turned into
        ' detail inserts once the worksheet has a key.
        With dtblXBRLWorksheetDetail
            .Columns.Add("Fin_XBRL_MainCat_Code", GetType(System.String))
            .Columns.Add("XBRLMainCode", GetType(System.String))
            .Columns.Add("ObreRixSource", GetType(System.String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the eight header captions in columns A to H, compared in lower case, and renames each
    ''' matching column to the internal name that both validation passes and the save steps use. All
    ''' eight are checked even after a mismatch. A sheet with no data rows returns True untouched,
    ''' leaving the empty case to the first validation pass. Fewer than eight columns raises inside
    ''' and returns False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Not .Columns(0).Caption.ToString.ToLower = "xbrl worksheet code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "XBRLMainCode"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "xbrl worksheet description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "XBRLMainDesc"
                            End If

                            If Not .Columns(2).Caption.ToString.ToLower = "obrerix source" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "ObreRixSource"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "xbrl category code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "XBRLCatCode"
                            End If

                            If Not .Columns(4).Caption.ToString.ToLower = "xbrl category description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "XBRLCatDesc"
                            End If

                            If Not .Columns(5).Caption.ToString.ToLower = "total column (yes/y, no/blank)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "IsTotal"
                            End If

                            If Not .Columns(6).Caption.ToString.ToLower = "xbrl column description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "ElementLabel"
                            End If

                            If Not .Columns(7).Caption.ToString.ToLower = "xbrl column id" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "ElementID"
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
    ''' First pass: checks each cell for presence, length and leading or trailing spaces. Each
    ''' problem is logged with its column letter and i + 1 as the row. Later column groups run only
    ''' while the row still passes: C after A and B, D and E after C, F after those, and G and H
    ''' only for non-total rows. Returns False if any row logged an error.
    ''' </summary>
    Private Function pf_ImportXBRLCatExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean
        Dim i As Integer
        Dim blnPassValidation, blnCheck As Boolean
        Dim strWord, strFirstChar, strMiddleChar, strLastChar As String
        Dim strStartChar, strEndChar As String

        Try
            pf_ImportXBRLCatExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        'No Data
                        If .Rows.Count = 0 Then
                            ' Returns at once with a message, so the row loop never runs on an
                            ' empty table.
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                            pf_ImportXBRLCatExcelValidation = False
                            Exit Function
                        End If

                        For i = 0 To .Rows.Count - 1
                            ' Reset for each row. It gates only the later column groups of that
                            ' row; the function result stays False once any row has failed.
                            blnPassValidation = True

                            '*** Column A: XBRL Worksheet Code
                            'Blank
                            If IsDBStrNull(.Rows(i).Item("XBRLMainCode")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (i + 1), enumCOAValidation.IsMissing, "XBRL Worksheet Code", "", "")
                                pf_ImportXBRLCatExcelValidation = False
                                blnPassValidation = False
                            End If

                            ' Length and spacing checks run only on non-blank codes, so a blank
                            ' cell logs just the missing-value error.
                            If Not IsDBStrNull(.Rows(i).Item("XBRLMainCode")) = "" Then
                                'Max 8 char
                                If IsDBStrNull(.Rows(i).Item("XBRLMainCode")).Length > 8 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (i + 1), enumCOAValidation.MaxNoFigures, "eight (8)", "", "")
                                    pf_ImportXBRLCatExcelValidation = False
                                    blnPassValidation = False
                                End If

                                'Start with space
                                If IsDBStrNull(.Rows(i).Item("XBRLMainCode")).Length > 0 Then
                                    strStartChar = .Rows(i).Item("XBRLMainCode").ToString.Substring(0, 1)
                                    If strStartChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (i + 1), enumCOAValidation.DectectSpacePrefix, "XBRL Worksheet Code", "", "")
                                        pf_ImportXBRLCatExcelValidation = False
                                        blnPassValidation = False
                                    Else
                                        'Containing space
                                        strWord = .Rows(i).Item("XBRLMainCode").ToString
                                        If strWord.Contains(" ") Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (i + 1), 9, resourcesError.GetString("CodeWithSpace"), "", "")
                                            pf_ImportXBRLCatExcelValidation = False
                                            blnPassValidation = False
                                        End If

                                    End If
                                End If
                            End If

                            '*** Column B: XBRL Worksheet Description
                            'Blank
                            If IsDBStrNull(.Rows(i).Item("XBRLMainDesc")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (i + 1), enumCOAValidation.IsMissing, "XBRL Worksheet Description", "", "")
                                pf_ImportXBRLCatExcelValidation = False
                                blnPassValidation = False
                            End If

                            If Not IsDBStrNull(.Rows(i).Item("XBRLMainDesc")) = "" Then
                                'Max 100 char
                                If IsDBStrNull(.Rows(i).Item("XBRLMainDesc")).Length > 100 Then
                                    ' Descriptions are limited to 100 characters, the size of the
                                    ' @Description parameter used when worksheets are inserted.
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (i + 1), enumCOAValidation.MaxNoFigures, "hundred (100)", "", "")
                                    pf_ImportXBRLCatExcelValidation = False
                                    blnPassValidation = False
                                End If
                            End If

                            'Starting & Ending space
                            If IsDBStrNull(.Rows(i).Item("XBRLMainDesc")).Length > 0 Then
                                strEndChar = .Rows(i).Item("XBRLMainDesc").ToString.Substring(0, 1)
                                If strEndChar = " " Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (i + 1), enumCOAValidation.DectectSpacePrefix, "XBRL Worksheet Description", "", "")
                                    pf_ImportXBRLCatExcelValidation = False
                                    blnPassValidation = False
                                End If

                                ' Substring(Length - 1, 1) takes the last character. "Assets " has
                                ' 7 characters, so index 6 is read, which is a space, and the row
                                ' fails.
                                strEndChar = .Rows(i).Item("XBRLMainDesc").ToString.Substring(.Rows(i).Item("XBRLMainDesc").ToString.Length - 1, 1)
                                If strEndChar = " " Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (i + 1), enumCOAValidation.DectectSpacePostfix, "XBRL Worksheet Description", "", "")
                                    pf_ImportXBRLCatExcelValidation = False
                                    blnPassValidation = False
                                End If
                            End If

                            '*** Column C: ObreRix Source
                            If blnPassValidation Then
                                'Blank
                                If IsDBStrNull(.Rows(i).Item("ObreRixSource")).Length = 0 Then
                                    ' Only presence is checked here. Whether the text names an
                                    ' allowed source is left to the second pass, which looks it up
                                    ' in M_SystemParameter.
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", (i + 1), enumCOAValidation.IsMissing, "FinIntegarte Source", "", "")
                                    pf_ImportXBRLCatExcelValidation = False
                                    blnPassValidation = False
                                End If
                            End If

                            '*** Column D: XBRL Category Code
                            If blnPassValidation Then
                                'Blank
                                If IsDBStrNull(.Rows(i).Item("XBRLCatCode")).Length = 0 Then
                                    ' The category code follows the same rules as the worksheet
                                    ' code: required, at most 8 characters, no spaces.
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", (i + 1), enumCOAValidation.IsMissing, "XBRL Category Code", "", "")
                                    pf_ImportXBRLCatExcelValidation = False
                                    blnPassValidation = False
                                End If

                                If Not IsDBStrNull(.Rows(i).Item("XBRLCatCode")) = "" Then
                                    'Max 8 char
                                    If IsDBStrNull(.Rows(i).Item("XBRLCatCode")).Length > 8 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", (i + 1), enumCOAValidation.MaxNoFigures, "eight (8)", "", "")
                                        pf_ImportXBRLCatExcelValidation = False
                                        blnPassValidation = False
                                    End If

                                    'Start with space
                                    If IsDBStrNull(.Rows(i).Item("XBRLCatCode")).Length > 0 Then
                                        strStartChar = .Rows(i).Item("XBRLCatCode").ToString.Substring(0, 1)
                                        If strStartChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", (i + 1), enumCOAValidation.DectectSpacePrefix, "XBRL Category Code", "", "")
                                            pf_ImportXBRLCatExcelValidation = False
                                            blnPassValidation = False
                                        Else
                                            'Containing space
                                            strWord = .Rows(i).Item("XBRLCatCode").ToString
                                            If strWord.Contains(" ") Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", (i + 1), 9, resourcesError.GetString("CodeWithSpace"), "", "")
                                                pf_ImportXBRLCatExcelValidation = False
                                                blnPassValidation = False
                                            End If

                                        End If
                                    End If
                                End If

                                '*** Column E: XBRL Category Description
                                'Blank
                                If IsDBStrNull(.Rows(i).Item("XBRLCatDesc")).Length = 0 Then
                                    ' The category description follows the worksheet description
                                    ' rules: required, at most 100 characters, no leading or
                                    ' trailing space.
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (i + 1), enumCOAValidation.IsMissing, "XBRL Category Description", "", "")
                                    pf_ImportXBRLCatExcelValidation = False
                                    blnPassValidation = False
                                End If

                                If Not IsDBStrNull(.Rows(i).Item("XBRLCatDesc")) = "" Then
                                    'Max 100 characters
                                    If IsDBStrNull(.Rows(i).Item("XBRLCatDesc")).Length > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (i + 1), enumCOAValidation.MaxNoFigures, "hundred (100)", "", "")
                                        pf_ImportXBRLCatExcelValidation = False
                                        blnPassValidation = False
                                    End If
                                End If

                                'Starting & Ending space
                                If IsDBStrNull(.Rows(i).Item("XBRLCatDesc")).Length > 0 Then
                                    strEndChar = .Rows(i).Item("XBRLCatDesc").ToString.Substring(0, 1)
                                    If strEndChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (i + 1), enumCOAValidation.DectectSpacePrefix, "XBRL Category Description", "", "")
                                        pf_ImportXBRLCatExcelValidation = False
                                        blnPassValidation = False
                                    End If

                                    strEndChar = .Rows(i).Item("XBRLCatDesc").ToString.Substring(.Rows(i).Item("XBRLCatDesc").ToString.Length - 1, 1)
                                    If strEndChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (i + 1), enumCOAValidation.DectectSpacePostfix, "XBRL Category Description", "", "")
                                        pf_ImportXBRLCatExcelValidation = False
                                        blnPassValidation = False
                                    End If
                                End If
                            End If

                            '*** Column F: Total Column (Yes/Y, No/Blank)
                            If blnPassValidation Then
                                'Invalid char (not y)
                                If Not IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                    ' Besides a blank cell, only "y" in either case is accepted.
                                    ' Any other non-blank text is logged, including "Yes".
                                    If Not IsDBStrNull(.Rows(i).Item("IsTotal")).ToLower = "y" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (i + 1), enumCOAValidation.OnlyYAllowed, "", "", "")
                                        ' The row stays marked as passing here. Because IsTotal is
                                        ' non-blank, G and H are skipped for it anyway.
                                        pf_ImportXBRLCatExcelValidation = False
                                    End If
                                End If
                            End If

                            '*** Column G: XBRL Column Description
                            If blnPassValidation Then
                                ' Total rows skip G and H, because the second pass builds their
                                ' label from the worksheet description and leaves their column ID
                                ' empty.
                                If IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                    'Blank
                                    If IsDBStrNull(.Rows(i).Item("ElementLabel")).Length = 0 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", (i + 1), enumCOAValidation.IsMissing, "XBRL Column Description", "", "")
                                        pf_ImportXBRLCatExcelValidation = False
                                        blnPassValidation = False
                                    End If

                                    If Not IsDBStrNull(.Rows(i).Item("ElementLabel")) = "" Then
                                        'Max 255 characters
                                        If IsDBStrNull(.Rows(i).Item("ElementLabel")).Length > 255 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", (i + 1), enumCOAValidation.MaxNoFigures, "255", "", "")
                                            pf_ImportXBRLCatExcelValidation = False
                                            blnPassValidation = False
                                        End If
                                    End If

                                    'Starting & Ending space
                                    If IsDBStrNull(.Rows(i).Item("ElementLabel")).Length > 0 Then
                                        strEndChar = .Rows(i).Item("ElementLabel").ToString.Substring(0, 1)
                                        If strEndChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", (i + 1), enumCOAValidation.DectectSpacePrefix, "XBRL Column Description", "", "")
                                            pf_ImportXBRLCatExcelValidation = False
                                            blnPassValidation = False
                                        End If

                                        strEndChar = .Rows(i).Item("ElementLabel").ToString.Substring(.Rows(i).Item("ElementLabel").ToString.Length - 1, 1)
                                        If strEndChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", (i + 1), enumCOAValidation.DectectSpacePostfix, "XBRL Column Description", "", "")
                                            pf_ImportXBRLCatExcelValidation = False
                                            blnPassValidation = False
                                        End If
                                    End If

                                    '*** Column H: XBRL Column ID
                                    'Blank
                                    If IsDBStrNull(.Rows(i).Item("ElementID")).Length = 0 Then
                                        ' Column H is checked even if G failed in the same row,
                                        ' because it sits inside the same IsTotal block rather
                                        ' than behind blnPassValidation.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", (i + 1), enumCOAValidation.IsMissing, "XBRL Column ID", "", "")
                                        pf_ImportXBRLCatExcelValidation = False
                                        blnPassValidation = False
                                    End If

                                    If Not IsDBStrNull(.Rows(i).Item("ElementID")) = "" Then
                                        'Max 255 characters
                                        If IsDBStrNull(.Rows(i).Item("ElementID")).Length > 255 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", (i + 1), enumCOAValidation.MaxNoFigures, "255", "", "")
                                            pf_ImportXBRLCatExcelValidation = False
                                            blnPassValidation = False
                                        End If
                                    End If

                                    'Starting & Ending space
                                    If IsDBStrNull(.Rows(i).Item("ElementID")).Length > 0 Then
                                        strEndChar = .Rows(i).Item("ElementID").ToString.Substring(0, 1)
                                        If strEndChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", (i + 1), enumCOAValidation.DectectSpacePrefix, "XBRL Column ID", "", "")
                                            pf_ImportXBRLCatExcelValidation = False
                                            blnPassValidation = False
                                        End If

                                        strEndChar = .Rows(i).Item("ElementID").ToString.Substring(.Rows(i).Item("ElementID").ToString.Length - 1, 1)
                                        If strEndChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", (i + 1), enumCOAValidation.DectectSpacePostfix, "XBRL Column ID", "", "")
                                            pf_ImportXBRLCatExcelValidation = False
                                            blnPassValidation = False
                                        End If
                                    End If
                                End If
                            End If

                        Next

                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception ends the pass as failed without a message and without an error row.
            pf_ImportXBRLCatExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Second pass: compares each row with the chosen set in the database and with rows already
    ''' accepted from the file. At most one conflict is logged per row, since each check runs only
    ''' while the row still passes. Rows that pass go into the category, worksheet and detail
    ''' tables. A worksheet whose exact code and description already exist reuses its key; otherwise
    ''' its key stays empty until saved. sOriWorksheetName is passed on to the logger.
    ''' </summary>
    Private Function gf_ValidatedImportXBRLCatExcel(ByRef lExcelDataset As DataSet, _
                                                     ByRef tblErrorLog As DataTable, _
                                                     ByRef sFin_XBRL_Set_Code As String, _
                                                     ByRef dtblXBRLCategory As DataTable, _
                                                     ByRef dtblXBRLWorksheet As DataTable, _
                                                     ByRef dtblXBRLWorksheetDetail As DataTable, _
                                                     ByRef sOriWorksheetName As String) As Boolean
        Dim i As Integer
        Dim blnPassValidation, blnCheck As Boolean
        Dim sFin_XBRL_MainCat_Code, sObreRixSource, sFin_XBRL_SubCat_Code, sElementId, sElementLabel, sIsTotal As String

        Dim dr(), drWsDetail(), drWsLevelDetail(), drXBRLWorksheetDetail(), drXBRLCategory(), drWorksheet() As DataRow
        Dim sCode, sDesc, sCode2, sDesc2 As String

        Dim sObreRixSource_Err As String
        Dim sElementId1 As String

        Dim drNew As DataRow
        Try
            gf_ValidatedImportXBRLCatExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        'No Data
                        If .Rows.Count > 0 Then
                            'Loop in Excel
                            For i = 0 To .Rows.Count - 1
                                ' The per-row keys and values are cleared so that nothing found
                                ' for a previous row carries into this one.
                                blnPassValidation = True

                                'Clear
                                sFin_XBRL_MainCat_Code = ""
                                sObreRixSource = ""
                                sFin_XBRL_SubCat_Code = ""
                                sIsTotal = ""
                                sElementId = ""
                                sElementLabel = ""

                                'validate XBRLWorksheet
                                gf_ValidatedXBRLWorksheet(Trim(.Rows(i).Item("XBRLMainCode")), Trim(.Rows(i).Item("XBRLMainDesc")), sFin_XBRL_Set_Code, sFin_XBRL_MainCat_Code)
                                ' An empty key means no exact code-and-description match in the
                                ' set. In that case, a worksheet with the same code but another
                                ' description in the database is a conflict. For example, database
                                ' W1/Assets against sheet W1/Asset is logged on A.
                                If sFin_XBRL_MainCat_Code = "" Then
                                    'Not Exist in DB > Validate Duplicate in Excel
                                    If gf_ValidatedXBRLWorksheetDuplicated(Trim(.Rows(i).Item("XBRLMainCode")), Trim(.Rows(i).Item("XBRLMainDesc")), sFin_XBRL_Set_Code) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (i + 1), enumCOAValidation.UPDATEPROCESS, "XBRL worksheet", "", "")
                                        gf_ValidatedImportXBRLCatExcel = False
                                        blnPassValidation = False
                                    End If
                                End If

                                If blnPassValidation Then
                                    'Not Exist in DB
                                    If sFin_XBRL_MainCat_Code = "" Then
                                        ' The reverse case: another code in the set already uses
                                        ' this description. For example, database W2/Assets
                                        ' against sheet W1/Assets is logged on B.
                                        If gf_ValidatedXBRLWorksheetDescDuplicated(Trim(.Rows(i).Item("XBRLMainCode")), Trim(.Rows(i).Item("XBRLMainDesc")), sFin_XBRL_Set_Code) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (i + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "XBRL worksheet", "", "")
                                            gf_ValidatedImportXBRLCatExcel = False
                                            blnPassValidation = False
                                        End If
                                    End If
                                End If

                                If blnPassValidation Then
                                    If sFin_XBRL_MainCat_Code = "" Then
                                        ' dtblXBRLWorksheet holds new worksheets accepted from
                                        ' earlier rows, so this compares the row with the file
                                        ' itself. W1/Assets on one row and W1/Asset on a later row
                                        ' fails the later row.
                                        If dtblXBRLWorksheet.Rows.Count > 0 Then
                                            'cate code
                                            sCode = Trim(.Rows(i).Item("XBRLMainCode"))
                                            ' Apostrophes are doubled because the value sits
                                            ' inside a quoted DataTable.Select expression; for
                                            ' example, Owner's Equity becomes Owner''s Equity.
                                            sCode = sCode.Replace("'", "''")
                                            'cate desc
                                            sDesc = Trim(.Rows(i).Item("XBRLMainDesc"))
                                            sDesc = sDesc.Replace("'", "''")

                                            dr = dtblXBRLWorksheet.Select("Code = '" & sCode & "' AND Description <> '" & sDesc & "'")
                                            If dr.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (i + 1), enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "XBRL worksheet", sOriWorksheetName, "")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnPassValidation Then
                                    If sFin_XBRL_MainCat_Code = "" Then
                                        If dtblXBRLWorksheet.Rows.Count > 0 Then
                                            'cate code
                                            sCode2 = Trim(.Rows(i).Item("XBRLMainCode"))
                                            sCode2 = sCode2.Replace("'", "''")
                                            'cate desc
                                            sDesc2 = Trim(.Rows(i).Item("XBRLMainDesc"))
                                            sDesc2 = sDesc2.Replace("'", "''")

                                            ' Different code with the same description within the
                                            ' file, for example W1/Assets followed later by
                                            ' W2/Assets, is logged on B.
                                            dr = dtblXBRLWorksheet.Select("Code <> '" & sCode2 & "' AND Description = '" & sDesc2 & "'")
                                            If dr.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (i + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "XBRL worksheet", sOriWorksheetName, "")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                '*** Column C: ObreRix Source
                                If blnPassValidation Then
                                    ' Mode 0 matches the trimmed text against the allowed source
                                    ' descriptions and returns the ParameterID in sObreRixSource.
                                    ' From here on, the row's source is that ID, not the text.
                                    If Not gf_ValidatedObreRixSource(Trim(.Rows(i).Item("ObreRixSource")), 0, sObreRixSource) Then
                                        'Check invalid
                                        sObreRixSource_Err = ""
                                        ' Mode 1 only builds the message listing the allowed
                                        ' descriptions and returns False, so the error is logged
                                        ' whenever mode 0 found no match.
                                        If Not gf_ValidatedObreRixSource(Trim(.Rows(i).Item("ObreRixSource")), 1, sObreRixSource_Err) Then
                                            'ObreRix Source is invalid
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", (i + 1), 9, sObreRixSource_Err, sOriWorksheetName, "")
                                            gf_ValidatedImportXBRLCatExcel = False
                                            blnPassValidation = False
                                        End If
                                    End If
                                End If

                                'Check Duplicate
                                If blnPassValidation Then
                                    'Check Duplicate within Detail
                                    If sFin_XBRL_MainCat_Code <> "" Then
                                        'Check ObreRix Source
                                        If Not gf_ValidatedObreRixSourceDuplicated(Trim(.Rows(i).Item("ObreRixSource")), 0, sFin_XBRL_MainCat_Code, sObreRixSource, "") Then
                                            '1. Not allowing duplicate record in DB
                                            sObreRixSource_Err = ""
                                            If Not gf_ValidatedObreRixSourceDuplicated(Trim(.Rows(i).Item("ObreRixSource")), 1, sFin_XBRL_MainCat_Code, sObreRixSource, sObreRixSource_Err) Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", (i + 1), 9, sObreRixSource_Err, sOriWorksheetName, "")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                '2. Not Allowing duplicate record in Excel.
                                If blnPassValidation Then
                                    'if not exist DB
                                    If sFin_XBRL_MainCat_Code = "" Then

                                        'Check duplicate within Detail level
                                        If dtblXBRLWorksheetDetail.Rows.Count > 0 Then
                                            'Code
                                            sCode = Trim(.Rows(i).Item("XBRLMainCode"))
                                            sCode = sCode.Replace("'", "''")
                                            'Desc
                                            sDesc = Trim(.Rows(i).Item("ObreRixSource"))
                                            sDesc = sDesc.Replace("'", "''")

                                            drWsDetail = dtblXBRLWorksheetDetail.Select("XBRLMainCode = '" & sCode & "' AND ObreRixSource <> '" & sObreRixSource & "'")
                                            If drWsDetail.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", (i + 1), enumCOAValidation.DESCRIPTION_IS_DIFFERENT, "ObreRix source", sOriWorksheetName, "XBRL worksheet")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If

                                    End If
                                End If

                                'Code is exist or not
                                'in DB - sFin_XBRL_SubCat_Code <> ""
                                'in Excel - dtblXBRLCategory
                                If blnPassValidation Then
                                    ' gf_ValidatedXBRLCat returns False when the category code and
                                    ' description already exist in the set, or when the query
                                    ' fails. Re-importing an existing category is therefore
                                    ' rejected, and rows that pass keep sFin_XBRL_SubCat_Code
                                    ' empty.
                                    If Not gf_ValidatedXBRLCat(Trim(.Rows(i).Item("XBRLCatCode")), Trim(.Rows(i).Item("XBRLCatDesc")), sFin_XBRL_Set_Code, sFin_XBRL_SubCat_Code) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", (i + 1), enumCOAValidation.INSERTPROCESSFAIL, "XBRL Category", sOriWorksheetName, "")
                                        gf_ValidatedImportXBRLCatExcel = False
                                        blnPassValidation = False
                                    End If
                                End If

                                If blnPassValidation Then
                                    If sFin_XBRL_SubCat_Code = "" Then
                                        'Not Exist in DB > Validate Duplicate code
                                        If gf_ValidatedXBRLCatDuplicated(Trim(.Rows(i).Item("XBRLCatCode")), Trim(.Rows(i).Item("XBRLCatDesc")), sFin_XBRL_Set_Code) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", (i + 1), enumCOAValidation.UPDATEPROCESS, "XBRL category", "", "")
                                            gf_ValidatedImportXBRLCatExcel = False
                                            blnPassValidation = False
                                        End If
                                    End If
                                End If

                                If blnPassValidation Then
                                    If sFin_XBRL_SubCat_Code = "" Then
                                        'Not Exist in DB > Validate Duplicate description
                                        If gf_ValidatedXBRLCatDescDuplicated(Trim(.Rows(i).Item("XBRLCatCode")), Trim(.Rows(i).Item("XBRLCatDesc")), sFin_XBRL_Set_Code) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (i + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "XBRL category", "", "")
                                            gf_ValidatedImportXBRLCatExcel = False
                                            blnPassValidation = False
                                        End If
                                    End If
                                End If

                                If blnPassValidation Then
                                    If sFin_XBRL_SubCat_Code = "" Then
                                        ' The same in-file code and description checks as for
                                        ' worksheets, here against categories accepted from
                                        ' earlier rows.
                                        If dtblXBRLCategory.Rows.Count > 0 Then
                                            'cate code
                                            sCode = Trim(.Rows(i).Item("XBRLCatCode"))
                                            sCode = sCode.Replace("'", "''")
                                            'cate desc
                                            sDesc = Trim(.Rows(i).Item("XBRLCatDesc"))
                                            sDesc = sDesc.Replace("'", "''")

                                            drXBRLCategory = dtblXBRLCategory.Select("Code = '" & sCode & "' AND Description <> '" & sDesc & "'")
                                            If drXBRLCategory.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", (i + 1), enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "XBRL category", sOriWorksheetName, "")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnPassValidation Then
                                    If sFin_XBRL_SubCat_Code = "" Then
                                        If dtblXBRLCategory.Rows.Count > 0 Then
                                            'cate code
                                            sCode2 = Trim(.Rows(i).Item("XBRLCatCode"))
                                            sCode2 = sCode2.Replace("'", "''")
                                            'cate desc
                                            sDesc2 = Trim(.Rows(i).Item("XBRLCatDesc"))
                                            sDesc2 = sDesc2.Replace("'", "''")

                                            drXBRLCategory = dtblXBRLCategory.Select("Code <> '" & sCode2 & "' AND Description = '" & sDesc2 & "'")
                                            If drXBRLCategory.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (i + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "XBRL category", sOriWorksheetName, "")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' Turns the sheet's "y" into the "Yes" or "No" strings that the
                                ' in-file total check and gf_SaveXBRLCategory compare against.
                                If blnPassValidation Then
                                    If Not IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                        sIsTotal = "Yes"
                                    Else
                                        sIsTotal = "No"
                                    End If
                                End If

                                'Check duplicate during import
                                ' Validate if exist in DB but the IsTotal will not allow update
                                If blnPassValidation Then
                                    ' Each worksheet may have only one total column. For a
                                    ' worksheet already in the database, a new total row is
                                    ' refused if a category with IsTotal = 1 already exists under
                                    ' it.
                                    If sFin_XBRL_MainCat_Code <> "" Then
                                        'Check Duplicate - Not allow duplicate from action file
                                        If Not IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                            If Not gf_ValidateXBRLCatIsTotal(sFin_XBRL_MainCat_Code) Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (i + 1), enumCOAValidation.ResourceErrorMessage, "XBRLOneIsTotalColumnOnly", sOriWorksheetName, "")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Check duplicate is not allow within Excel
                                If blnPassValidation Then
                                    ' Within the file, a worksheet code may have only one accepted
                                    ' row with IsTotal "Yes"; two "y" rows under W1 fail the
                                    ' second. The filter uses the worksheet code, so it also
                                    ' covers rows that belong to an existing worksheet.
                                    If Not IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                        If dtblXBRLCategory.Rows.Count > 0 Then
                                            'Main cate code
                                            sCode = Trim(.Rows(i).Item("XBRLMainCode"))
                                            sCode = sCode.Replace("'", "''")

                                            drXBRLCategory = dtblXBRLCategory.Select("XBRLMainCode = '" & sCode & "' AND IsTotal = 'Yes'")
                                            If drXBRLCategory.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (i + 1), enumCOAValidation.ResourceErrorMessage, "XBRLOneIsTotalColumnOnly", sOriWorksheetName, "")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' Total rows take their label from the worksheet description; for
                                ' example, Current Assets becomes "Current Assets Total".
                                If blnPassValidation Then
                                    If IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                        sElementLabel = Trim(IsDBStrNull(.Rows(i).Item("ElementLabel")))
                                    Else
                                        sElementLabel = Trim(IsDBStrNull(.Rows(i).Item("XBRLMainDesc"))) & " Total"
                                    End If
                                End If

                                ' This runs even for failed rows. For non-total rows the first
                                ' pass already required column H, and this pass only runs when
                                ' every row passed the first one, so Trim always receives a value.
                                If IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                    sElementId = Trim(.Rows(i).Item("ElementID"))
                                Else
                                    sElementId = ""
                                End If

                                ' Column IDs of non-total rows must be unique across the set in
                                ' the database and across the file. Total rows have an empty ID
                                ' and skip both checks.
                                If blnPassValidation Then
                                    If IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                        'Check ElementId is exist in DB
                                        If Not gf_ValidatedXBRLCatElementId(sElementId, sFin_XBRL_Set_Code) Then
                                            'Exist in DB
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", (i + 1), enumCOAValidation.duplicatedRecordWitnDiffCode, "XBRL column id", sOriWorksheetName, "")
                                            gf_ValidatedImportXBRLCatExcel = False
                                            blnPassValidation = False
                                        End If
                                    End If
                                End If

                                If blnPassValidation Then
                                    If IsDBStrNull(.Rows(i).Item("IsTotal")) = "" Then
                                        If dtblXBRLCategory.Rows.Count > 0 Then
                                            sElementId1 = sElementId
                                            sElementId1 = sElementId1.Replace("'", "''")
                                            drXBRLCategory = dtblXBRLCategory.Select("ElementID = '" & sElementId1 & "'")
                                            If drXBRLCategory.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", (i + 1), enumCOAValidation.duplicatedRecordWitnDiffCode, "XBRL column id", sOriWorksheetName, "")
                                                gf_ValidatedImportXBRLCatExcel = False
                                                blnPassValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                'Add row in Excel into datatable
                                If blnPassValidation Then
                                    ' Every passing row arrives here with an empty
                                    ' sFin_XBRL_SubCat_Code, so a category row is always added. It
                                    ' carries either the existing worksheet key or an empty key
                                    ' that gf_SaveXBRLWorksheet fills later.
                                    If sFin_XBRL_SubCat_Code = "" Then
                                        'dtblXBRLCategory
                                        drNew = dtblXBRLCategory.NewRow
                                        drNew.Item("Code") = Trim(.Rows(i).Item("XBRLCatCode"))
                                        drNew.Item("Description") = Trim(.Rows(i).Item("XBRLCatDesc"))
                                        drNew.Item("Fin_XBRL_MainCat_Code") = sFin_XBRL_MainCat_Code
                                        drNew.Item("XBRLMainCode") = Trim(.Rows(i).Item("XBRLMainCode"))
                                        drNew.Item("ElementID") = sElementId
                                        drNew.Item("ElementLabel") = sElementLabel
                                        drNew.Item("IsTotal") = sIsTotal
                                        dtblXBRLCategory.Rows.Add(drNew)
                                    End If

                                    ' Worksheet and detail rows are added once per distinct
                                    ' code-and-description pair and code-and-source pair. Several
                                    ' category rows under W1 therefore yield one worksheet row and
                                    ' one detail row. Rows of existing worksheets add neither.
                                    If sFin_XBRL_MainCat_Code = "" Then
                                        'dtblXBRLWorksheet
                                        sCode = Trim(.Rows(i).Item("XBRLMainCode"))
                                        sCode = sCode.Replace("'", "''")
                                        sDesc = Trim(.Rows(i).Item("XBRLMainDesc"))
                                        sDesc = sDesc.Replace("'", "''")

                                        drWorksheet = dtblXBRLWorksheet.Select("Code = '" & sCode & "' AND Description = '" & sDesc & "'")
                                        If drWorksheet.Length = 0 Then
                                            drNew = dtblXBRLWorksheet.NewRow
                                            drNew.Item("Code") = Trim(.Rows(i).Item("XBRLMainCode"))
                                            drNew.Item("Description") = Trim(.Rows(i).Item("XBRLMainDesc"))
                                            dtblXBRLWorksheet.Rows.Add(drNew)
                                        End If

                                        'dtblXBRLWorksheetDetail
                                        drXBRLWorksheetDetail = dtblXBRLWorksheetDetail.Select("XBRLMainCode = '" & sCode & "' AND ObreRixSource = '" & sObreRixSource & "'")
                                        If drXBRLWorksheetDetail.Length = 0 Then
                                            drNew = dtblXBRLWorksheetDetail.NewRow
                                            drNew.Item("Fin_XBRL_MainCat_Code") = sFin_XBRL_MainCat_Code
                                            drNew.Item("XBRLMainCode") = Trim(.Rows(i).Item("XBRLMainCode"))
                                            drNew.Item("ObreRixSource") = sObreRixSource
                                            dtblXBRLWorksheetDetail.Rows.Add(drNew)
                                        End If
                                    End If

                                End If

                            Next

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' On an exception the error is reported and the pass fails. The tables may hold some
            ' rows by then, but the import stops before saving.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportXBRLCatExcel = False
        End Try
    End Function

    'Validate Import XBRL Worksheet
    Private Function gf_ValidatedXBRLWorksheet(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String, ByRef sFin_XBRL_MainCat_Code As String) As Boolean
        Dim strSql As String
        Dim drDO As DataSet
        Dim sCode1, sDesc1 As String
        Try
            gf_ValidatedXBRLWorksheet = False
            strSql = ""
            drDO = New DataSet

            'cate code
            sCode1 = sCode
            ' Doubling apostrophes keeps a value such as Owner's inside the SQL string literal.
            sCode1 = sCode1.Replace("'", "''")

            'cate desc
            sDesc1 = sDesc
            sDesc1 = sDesc1.Replace("'", "''")

            strSql = "SELECT Fin_XBRL_MainCat_Code FROM M_XBRL_MainCat_Main WITH (NOLOCK) " _
                        & "WHERE GroupCode = '" & GroupId & "' AND Code = '" & sCode1 & "' AND Description = '" & sDesc1 & "' AND       Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'"

            drDO = gf_ExecuteDataset(strSql)
            With drDO
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read, so if several rows match, the first key
                            ' returned is the one used.
                            sFin_XBRL_MainCat_Code = .Rows(0).Item("Fin_XBRL_MainCat_Code")
                            gf_ValidatedXBRLWorksheet = True
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedXBRLWorksheet = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the set already has this worksheet code with a different description. An
    ''' exception also returns True, so a failed query stops the row rather than letting it through.
    ''' </summary>
    Private Function gf_ValidatedXBRLWorksheetDuplicated(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim strSql As String
        Dim drDO As DataSet
        Dim sCode1, sDesc1 As String
        Try
            gf_ValidatedXBRLWorksheetDuplicated = False
            strSql = ""
            drDO = New DataSet

            'cate code
            sCode1 = sCode
            sCode1 = sCode1.Replace("'", "''")

            'cate desc
            sDesc1 = sDesc
            sDesc1 = sDesc1.Replace("'", "''")

            strSql = "SELECT * FROM M_XBRL_MainCat_Main WITH (NOLOCK) " _
                        & "WHERE GroupCode = '" & GroupId & "' AND Code = '" & sCode1 & "' AND Description <> '" & sDesc1 & "' AND       Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'"

            drDO = gf_ExecuteDataset(strSql)
            With drDO
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedXBRLWorksheetDuplicated = True
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedXBRLWorksheetDuplicated = True
        End Try
    End Function

    ''' <summary>
    ''' Returns True when another code in the set already has this description. Errors are reported
    ''' and also return True.
    ''' </summary>
    Private Function gf_ValidatedXBRLWorksheetDescDuplicated(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim strSql As String
        Dim drDO As DataSet
        Dim sCode1, sDesc1 As String
        Try
            gf_ValidatedXBRLWorksheetDescDuplicated = False
            strSql = ""
            drDO = New DataSet

            'cate code
            sCode1 = sCode
            sCode1 = sCode1.Replace("'", "''")
            'cate desc
            sDesc1 = sDesc
            sDesc1 = sDesc1.Replace("'", "''")

            strSql = "SELECT * FROM M_XBRL_MainCat_Main WITH (NOLOCK) " _
                        & "WHERE GroupCode = '" & GroupId & "' AND Code <> '" & sCode1 & "' AND Description = '" & sDesc1 & "' AND       Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'"

            drDO = gf_ExecuteDataset(strSql)
            With drDO
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedXBRLWorksheetDescDuplicated = True
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedXBRLWorksheetDescDuplicated = True
        End Try
    End Function

    ''' <summary>
    ''' Works in two modes, chosen by iType. Mode 0 matches sDesc against the XBRLType parameter
    ''' rows with IDs 5, 6 or 7 and, on a hit, returns True with the ParameterID in sReturnMsg. Any
    ''' other mode returns False and builds a message listing those rows' descriptions in
    ''' ParameterID order.
    ''' </summary>
    Private Function gf_ValidatedObreRixSource(ByRef sDesc As String, ByRef iType As Integer, ByRef sReturnMsg As String) As Boolean
        Dim strSql As String
        Dim ds As DataSet
        Dim sDesc1 As String
        Dim i As Integer
        Try
            gf_ValidatedObreRixSource = False

            strSql = ""
            ds = New DataSet

            strSql = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " & _
                    "WHERE ParameterType = 'XBRLType' AND ParameterID IN ('5', '6', '7') "

            ' The base query ends with a space, which the ORDER BY appended in the other mode
            ' needs in order to form valid SQL.
            If iType = 0 Then
                'desc
                sDesc1 = sDesc
                sDesc1 = sDesc1.Replace("'", "''")
                strSql += " AND Description = '" & sDesc1 & "'"
            Else
                strSql += "ORDER BY ParameterID"
            End If

            ds = gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedObreRixSource = True
                                sReturnMsg = .Rows(0).Item("ParameterID")
                            Else
                                sReturnMsg = "You are just allowed to define "

                                ' Example with descriptions A and B: the loop builds "You are just
                                ' allowed to define ''A'' or ''B'' or ". Removing the last three
                                ' characters ("or ") and appending gives "...''A'' or ''B'' on
                                ' this field".
                                For i = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(i).Item("Description") & "''" & " or "

                                    If i = .Rows.Count - 1 Then
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg = sReturnMsg + "on this field"
                                    End If
                                Next
                            End If
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedObreRixSource = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the sources already attached to an existing worksheet by joining
    ''' M_XBRL_MainCat_Detail to the XBRLType parameters. Mode 0 returns True when the ParameterID
    ''' in sObreRixSource is attached to sFin_XBRL_MainCat_Code. Mode 1 never returns True; it only
    ''' fills sMsg with the descriptions of every attached source, and leaves it empty when none are
    ''' attached.
    ''' </summary>
    Private Function gf_ValidatedObreRixSourceDuplicated(ByRef sDesc As String, ByRef iType As Integer, ByRef sFin_XBRL_MainCat_Code As String, _
                                                              ByRef sObreRixSource As String, ByRef sMsg As String) As Boolean
        Dim strSql As String
        Dim ds As DataSet
        Dim i As Integer
        Try
            gf_ValidatedObreRixSourceDuplicated = False
            strSql = ""
            ds = New DataSet

            strSql = "SELECT * FROM M_XBRL_MainCat_Detail A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON      ObreRixSource = ParameterID WHERE Fin_XBRL_MainCat_Code = '" & sFin_XBRL_MainCat_Code & "' AND ParameterType = 'XBRLType'"

            If iType = 0 Then
                strSql += " AND ObreRixSource = '" & sObreRixSource & "'"
            Else
                strSql += ""
            End If

            ds = gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If iType = 0 Then 'ObreRixSource is exist in Detail table
                            If .Rows.Count > 0 Then
                                gf_ValidatedObreRixSourceDuplicated = True
                            End If
                        End If
                        If iType = 1 Then 'Return Error Msg
                            If .Rows.Count > 0 Then
                                sMsg = "You are just allowed to define "

                                ' The message is built the same way as in
                                ' gf_ValidatedObreRixSource, so both errors on column C read
                                ' alike.
                                For i = 0 To .Rows.Count - 1
                                    sMsg = sMsg & "''" & .Rows(i).Item("Description") & "''" & " or "

                                    If i = .Rows.Count - 1 Then
                                        sMsg = sMsg.Remove(sMsg.Length - 3, 3)
                                        sMsg = sMsg + "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedObreRixSourceDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no category with this exact code and description exists in the set, found
    ''' through the category, worksheet and set joins. On a hit it returns False and writes the
    ''' category key into sFin_XBRL_SubCat_Code. Errors also return False, so the caller rejects the
    ''' row.
    ''' </summary>
    Private Function gf_ValidatedXBRLCat(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String, ByRef sFin_XBRL_SubCat_Code As String) As Boolean
        Dim strSql As String
        Dim drDO As DataSet
        Dim sCode1, sDesc1 As String
        Try
            gf_ValidatedXBRLCat = True
            strSql = ""
            drDO = New DataSet

            'cate code
            sCode1 = sCode
            sCode1 = sCode1.Replace("'", "''")

            'cate desc
            sDesc1 = sDesc
            sDesc1 = sDesc1.Replace("'", "''")

            strSql = "SELECT Fin_XBRL_SubCat_Code FROM M_XBRL_SubCat A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON      A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code      INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " _
                        & "WHERE A.GroupCode = '" & GroupId & "' AND A.Code = '" & sCode1 & "' AND A.Description = '" & sDesc1 & "' AND       C.Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'"

            drDO = gf_ExecuteDataset(strSql)
            With drDO
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_XBRL_SubCat_Code = .Rows(0).Item("Fin_XBRL_SubCat_Code")
                            gf_ValidatedXBRLCat = False
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedXBRLCat = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the set already has this category code with another description. Errors
    ''' are reported and also return True.
    ''' </summary>
    Private Function gf_ValidatedXBRLCatDuplicated(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim strSql As String
        Dim drDO As DataSet
        Dim sCode1, sDesc1 As String
        Try
            gf_ValidatedXBRLCatDuplicated = False
            strSql = ""
            drDO = New DataSet
            'cate code
            sCode1 = sCode
            sCode1 = sCode1.Replace("'", "''")
            'cate desc
            sDesc1 = sDesc
            sDesc1 = sDesc1.Replace("'", "''")

            strSql = "SELECT * FROM M_XBRL_SubCat A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON      A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code      INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " _
                        & "WHERE A.GroupCode = '" & GroupId & "' AND A.Code = '" & sCode1 & "' AND A.Description <> '" & sDesc1 & "' AND       C.Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'"

            drDO = gf_ExecuteDataset(strSql)
            With drDO
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedXBRLCatDuplicated = True
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedXBRLCatDuplicated = True
        End Try
    End Function

    ''' <summary>
    ''' Returns True when another category code in the set already uses this description. Errors are
    ''' reported and also return True.
    ''' </summary>
    Private Function gf_ValidatedXBRLCatDescDuplicated(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim strSql As String
        Dim drDO As DataSet
        Dim sCode1, sDesc1 As String
        Try
            gf_ValidatedXBRLCatDescDuplicated = False
            strSql = ""
            drDO = New DataSet

            'cate code
            sCode1 = sCode
            sCode1 = sCode1.Replace("'", "''")
            'cate desc
            sDesc1 = sDesc
            sDesc1 = sDesc1.Replace("'", "''")

            strSql = "SELECT * FROM M_XBRL_SubCat A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON      A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code      INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " _
                        & "WHERE A.GroupCode = '" & GroupId & "' AND A.Code <> '" & sCode1 & "' AND A.Description = '" & sDesc1 & "' AND       C.Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'"

            drDO = gf_ExecuteDataset(strSql)
            With drDO
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedXBRLCatDescDuplicated = True
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedXBRLCatDescDuplicated = True
        End Try
    End Function


    ''' <summary>
    ''' Returns False when the worksheet already has a category with IsTotal = 1, and True
    ''' otherwise; an error also returns False. The filter is by worksheet key and group, not by
    ''' set.
    ''' </summary>
    Private Function gf_ValidateXBRLCatIsTotal(ByRef sFin_XBRL_MainCat_Code As String) As Boolean
        Dim strSql As String
        Dim ds As DataSet

        Try
            gf_ValidateXBRLCatIsTotal = True
            ds = New DataSet

            strSql = "SELECT * FROM M_XBRL_SubCat A WITH (NOLOCK) " _
                        & "WHERE A.GroupCode = '" & GroupId & "' AND Fin_XBRL_MainCat_Code = '" & sFin_XBRL_MainCat_Code & "' AND IsTotal = 1"

            ds = gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidateXBRLCatIsTotal = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateXBRLCatIsTotal = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the element ID is already used by any category in the set, and True when
    ''' it is free. Errors are reported and return False. sDesc carries the element ID.
    ''' </summary>
    Private Function gf_ValidatedXBRLCatElementId(ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim strSql As String
        Dim drDO As DataSet
        Dim sDesc1 As String

        Try
            gf_ValidatedXBRLCatElementId = True

            strSql = ""
            drDO = New DataSet

            'cate desc
            sDesc1 = sDesc
            sDesc1 = sDesc1.Replace("'", "''")

            strSql = "SELECT ElementID FROM M_XBRL_SubCat A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON      A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code      INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " _
                        & "WHERE A.GroupCode = '" & GroupId & "' AND ElementID = '" & sDesc1 & "' AND       C.Fin_XBRL_Set_Code = '" & sFin_XBRL_Set_Code & "'"

            drDO = gf_ExecuteDataset(strSql)
            With drDO
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedXBRLCatElementId = False
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedXBRLCatElementId = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each new worksheet. For each key the insert returns, it also inserts that
    ''' worksheet's detail rows and writes the key onto its category rows. It runs inside the
    ''' caller's transaction, and any failure returns False so the caller rolls back.
    ''' </summary>
    Private Function gf_SaveXBRLWorksheet(ByRef dtblXBRLWorksheet As DataTable, _
                                          ByRef sFin_XBRL_Set_Code As String, _
                                          ByRef cboXBRLSet As FMerge_LookUp, _
                                          ByRef dtblXBRLWorksheetDetail As DataTable, _
                                          ByRef dtblXBRLCategory As DataTable) As Boolean

        Dim i As Integer
        Dim sCode As String

        Try
            gf_SaveXBRLWorksheet = True

            ' The parameter objects are created once and reused for every row, so each pass of the
            ' loop sets their values again before the call.
            Dim spFin_XBRL_MainCat_Code As New SqlClient.SqlParameter("@Fin_XBRL_MainCat_Code", SqlDbType.Int)
            Dim spGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim spCode As New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim spDesc As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim spFin_XBRL_Set_Code As New SqlClient.SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            Dim spFin_XBRL_MainCat_CodeReturn As New SqlClient.SqlParameter("@Fin_XBRL_MainCat_CodeReturn", SqlDbType.Int)
            Dim strStoreProc As String = ""

            With dtblXBRLWorksheet
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        'xbrl code
                        strStoreProc = "Finproc_M_XBRL_MainCat_MainInsert"

                        spFin_XBRL_MainCat_CodeReturn.Direction = ParameterDirection.Output
                        ' The output value is reset before each call, so an empty value after the
                        ' call means no key came back for this row.
                        spFin_XBRL_MainCat_CodeReturn.Value = ""
                        spFin_XBRL_MainCat_Code.Value = 0
                        spGroupCode.Value = GroupId
                        spCode.Value = IsDBStrNull(.Rows(i).Item("Code"))
                        spDesc.Value = IsDBStrNull(.Rows(i).Item("Description"))
                        spFin_XBRL_Set_Code.Value = sFin_XBRL_Set_Code

                        ' An audit row is written before each worksheet insert, recording the
                        ' worksheet code and the set's Code.
                        If Not gf_AuditTrialInsert("M_XBRL_MainCategory", "", "", "", _
                                                    spCode.Value, "", "", "", "", cboXBRLSet.Text("Code"), "", "", "", "", "Insert", True, "") Then
                            gf_SaveXBRLWorksheet = False
                            Exit Function
                        End If

                        ' A result of 0 from the procedure call is treated as a failed insert and
                        ' stops the save.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProc, _
                              spFin_XBRL_MainCat_Code, _
                              spGroupCode, _
                              spCode, _
                              spDesc, _
                              spFin_XBRL_Set_Code, _
                              spFin_XBRL_MainCat_CodeReturn) = 0 Then
                            gf_SaveXBRLWorksheet = False
                            Exit Function
                        End If

                        'insert detail
                        If Not IsDBStrNull(spFin_XBRL_MainCat_CodeReturn.Value) = "" Then
                            ' The returned key is copied into the input parameter, which the
                            ' detail procedure also receives. sCode is escaped for the Select
                            ' filters below.
                            sCode = spCode.Value
                            sCode = sCode.Replace("'", "''")
                            spFin_XBRL_MainCat_Code.Value = spFin_XBRL_MainCat_CodeReturn.Value

                            strStoreProc = "Finproc_M_XBRL_MainCat_DetailInsert"

                            ' A new source parameter is created for each worksheet and reused for
                            ' each of its detail rows.
                            Dim spObreRixSource As New SqlClient.SqlParameter("@ObreRixSource", SqlDbType.Int)
                            If dtblXBRLWorksheetDetail.Rows.Count > 0 Then
                                ' Matches detail rows by worksheet code among rows that still have
                                ' no key. Each match becomes one detail insert with the worksheet
                                ' key and the source ParameterID.
                                Dim drWorksheetDetail() As DataRow = dtblXBRLWorksheetDetail.Select("Fin_XBRL_MainCat_Code = '' AND XBRLMainCode = '" & sCode & "'")
                                If drWorksheetDetail.Length > 0 Then
                                    Dim j As Integer
                                    For j = 0 To drWorksheetDetail.Length - 1
                                        spObreRixSource.Value = drWorksheetDetail(j).Item("ObreRixSource")
                                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProc, _
                                                            spFin_XBRL_MainCat_Code, _
                                                            spObreRixSource) = 0 Then
                                            gf_SaveXBRLWorksheet = False
                                            Exit Function
                                        End If
                                    Next
                                End If
                            End If

                            If dtblXBRLCategory.Rows.Count > 0 Then
                                ' Writes the new key into the matching category rows, so
                                ' gf_SaveXBRLCategory can pass it as Fin_XBRL_MainCat_Code. Rows
                                ' of existing worksheets already carry a key and are not matched.
                                Dim drWorksheetDetail() As DataRow = dtblXBRLCategory.Select("Fin_XBRL_MainCat_Code = '' AND XBRLMainCode = '" & sCode & "'")
                                If drWorksheetDetail.Length > 0 Then
                                    Dim j As Integer
                                    For j = 0 To drWorksheetDetail.Length - 1
                                        drWorksheetDetail(j).Item("Fin_XBRL_MainCat_Code") = spFin_XBRL_MainCat_CodeReturn.Value
                                    Next
                                End If
                            End If

                        End If

                    Next
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveXBRLWorksheet = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one category per row of dtblXBRLCategory within the caller's transaction, writing an
    ''' audit row before each insert. It must run after gf_SaveXBRLWorksheet, so that every row
    ''' already carries a worksheet key.
    ''' </summary>
    Private Function gf_SaveXBRLCategory(ByRef dtblXBRLCategory As DataTable, _
                                          ByRef cboXBRLSet As FMerge_LookUp) As Boolean
        Dim i As Integer

        Try
            gf_SaveXBRLCategory = True

            Dim spFin_XBRL_SubCat_Code As New SqlClient.SqlParameter("@Fin_XBRL_SubCat_Code", SqlDbType.Int)
            Dim spGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim spCode As New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim spDesc As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
            Dim spFin_XBRL_MainCat_Code As New SqlClient.SqlParameter("@Fin_XBRL_MainCat_Code", SqlDbType.Int)
            Dim spElementID As New SqlClient.SqlParameter("@ElementID", SqlDbType.NVarChar, 255)
            Dim spElementLabel As New SqlClient.SqlParameter("@ElementLabel", SqlDbType.NVarChar, 255)
            Dim spIsTotal As New SqlClient.SqlParameter("@IsTotal", SqlDbType.Bit)
            Dim spFin_XBRL_SubCat_CodeReturn As New SqlClient.SqlParameter("@Fin_XBRL_SubCat_CodeReturn", SqlDbType.Int)
            Dim strStoreProc As String

            strStoreProc = "Finproc_M_XBRL_SubCatInsert"

            With dtblXBRLCategory
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        spFin_XBRL_SubCat_CodeReturn.Direction = ParameterDirection.Output
                        spFin_XBRL_SubCat_CodeReturn.Value = ""
                        spFin_XBRL_SubCat_Code.Value = 0
                        spGroupCode.Value = GroupId
                        spCode.Value = IsDBStrNull(.Rows(i).Item("Code"))
                        spDesc.Value = IsDBStrNull(.Rows(i).Item("Description"))
                        spFin_XBRL_MainCat_Code.Value = IsDBStrNull(.Rows(i).Item("Fin_XBRL_MainCat_Code"))
                        spElementID.Value = IsDBStrNull(.Rows(i).Item("ElementID"))
                        spElementLabel.Value = IsDBStrNull(.Rows(i).Item("ElementLabel"))

                        ' "Yes" becomes bit True and anything else False; the second pass writes
                        ' only "Yes" or "No" into this column.
                        If IsDBStrNull(.Rows(i).Item("IsTotal")) = "Yes" Then
                            spIsTotal.Value = True
                        Else
                            spIsTotal.Value = False
                        End If


                        ' Each audit row records the set's Code and the worksheet code next to the
                        ' category code.
                        If Not gf_AuditTrialInsert("M_XBRL_SubCategory", "", "", "", _
                                                    spCode.Value, "", "", "", "", cboXBRLSet.Text("Code"), IsDBStrNull(.Rows(i).Item("XBRLMainCode")), "", "", "", "Insert", True, "") Then
                            gf_SaveXBRLCategory = False
                            Exit Function
                        End If

                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreProc, _
                                                    spFin_XBRL_SubCat_Code, _
                                                    spGroupCode, _
                                                    spCode, _
                                                    spDesc, _
                                                    spFin_XBRL_MainCat_Code, _
                                                    spElementID, _
                                                    spElementLabel, _
                                                    spIsTotal, _
                                                    spFin_XBRL_SubCat_CodeReturn) = 0 Then
                            gf_SaveXBRLCategory = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveXBRLCategory = False
        End Try
    End Function

    'Export template
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, ByRef cboXBRLSet As FMerge_LookUp, ByRef txtFileName As FMerge_TextBox, ByRef chkDefaultName As CheckBox, ByRef chkWithRecord As CheckBox, ByRef sFormName As String) As Boolean
        ' Builds the template workbook. It picks the file name and asks before overwriting, then
        ' fills the export tables, including existing records only when chkWithRecord is ticked.
        ' It renders the tables to .xls through a ReportViewer, renames the sheets for import, and
        ' writes an audit entry. Returns False on cancel or any failure.
        Dim strPath As String
        Dim rtn As DialogResult
        Dim strDefaultName As String

        Try
            gf_ExportTemplate = True

            strPath = CStr(txtDefaultLoc.Text.Trim)

            ' The default name is used when the box is ticked or the name is blank. For example,
            ' set SetA and group G1 give "XBRLCategory_AutomationTemplate_SetA G1" before special
            ' characters are replaced.
            If chkDefaultName.Checked Or txtFileName.Text.Trim = "" Then
                strDefaultName = "XBRLCategory_AutomationTemplate_" & cboXBRLSet.Text & " " & GroupName
            Else
                strDefaultName = txtFileName.Text.Trim
            End If
            'replace special charactor
            gs_ReplaceFileNameNotAllowSpecialChar(strDefaultName)

            ' The existence check uses the cleaned name plus .xls, the same name the renaming step
            ' opens afterwards.
            If File.Exists(strPath & "\" & strDefaultName & ".xls") = True Then
                rtn = gclsError.gf_DialogResult("OverWriteExcel")
                If rtn <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' Rows and columns of both tables are reset, so a second export in the same session
            ' does not append to the first.
            gf_ClearDatatable()

            If gf_InitializeExportDataTable(chkWithRecord, cboXBRLSet) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            'ExcelExport
            Dim strError As String = ""
            Dim objReportViewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim strLayoutFile, strDataSet, strReportName, strGroupName As String
            strLayoutFile = "XBRLCategoryAutomation.rdlc"
            strDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            strReportName = "XBRLAutomation"
            strGroupName = "ABC"

            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, objReportViewer, lDSExport, strReportName, _
                                                         strDataSet, strLayoutFile, strDefaultName, strGroupName, strError, _
                                                         strPath, "")

            ' This runs after the file has been written. It reopens the file through Excel to
            ' rename Sheet1 to the import sheet name; otherwise, importing this template would
            ' fail the sheet-name check.
            gf_ChangeWorksheetName(strPath, strDefaultName)

            'Audit Trial
            If Not gf_AuditTrialInsert(sFormName, strPath, strDefaultName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") Then
                gf_ExportTemplate = False
                Exit Function
            End If


        Catch ex As Exception
            Dim strErr As String
            strErr = ex.Message
            ' Rewrites the file-in-use I/O message into a shorter note that the workbook is
            ' already open. Other messages pass through unchanged.
            If strErr.Contains("The process cannot access the file") And strErr.Contains("because it is being used by another process") Then
                strErr = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strErr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Removes rows and columns from both export tables and adds the columns back. The main table's
    ''' column names match the aliases of the export query, and the listing's match
    ''' M_SystemParameter.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportFinSource.Rows.Clear()
            dtExportFinSource.Columns.Clear()

            With dtExportMain
                .Columns.Add("WorksheetCode", Type.GetType("System.String"))
                .Columns.Add("Worksheet", Type.GetType("System.String"))
                .Columns.Add("ObreRixSource", Type.GetType("System.String"))
                .Columns.Add("CategoryCode", Type.GetType("System.String"))
                .Columns.Add("Category", Type.GetType("System.String"))
                .Columns.Add("TotalColumn", Type.GetType("System.String"))
                .Columns.Add("XBRLColumnDesc", Type.GetType("System.String"))
                .Columns.Add("XBRLColumnID", Type.GetType("System.String"))
            End With
            With dtExportFinSource
                .Columns.Add("ParameterID", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the main export table with the set's existing records only when chkWithRecord is
    ''' ticked. It always fills the source listing with the XBRLType parameters 5, 6 and 7, the same
    ''' ones the import accepts. Errors are reported and return False.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef chkWithRecord As CheckBox, _
                                                  ByRef cboXBRLSet As FMerge_LookUp) As Boolean

        Dim i As Integer
        Dim strSql As String
        Dim ds As DataSet
        Dim dr, dr1 As DataRow

        Try
            gf_InitializeExportDataTable = True
            strSql = ""
            ds = New DataSet

            If chkWithRecord.Checked Then
                ' The CASE columns mirror the import format. A total row exports "Y" with a blank
                ' description and ID; a non-total row exports a blank total column with its label
                ' and ID. An exported workbook therefore passes the first validation pass. The
                ' join to the detail table yields one row per category and attached source,
                ' ordered by worksheet code, then category code.
                strSql = "SELECT B.Code AS WorksheetCode, B.Description AS Worksheet, E.Description AS ObreRixSource,        A.Code AS CategoryCode, A.Description AS Category,        CASE WHEN ISNULL(IsTotal,0) = 1 THEN 'Y' ELSE '' END AS TotalColumn,        CASE WHEN ISNULL(IsTotal,0) = 0 THEN ElementLabel ELSE '' END AS XBRLColumnDesc,        CASE WHEN ISNULL(IsTotal,0) = 0 THEN ElementID ELSE '' END AS XBRLColumnID FROM M_XBRL_SubCat A WITH (NOLOCK) INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON      A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code      INNER JOIN M_XBRL_MainCat_Detail C WITH (NOLOCK) ON      B.Fin_XBRL_MainCat_Code = C.Fin_XBRL_MainCat_Code And A.Fin_XBRL_MainCat_Code = C.Fin_XBRL_MainCat_Code      INNER JOIN M_SystemParameter E WITH (NOLOCK) ON ParameterID = ObreRixSource WHERE A.GroupCode = '" & GroupId & "' AND B.Fin_XBRL_Set_Code = '" & cboXBRLSet.Text("Fin_XBRL_Set_Code") & "' AND       ParameterType = 'XBRLType' ORDER BY B.Code, A.Code"

                ds = gf_NewExecuteDataset(strSql)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For i = 0 To .Rows.Count - 1
                                    dr = Me.dtExportMain.NewRow
                                    dr.Item("WorksheetCode") = .Rows(i).Item("WorksheetCode")
                                    dr.Item("Worksheet") = .Rows(i).Item("Worksheet")
                                    dr.Item("ObreRixSource") = .Rows(i).Item("ObreRixSource")
                                    dr.Item("CategoryCode") = .Rows(i).Item("CategoryCode")
                                    dr.Item("Category") = .Rows(i).Item("Category")
                                    dr.Item("TotalColumn") = .Rows(i).Item("TotalColumn")
                                    dr.Item("XBRLColumnDesc") = .Rows(i).Item("XBRLColumnDesc")
                                    dr.Item("XBRLColumnID") = .Rows(i).Item("XBRLColumnID")
                                    Me.dtExportMain.Rows.Add(dr)
                                Next
                            End If
                        End With
                    End If
                End With
            End If
            'get obrerix
            strSql = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) " & _
                    "WHERE ParameterType = 'XBRLType' AND ParameterID IN ('5', '6', '7') ORDER BY ParameterID "

            ds = gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                dr1 = dtExportFinSource.NewRow
                                dr1.Item("ParameterID") = .Rows(i).Item("ParameterID")
                                dr1.Item("Description") = .Rows(i).Item("Description")
                                dtExportFinSource.Rows.Add(dr1)
                            Next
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
    ''' Reopens the rendered workbook through its own Excel instance and expects sheets named Sheet1
    ''' and Sheet2. Sheet1 becomes the import sheet with a coloured tab. Sheet2 becomes the source
    ''' listing with a bold title in A1 and a blank row below it. Errors are rethrown after Excel is
    ''' released, so gf_ExportTemplate reports them.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, _
                               ByRef strFileName As String) As Boolean

        'Export Template Excel begin

        Dim lXLApp As New Excel.Application
        Dim lXLWorkbook As Excel.Workbook
        Dim lXLWorksheet, lXLWorksheet2, lXLWsht As Excel.Worksheet

        Try

            lXLWorkbook = lXLApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            lXLWorksheet = lXLWorkbook.Sheets("Sheet1")
            lXLWorksheet.Name = strAddXBRLCatName
            lXLWorksheet.Tab.ColorIndex = 6 'color yellow

            lXLWorksheet2 = lXLWorkbook.Sheets("Sheet2")
            With lXLWorksheet2
                ' The first row is deleted and replaced by an inserted title row. A second
                ' inserted row then leaves row 2 empty, so the remaining listing starts at row 3.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "ObreRixSource_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "XBRL ObreRix Source (Column) Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With


            ' DisplayGridlines belongs to the window and applies to the active sheet, so each
            ' sheet is activated in turn.
            For Each lXLWsht In lXLWorkbook.Worksheets
                lXLWsht.Activate()
                lXLApp.ActiveWindow.DisplayGridlines = True
            Next

            ' The data sheet is selected last, so it is the active sheet when the workbook is
            ' saved.
            lXLWorksheet.Select()

            ' Alerts are turned off so that Save, and the close that follows, do not stop on an
            ' Excel prompt.
            lXLApp.DisplayAlerts = False
            lXLWorkbook.Save()

            'Close excel
            gf_KillExcelProcess(lXLApp, lXLWorkbook)

        Catch ex As Exception
            lXLApp.DisplayAlerts = False
            gf_KillExcelProcess(lXLApp, lXLWorkbook)
            Throw
        End Try

    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            ' Access is granted only when gf_ValidateAllowProcessForm allows the ImpExpXBRLTool
            ' form for the user's group. An error is reported and denies access.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImpExpXBRLTool", UserGroupId)
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
