' Imports and exports a group's conversion setup through an Excel workbook, in which each
' conversion rule (code and description) is linked to NTFS templates and to template conversion
' codes. An import reads one named worksheet into a DataSet and runs header checks, cell checks
' and then database and cross-row checks. The last of these builds a rule table and a notes table
' row by row, and the two tables go to the save routines only when every row passes. Failed checks
' are written into the same workbook as an ErrorList worksheet. An export fills three
' instance-level tables from the database, renders them to an .xls file through a report viewer,
' then reopens the file and renames its sheets so the main sheet carries the name the import
' searches for.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports Microsoft.Reporting
Imports MelbeTor
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Constants
Imports RalviRel.GlobalModule
Imports DrateTix
Imports System.Windows.Forms

''' <summary>
''' Inherits clsData and overrides its template members. The working entry points are the
''' gf_Validate overload, gf_ImportNTFSNotesCNV, gf_ExportTemplate and
''' gf_ValidateBatchProcessUserSecurities. Every database read and write below is filtered or
''' stamped with the shared GroupId.
''' </summary>
Public Class clsAutomationNTFSNotesCNV : Inherits clsData

    ' USAGE: Batch automation - converting rule setup

    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Helper instances reused for their routines. clsAutomationCOA counts sheet rows, reads the
    ''' workbook, logs error rows and manages the ErrorList sheet. clsAutomationCFTranDesc builds
    ''' the error table's columns, clsAutomationNTFSSubGroupExportExcl looks up NTFS templates, and
    ''' clsAutomationNTFSNotesCNVCommon looks up and saves conversion rules. The batch helper
    ''' declared just above renders the export report.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    Private pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl
    Private pclsAutomationNTFSNotesCNVCommon As New clsAutomationNTFSNotesCNVCommon
    ''' <summary>
    ''' Passed to gf_BuildDatatable so the error log gets its column layout. The same table is then
    ''' filled by ps_ImportCOAExcelValidation and written out by gf_ExportErrorWorkSheet.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet that holds validation errors. Any existing copy is deleted at the
    ''' start of each import, a new one is written when phase II or III fails, and the failure
    ''' messages quote this name to the user.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Worksheet name the import looks for, compared without regard to case. The export gives this
    ''' same name to the first sheet of the template it writes, so an exported file can be filled in
    ''' and imported back. It is also passed to the error helpers as the source sheet name.
    ''' </summary>
    Private strAddNTFSNotesCNVName As String = "Add_NTFS_Template_CNV"

    ' Export Dataset
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' The three export tables are created once with the instance and live inside lDSExport. Before
    ''' each export, gf_ClearDatatable empties their rows and columns and rebuilds the columns, so a
    ''' repeated export on the same object starts from the same layout. dtExportMain holds one row
    ''' per template conversion; the other two hold the rule listing and the template listing.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportCNVRule As DataTable = lDSExport.Tables.Add("dtExportCNVRule")
    Private dtExportTemplate As DataTable = lDSExport.Tables.Add("dtExportTemplate")

#Region "Standard functions and procedures"

    '***Do not Modify the following TEMPLATE functions and procedures ********
    '***Place customized functions and procedures below this Section********

    '**************************************************************************

    '===========================================================
    ' Description   :NOT USED
    ' Created Date  : 4/11/2012
    '===========================================================
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    '===========================================================
    ' Description   :NOT USED
    ' Created Date  : 4/11/2012
    '===========================================================
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    '===========================================================
    ' Description   :NOT USED
    ' Created Date  : 4/11/2012
    '===========================================================
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    '===========================================================
    ' Description   :NOT USED
    ' Created Date  : 4/11/2012
    '===========================================================
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    '===========================================================
    ' Description   :NOT USED
    ' Created Date  : 4/11/2012
    '===========================================================
    Public Overrides Function gf_Validate() As Boolean

    End Function

    '########################################################################
    ' INSERT CODE for customised functions and procedures from here onwards
    '########################################################################

    '===========================================================
    ' Description   :To validate input values
    'Created On - 1 Sept 2014
    '===========================================================
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDefaultLoc As FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As FMerge_TextBox) As Boolean
        ' Checks the form inputs in order and stops at the first failure, so at most one
        ' ErrorProvider mark is set per call. The location must be non-blank in both modes. A file
        ' name is needed only for export (blnImport False) and only when the default-name box is
        ' unticked. Example: export with the box unticked and a name of three spaces gives
        ' InvalidFileName on txtFileName. Any exception returns False after the error handler
        ' runs.
        Try
            gf_Validate = True
            ' Clearing first removes marks from an earlier call, so a control that is now correct
            ' does not keep its old error icon.
            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            If blnImport = False Then
                ' A blank name is allowed when the box is ticked because gf_ExportTemplate then
                ' builds the name itself from the group name, year and period.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    '===========================================================
    ' Description   : To import NTFS Notes Conversion from the excel file
    ' Created On : 3 Sept 2014
    '===========================================================
    Public Function gf_ImportNTFSNotesCNV(ByRef txtDefaultLoc As FMerge_TextBox, _
                                                     ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                                     ByRef ProgressBar As ProgressBar, _
                                                     ByRef chkAllowReimport As CheckBox, _
                                                     ByRef sFormName As String) As Boolean

        ' Import flow: open the workbook to find the sheet and delete the old ErrorList, then
        ' close Excel and read the sheet through gf_ExcelConnection. After that come phase I
        ' (headers), phase II (cell checks), phase III (database and cross-row checks), the
        ' reimport guard and the saves. A failing phase writes its errors to the ErrorList
        ' worksheet and stops before anything is saved. The Excel instance is created here,
        ' outside the Try, and is released through gf_KillExcelProcess.
        Dim excelApp As New Excel.Application
        Dim excelCon As Excel.Workbook
        Dim excelWs As Excel.Worksheet
        Dim lExcelDataset As DataSet
        Dim blnCheckSheetExist As Boolean
        Dim blnValidated As Boolean = True
        Dim blnCheckFile As Boolean 'for checking the right EXCEL worksheet is being upload

        Dim dtblNTFSConversionRule As DataTable
        Dim dtblNTFSNotesConversion As DataTable

        Dim errorStyle As Excel.Style

        Try
            ' The result starts True and each failure path sets it False before leaving, so
            ' reaching the end of the Try means every phase and both saves succeeded.
            gf_ImportNTFSNotesCNV = True
            blnCheckFile = True
            lExcelDataset = New DataSet()
            blnCheckSheetExist = False

            ' The error table is local to this call. It collects the phase II errors and, after
            ' being cleared, the phase III errors, and it is what gf_ExportErrorWorkSheet writes
            ' into the workbook.
            Dim tblErrorLog As DataTable = New DataTable
            Dim intCount As Integer
            Dim intRowCount As Integer
            Dim sWorksheetName As String
            Dim sExcelConFilePath As Object = txtDefaultLoc.Text.Trim
            Dim sReturnString As String = ""
            ' The progress steps add up to 85 (10, 5, 30, 30, 5 and 5) before the final assignment
            ' to 100 on success. Each failure path from the header check onward resets the bar to
            ' 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            tblErrorLog.Rows.Clear()
            tblErrorLog.Columns.Clear()

            ' Generate Error data table columns - put here to avoid screen flickering
            pclsAutomationCFTranDesc.gf_BuildDatatable(tblErrorLog, strDataTableTypeError)

            'Generate import data table columns
            dtblNTFSConversionRule = New DataTable
            ' Both import tables start empty and are filled only by phase III. The notes table
            ' gets one row per accepted sheet row; the rule table gets one row per distinct rule
            ' code and description.
            dtblNTFSNotesConversion = New DataTable

            'Build the import data table
            gf_BuildImportDataTable(dtblNTFSConversionRule, _
                                    dtblNTFSNotesConversion)

            'save as .xls file, if detect not exists.
            intCount = 0
            ' A path that contains ".xls" anywhere, ".xlsx" included, is used as typed;
            ' otherwise ".xls" is appended. Example: C:\Data\setup becomes C:\Data\setup.xls.
            ' The match ignores case.
            intCount = sExcelConFilePath.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intCount = -1 Then sExcelConFilePath = sExcelConFilePath & ".xls"

            ' Check that the file to be open is not already being used.
            If clsExtended.gf_ValidateExcelFileIsOpen(sExcelConFilePath, sReturnString) = False Then
                ' When the file is in use, the helper's message is shown as returned and the Excel
                ' instance created at the top is released before returning.
                gclsError.gf_ErrorHandler(sReturnString, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(excelApp, excelCon)
                gf_ImportNTFSNotesCNV = False
                Exit Function
            End If

            ' Keeps this Excel instance from answering DDE requests from other programs while the
            ' workbook is open.
            excelApp.IgnoreRemoteRequests = True

            excelCon = excelApp.Workbooks.Open(sExcelConFilePath)

            ' Finds the expected sheet by name without regard to case. On a hit, excelWs is left
            ' pointing at that sheet, which gf_FindLastRow and gf_DeleteErrorWs then use.
            For Each excelWs In excelCon.Worksheets
                If excelWs.Name.ToLower = strAddNTFSNotesCNVName.ToLower Then
                    blnCheckSheetExist = True
                    Exit For
                End If
            Next

            'Check if file is correct
            If blnCheckSheetExist = False Then
                'go to invalid template file
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                ' A workbook without the expected sheet is rejected before anything is read from
                ' it or deleted in it.
                clsExtended.gf_KillExcelProcess(excelApp, excelCon)
                gf_ImportNTFSNotesCNV = False
                Exit Function
            End If

            'count number of row(s) in worksheet together with first empty row
            intRowCount = 0
            ' A count of 0 is treated as an empty or wrong sheet. Any other count is passed to the
            ' workbook read, so that read covers that many rows.
            intRowCount = pclsAutomationCOA.gf_FindLastRow(excelApp, excelCon, excelWs, strAddNTFSNotesCNVName)

            'If user select wrong file type instead of exit, say clsError.resourcesError.GetString("NoData")
            If intRowCount = 0 Then
                ' A zero row count stops here and leaves the workbook untouched, including any
                ' ErrorList sheet left by an earlier run, because the delete happens only in the
                ' Else branch.
                gclsError.gf_ErrorHandler("NoData", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                gf_ImportNTFSNotesCNV = False
                clsExtended.gf_KillExcelProcess(excelApp, excelCon)
                Exit Function
            Else
                ' Delete error sheet
                pclsAutomationCOA.gf_DeleteErrorWs(excelApp, excelCon, excelWs, sExcelConFilePath, strErrorWsNme)
                ' The ErrorList sheet from an earlier failed import is removed before validation,
                ' so afterwards the workbook holds only this run's errors. The Excel instance is
                ' released here; the later read and the error export take only the file path.
                clsExtended.gf_KillExcelProcess(excelApp, excelCon)
            End If

            ProgressBar.Increment(10)
            ' DoEvents lets the form repaint the progress bar during this long synchronous import;
            ' each progress step below is followed by one.
            Application.DoEvents()

            ''''''''''''''''''''''''''
            ' PHASE I - Start
            ' Basic Excel validation
            ' - check column name
            ''''''''''''''''''''''''''

            'HOW TO: making multiple connections/readings from a single excel worksheet
            'The frst INTERFACE function will open and close the WB without error message
            If pclsAutomationCOA.gf_ExcelConnection(sExcelConFilePath, strAddNTFSNotesCNVName & "$", lExcelDataset, intRowCount, "F") = True Then

                'Checked if the correct template is used by checking the 1st row of the 1st column of this worksheet
                blnCheckFile = gf_ValidateExcelColumnName(lExcelDataset)

                ' gf_ValidateExcelColumnName also renames the DataSet's columns to ConversionCode,
                ' ConversionDesc, Notes_Main_Code, Notes_Main_Description, Code and Description.
                ' Every later phase reads the cells by these names, so this check must run first
                ' and a False result must stop the import.
                If blnCheckFile = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportNTFSNotesCNV = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                ''''''''''''''''''''''''''
                ' PHASE II - Start
                ' Initial basic Excel validation
                ' - check if cell is blank
                ' - character limit
                ' - check if standard code contains space
                ''''''''''''''''''''''''''

                If pf_ImportNTFSNotesCNVExcelValidation(lExcelDataset, _
                                                        tblErrorLog, _
                                                        strAddNTFSNotesCNVName) = False Then
                    'If validation fails, export validation error to worksheet "ErrorList"
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sExcelConFilePath, tblErrorLog, strAddNTFSNotesCNVName, strErrorWsNme, False)

                    ' Nothing has been saved on this path. The user corrects the cells listed in
                    ' the ErrorList sheet and imports again, and that run deletes the sheet before
                    ' validating.
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSNotesCNV = False
                    Exit Function
                End If
                ' PHASE II - End

                ProgressBar.Increment(30)
                Application.DoEvents()


                ''''''''''''''''''''''''''
                ' PHASE III - Start
                ' Excel validation
                ' - check FK
                ' - check if record exists in db (FK check)
                ' - check unique ( duplicate check for excel data combination + db)
                ' - check if committed record exists in db for reimport
                ''''''''''''''''''''''''''
                tblErrorLog.Rows.Clear()

                ' The error log was emptied just before this call, so ErrorList shows phase III
                ' errors only. Phase III also fills both import tables, but a False result returns
                ' before any save, so those tables are never used after a failure.
                If gf_ValidatedImportNTFSNotesCNVExcel(lExcelDataset, _
                                                  tblErrorLog, _
                                                  dtblNTFSConversionRule, _
                                                  dtblNTFSNotesConversion, _
                                                  strAddNTFSNotesCNVName) = False Then

                    'If validation fails, export validation error to worksheet "ErrorList"
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sExcelConFilePath, tblErrorLog, strAddNTFSNotesCNVName, strErrorWsNme, False)


                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSNotesCNV = False
                    Exit Function
                End If
                'PHASE III - End

                ProgressBar.Increment(30)
                Application.DoEvents()
                ' - Allow reimport of committed data
                If chkAllowReimport.Checked = False Then

                    ' Reimport guard, applied only when overwriting is not allowed. Keys in the
                    ' two import tables come from the phase III lookups; for notes rows, a key
                    ' means gf_ValidatedConversionNotes found an exact stored match, and such rows
                    ' take the update procedure when saved. Example: in a sheet of 4 rows where
                    ' one row carries a stored key, intTotalCount becomes at least 1 and nothing
                    ' is saved.
                    Dim intTotalCount As Integer = 0

                    Dim lRows() As DataRow
                    ' The key columns are strings, and rows for new records were given an empty
                    ' string rather than DBNull, so this filter counts only rows that carry a key.
                    lRows = dtblNTFSConversionRule.Select("Fin_Notes_Conversion_Code <> ''")
                    intTotalCount = intTotalCount + lRows.Length


                    Dim lRows2() As DataRow
                    lRows2 = dtblNTFSNotesConversion.Select("Fin_Notes_ConversionNotes_Code <> ''")
                    intTotalCount = intTotalCount + lRows2.Length

                    If intTotalCount > 0 Then
                        gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbNewLine & _
                                                  "Please tick ""Overwrite existing records"" to replace existing record ", _
                                                  Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        gf_ImportNTFSNotesCNV = False
                        Exit Function
                    End If

                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                ' PHASE IV - saving
                ' - save to db
                ' AUDIT TRAIL
                If clsExtended.gf_AuditTrialInsert(sFormName, sExcelConFilePath, "", "", "", "", "", "", "", _
                                        "", "", "", "", "", "Import", False, String.Empty) = False Then
                    ' The import-level audit entry is written before any data; if it fails, the
                    ' import stops with nothing saved.
                    gclsError.gf_ErrorHandler("Import failed.", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSNotesCNV = False
                    Exit Function
                End If


                ' Rule rows are saved before notes rows. At this point, notes rows that belong to
                ' a new rule still hold an empty Fin_Notes_Conversion_Code, and
                ' gf_SaveRecordConversionNote reads that column for each row.
                If pclsAutomationNTFSNotesCNVCommon.gf_SaveConversionRecord(dtblNTFSConversionRule, _
                                                     dtblNTFSNotesConversion, _
                                                     Nothing) = False Then

                    ProgressBar.Value = 0
                    gf_ImportNTFSNotesCNV = False
                    Exit Function
                End If




                ProgressBar.Increment(5)
                Application.DoEvents()


                ' Each save runs on its own. If this one fails, the audit entry and the rule rows
                ' saved just before stay in place and False is returned.
                If gf_SaveRecordConversionNote(dtblNTFSNotesConversion) = False Then
                    ProgressBar.Value = 0
                    gf_ImportNTFSNotesCNV = False
                    Exit Function
                End If

                ' Reaching here means every phase and both saves succeeded, so the bar is set to
                ' 100 whatever the 85 added by the steps.
                ProgressBar.Value = 100
                Application.DoEvents()


            Else
                ' gf_ExcelConnection returned False, so the import fails here without a message of
                ' its own.
                gf_ImportNTFSNotesCNV = False
            End If

        Catch ex As Exception
            ' Any exception from the phases or saves lands here. The message is shown, Excel is
            ' released again in case the failure happened while the workbook was still open, and
            ' False is returned.
            gclsError.gf_ErrorHandler(ex.Message, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(excelApp, excelCon)
            gf_ImportNTFSNotesCNV = False
        End Try

    End Function

    '===========================================================
    ' Description   : To build import data table
    ' Created On : 3 Sept 2014
    '===========================================================
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSConversionRule As DataTable, _
                                        ByRef dtblNTFSNotesConversion As DataTable)

        ' All columns are strings. The rule table keeps the database key (empty for a new rule)
        ' with the rule's code and description. Phase III uses Code and Description both to avoid
        ' adding the same rule twice and to catch a code or description reused with a different
        ' partner within the sheet.
        With dtblNTFSConversionRule
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With

        ' For each accepted row the notes table keeps its own key and the rule key, both empty
        ' when new. It also keeps a copy of the rule's code and description so sheet-level filters
        ' can match on them, the template key from the template lookup, and the template
        ' conversion code and description.
        With dtblNTFSNotesConversion
            .Columns.Add("Fin_Notes_ConversionNotes_Code", GetType(String))
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(String))
            .Columns.Add("ConversionCode", GetType(String))
            .Columns.Add("ConversionDesc", GetType(String))
            .Columns.Add("Fin_Notes_Code", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With

    End Sub

    '===========================================================
    ' Description   : To validate the header names in the excel template
    '===========================================================
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean

        ' Returns True only when the first six columns carry the expected headers, matched without
        ' regard to case. Each matching column is renamed to the internal name phases II and III
        ' read. A mismatch sets False, yet the remaining columns are still checked and renamed. A
        ' sheet with fewer than six columns raises an index error, caught below as False. With
        ' zero data rows nothing is checked or renamed and True is returned; phase II then reports
        ' NoData before reading any column.
        Try
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A DataColumn's Caption falls back to its ColumnName when no separate
                            ' caption was set, so this compares the column name produced by the
                            ' workbook read.
                            If .Columns(0).Caption.ToString.ToLower <> "conversion rule code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "ConversionCode"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "conversion rule description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "ConversionDesc"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "ntfs template code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "Notes_Main_Code"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "ntfs template description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "Notes_Main_Description"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "template conversion code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "Code"
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> "template conversion description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "Description"
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any failure here, a missing column included, reaches the caller as a wrong-template
            ' result rather than through the error handler.
            gf_ValidateExcelColumnName = False
        End Try

    End Function

    '===========================================================
    ' Description   : To validate excel data before importing
    ' Created On : 4 Sept 2014
    '===========================================================
    Private Function pf_ImportNTFSNotesCNVExcelValidation(ByRef lExcelDataset As DataSet, _
                                                          ByRef tblErrorLog As DataTable, _
                                                          ByRef sOriWorksheetName As String) As Boolean

        Dim blnValidated As Boolean
        Dim intRowCount As Integer
        Dim sCNVCode As String
        Dim sCNVDesc As String
        Dim sCode As String
        Dim sDesc As String

        ' Checks the cells of every data row and logs one error row per broken rule, giving the
        ' column letter A to F and the data row index plus one; the third data row is logged as
        ' row 3. It keeps going after a failure so the error sheet lists every problem, and
        ' returns False if any row failed. The checks are tiered per row: C and D are checked only
        ' when A and B passed, and E and F only when A to D passed.
        pf_ImportNTFSNotesCNVExcelValidation = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'CHECK IF IMPORTED EXCEL FILE HAS DATA
                        If .Rows.Count = 0 Then
                            ' An empty table ends the check at once with the NoData message, and
                            ' no error rows are logged.
                            gclsError.gf_ErrorHandler("NoData", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                            pf_ImportNTFSNotesCNVExcelValidation = False
                            Exit Function
                        Else
                            For intRowCount = 0 To .Rows.Count - 1
                                ' blnValidated applies to one row and gates the later tiers. The
                                ' function result, once False, stays False for the rest of the
                                ' loop.
                                blnValidated = True

                                'CONVERSION RULE CODE MANDATORY CHECKING
                                If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("ConversionCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowCount + 1, enumCOAValidation.IsMissing, "Conversion Rule Code", sOriWorksheetName, "")

                                    pf_ImportNTFSNotesCNVExcelValidation = False
                                    blnValidated = False

                                End If

                                ' Length and space checks run only on non-empty values, so a blank
                                ' code yields the single missing-value error and not a length
                                ' error as well.
                                If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("ConversionCode")) <> "" Then

                                    'CONVERSION RULE CODE LIMIT 8 CHARACTERS
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("ConversionCode")).Length > 8 Then
                                        ' More than 8 characters fails: CONV00012, with 9
                                        ' characters, is rejected, while CONV0001 passes.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowCount + 1, enumCOAValidation.MaxNoFigures, "eight (8)", sOriWorksheetName, "")

                                        pf_ImportNTFSNotesCNVExcelValidation = False
                                        blnValidated = False

                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("ConversionCode")).Length > 0 Then

                                        'CONVERSION RULE CODE CANNOT HAVE SPACES
                                        sCNVCode = .Rows(intRowCount).Item("ConversionCode").ToString
                                        ' A space anywhere in the code fails, not only at the
                                        ' start or end, so CR 01 is rejected. Codes need no
                                        ' separate prefix or suffix check because this test
                                        ' already covers both.
                                        If sCNVCode.Contains(" ") Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowCount + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                            pf_ImportNTFSNotesCNVExcelValidation = False
                                            blnValidated = False

                                        End If

                                    End If
                                End If

                                'CONVERSION RULE DESC MANDATORY CHECKING
                                If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("ConversionDesc")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowCount + 1, enumCOAValidation.IsMissing, "Conversion Rule Description", sOriWorksheetName, "")

                                    pf_ImportNTFSNotesCNVExcelValidation = False
                                    blnValidated = False

                                End If

                                If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("ConversionDesc")) <> "" Then

                                    'CONVERSION RULE DEC LIMIT TO 100 CHARACTERS
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("ConversionDesc")).Length > 100 Then
                                        ' Descriptions are limited to 100 characters, so a
                                        ' 101-character description fails.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowCount + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOriWorksheetName, "")
                                        pf_ImportNTFSNotesCNVExcelValidation = False
                                        blnValidated = False

                                    End If


                                    'CONVERSION RULE DESC CANNOT START OR END WITH A SPACE
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("ConversionDesc")).Length > 0 Then
                                        ' The first and last characters are tested separately,
                                        ' each with its own error kind, so a description with a
                                        ' space at both ends logs two errors for the same cell.
                                        ' The Length > 0 guard keeps Substring from running on an
                                        ' empty string.
                                        sCNVDesc = .Rows(intRowCount).Item("ConversionDesc").ToString.Substring(0, 1)
                                        If sCNVDesc = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowCount + 1, enumCOAValidation.DectectSpacePrefix, "Conversion Rule Description", sOriWorksheetName, "")
                                            pf_ImportNTFSNotesCNVExcelValidation = False
                                            blnValidated = False
                                        End If

                                        ' For a value of length n the last character is
                                        ' Substring(n - 1, 1); for "Sales " (6 characters) that
                                        ' reads index 5, the trailing space.
                                        sCNVDesc = .Rows(intRowCount).Item("ConversionDesc").ToString.Substring(.Rows(intRowCount).Item("ConversionDesc").ToString.Length - 1, 1)
                                        If sCNVDesc = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowCount + 1, enumCOAValidation.DectectSpacePostfix, "Conversion Rule Description", sOriWorksheetName, "")
                                            pf_ImportNTFSNotesCNVExcelValidation = False
                                            blnValidated = False
                                        End If
                                    End If
                                End If

                                ' The template code and description are only required to be
                                ' present here; whether the template exists is checked in phase
                                ' III.
                                If blnValidated = True Then
                                    'NTFS TEMPLATE CODE MANDATORY CHECKING
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Notes_Main_Code")).Length = 0 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRowCount + 1, enumCOAValidation.IsMissing, "NTFS Template Code", sOriWorksheetName, "")

                                        pf_ImportNTFSNotesCNVExcelValidation = False
                                        blnValidated = False

                                    End If

                                    'NTFS TEMPLATE DESCRIPTIOM MANDATORY CHECKING
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Notes_Main_Description")).Length = 0 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", intRowCount + 1, enumCOAValidation.IsMissing, "NTFS Template Description", sOriWorksheetName, "")

                                        pf_ImportNTFSNotesCNVExcelValidation = False
                                        blnValidated = False

                                    End If
                                End If

                                ' The template conversion columns follow the same rules as the
                                ' rule columns: the code is mandatory, at most 8 characters and
                                ' has no spaces, and the description is mandatory, at most 100
                                ' characters and has no leading or trailing space.
                                If blnValidated = True Then
                                    'TEMPLATE CONVERSION CODE MANDATORY CHECKING
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Code")).Length = 0 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", intRowCount + 1, enumCOAValidation.IsMissing, "Template Conversion Code", sOriWorksheetName, "")

                                        pf_ImportNTFSNotesCNVExcelValidation = False
                                        blnValidated = False

                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Code")) <> "" Then

                                        'STANDARD CODE LIMIT 8 CHARACTERS
                                        If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Code")).Length > 8 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", intRowCount + 1, enumCOAValidation.MaxNoFigures, "eight (8)", sOriWorksheetName, "")

                                            pf_ImportNTFSNotesCNVExcelValidation = False
                                            blnValidated = False

                                        End If

                                        'STANDARD CODE CANNOT HAVE SPACES
                                        If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Code")).Length > 0 Then
                                            sCode = .Rows(intRowCount).Item("Code").ToString
                                            If sCode.Contains(" ") Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", intRowCount + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                                pf_ImportNTFSNotesCNVExcelValidation = False
                                                blnValidated = False

                                            End If

                                        End If
                                    End If

                                    'TEMPLATE CONVERSION DESC MANDATORY CHECKING
                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Description")).Length = 0 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowCount + 1, enumCOAValidation.IsMissing, "Template Conversion Description", sOriWorksheetName, "")

                                        pf_ImportNTFSNotesCNVExcelValidation = False
                                        blnValidated = False

                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Description")) <> "" Then

                                        'STANDARD CODE LIMIT TO 100 CHARACTERS
                                        If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Description")).Length > 100 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowCount + 1, enumCOAValidation.MaxNoFigures, "hundred (100)", sOriWorksheetName, "")
                                            pf_ImportNTFSNotesCNVExcelValidation = False
                                            blnValidated = False

                                        End If

                                        'STANDARD CODE CANNOT START OR END WITH A SPACE
                                        If clsExtended.IsDBStrNull(.Rows(intRowCount).Item("Description")).Length > 0 Then
                                            sDesc = .Rows(intRowCount).Item("Description").ToString.Substring(0, 1)
                                            If sDesc = " " Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowCount + 1, enumCOAValidation.DectectSpacePrefix, "Template Conversion Description", sOriWorksheetName, "")
                                                pf_ImportNTFSNotesCNVExcelValidation = False
                                                blnValidated = False
                                            End If

                                            sDesc = .Rows(intRowCount).Item("Description").ToString.Substring(.Rows(intRowCount).Item("Description").ToString.Length - 1, 1)
                                            If sDesc = " " Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowCount + 1, enumCOAValidation.DectectSpacePostfix, "Template Conversion Description", sOriWorksheetName, "")
                                                pf_ImportNTFSNotesCNVExcelValidation = False
                                                blnValidated = False

                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception returns False without a message of its own. The caller then writes out
            ' whatever error rows were logged so far and reports a cell error.
            pf_ImportNTFSNotesCNVExcelValidation = False

        End Try

    End Function

    '===========================================================
    ' Description   : To validate excel data against database data and internal comparison before importing
    ' Created On : 4 Sept 2014
    '===========================================================
    Private Function gf_ValidatedImportNTFSNotesCNVExcel(ByRef lExcelDataset As DataSet, _
                                                     ByRef tblErrorLog As DataTable, _
                                                     ByRef dtblNTFSConversionRule As DataTable, _
                                                     ByRef dtblNTFSNotesConversion As DataTable, _
                                                     ByRef sOriWorksheetName As String) As Boolean

        Dim blnValidated As Boolean
        Dim intRowCount As Integer
        Dim sNTFSConvCode As String = ""
        Dim sNTFSConvNotesCode As String = ""
        Dim sCode As String
        Dim sDesc As String
        Dim sNTFSCode As String = ""
        Dim sNTFSFound As String
        Dim sConversionCodeNoSpace As String
        Dim sConversionDescNoSpace As String

        Dim sNTFSConvRuleCheck() As DataRow
        Dim sNTFSConvRuleCode As String
        Dim sNTFSConvRuleDesc As String
        Dim sNTFSCodeDtl() As DataRow
        Dim sNTFSNotesCode As String
        Dim sNTFSNotesDesc As String
        Dim sNTFSNotesCodeCheck() As DataRow


        ' Runs only after phase II passed, so every row has all six values present. For each row,
        ' in order: resolve the rule; check its code and description against the database and
        ' against rows already accepted from this sheet; resolve the template; resolve the
        ' template conversion and check it the same way; then check that the template is linked
        ' only once per rule. A row that passes is appended to the import tables, so in-sheet
        ' checks compare only with earlier valid rows and the first occurrence wins.
        gf_ValidatedImportNTFSNotesCNVExcel = True


        Try

            'Conversion duplicated check - compulsory column (conv rule code + conv rule desc)
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The row numbers match those used in phase II, so errors for the same
                            ' data row carry the same row number in both phases.
                            For intRowCount = 0 To .Rows.Count - 1
                                blnValidated = True

                                ' The lookups fill these keys by reference, and the conversion
                                ' lookup leaves its output unchanged on a miss. Resetting them for
                                ' every row keeps a key left from the previous row out of this
                                ' row's lookups and out of the import tables.
                                sNTFSConvCode = ""
                                sNTFSConvNotesCode = ""
                                sNTFSCode = ""

                                'Use while performing validation with DB, before saving
                                'VALIDATED NTFS CONVERSION
                                pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversion(Trim(.Rows(intRowCount).Item("ConversionCode")), Trim(.Rows(intRowCount).Item("ConversionDesc")), sNTFSConvCode)

                                ' Only a rule left without a key by the lookup above is checked
                                ' for clashes; a rule that received a key skips all four rule
                                ' checks below.
                                If sNTFSConvCode = "" Then

                                    'CHECK IF CONV RULE CODE IS DUPLICATED
                                    If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDuplicated(Trim(.Rows(intRowCount).Item("ConversionCode")), Trim(.Rows(intRowCount).Item("ConversionDesc"))) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowCount + 1, enumCOAValidation.UPDATEPROCESS, "Conversion Rule Setup", sOriWorksheetName, "")

                                        gf_ValidatedImportNTFSNotesCNVExcel = False
                                        blnValidated = False

                                    End If
                                End If

                                ' Each further check runs only while the row is still valid, so a
                                ' row gets at most one rule-level error from this group of checks.
                                If blnValidated = True Then

                                    If sNTFSConvCode = "" Then
                                        'CHECK IF CONV RULE DESC IS DUPLICATED
                                        If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDescDuplicated(Trim(.Rows(intRowCount).Item("ConversionCode")), Trim(.Rows(intRowCount).Item("ConversionDesc"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowCount + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "Conversion Rule Setup", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSNotesCNVExcel = False
                                            blnValidated = False
                                        End If

                                    End If
                                End If

                                ' The next two checks compare a new rule with rules accepted from
                                ' earlier rows of the sheet. Example: row 1 CR01 / Sales is
                                ' accepted. Row 4 CR01 / Revenue matches Code = CR01 with a
                                ' different description and fails in column A. Row 6 CR02 / Sales
                                ' matches the description with a different code and fails in
                                ' column B. A repeat of CR01 / Sales matches neither check and
                                ' passes.
                                If blnValidated = True Then

                                    If sNTFSConvCode = "" Then

                                        If dtblNTFSConversionRule.Rows.Count > 0 Then

                                            'CHECK IF CONV CODE EXIST IF DESC IS DIFFERENT
                                            sNTFSConvRuleCode = Trim(.Rows(intRowCount).Item("ConversionCode"))
                                            ' Quotes are doubled because the values go inside
                                            ' quoted literals of a DataTable.Select filter; Q'1
                                            ' becomes Q''1.
                                            sNTFSConvRuleCode = sNTFSConvRuleCode.Replace("'", "''")
                                            sNTFSConvRuleDesc = Trim(.Rows(intRowCount).Item("ConversionDesc"))
                                            sNTFSConvRuleDesc = sNTFSConvRuleDesc.Replace("'", "''")
                                            sNTFSConvRuleCheck = dtblNTFSConversionRule.Select("Code = '" & sNTFSConvRuleCode & "' AND Description <> '" & sNTFSConvRuleDesc & "'")
                                            If sNTFSConvRuleCheck.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowCount + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "Conversion Rule Setup", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSNotesCNVExcel = False
                                                blnValidated = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidated = True Then
                                    If sNTFSConvCode = "" Then
                                        'CHECK IF CONV DESC EXIST IF CODE IS DIFFERENT
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then
                                            sNTFSConvRuleCode = Trim(.Rows(intRowCount).Item("ConversionCode"))
                                            sNTFSConvRuleCode = sNTFSConvRuleCode.Replace("'", "''")
                                            sNTFSConvRuleDesc = Trim(.Rows(intRowCount).Item("ConversionDesc"))
                                            sNTFSConvRuleDesc = sNTFSConvRuleDesc.Replace("'", "''")
                                            sNTFSConvRuleCheck = dtblNTFSConversionRule.Select("Code <> '" & sNTFSConvRuleCode & "' AND Description = '" & sNTFSConvRuleDesc & "'")
                                            If sNTFSConvRuleCheck.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", intRowCount + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "Conversion Rule Setup", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSNotesCNVExcel = False
                                                blnValidated = False
                                            End If

                                        End If
                                    End If
                                End If

                                'VALIDATED NTFS CONVERSION - SUB
                                If blnValidated = True Then
                                    ' The template must exist. The lookup takes the template code
                                    ' and description and fills sNTFSCode, which the later checks
                                    ' use and which is stored as Fin_Notes_Code. A False result
                                    ' logs column C as not found.
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSTemplate(Trim(.Rows(intRowCount).Item("Notes_Main_Code")), Trim(.Rows(intRowCount).Item("Notes_Main_Description")), sNTFSCode) = False Then


                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRowCount + 1, enumCOAValidation.RECORD_NOT_FOUND, "NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSNotesCNVExcel = False
                                        blnValidated = False

                                    End If
                                End If

                                'VALIDATED NTFS CONVERSION NOTES
                                gf_ValidatedConversionNotes(Trim(.Rows(intRowCount).Item("ConversionCode")), Trim(.Rows(intRowCount).Item("ConversionDesc")), sNTFSCode, Trim(.Rows(intRowCount).Item("Code")), Trim(.Rows(intRowCount).Item("Description")), sNTFSConvNotesCode)

                                ' The conversion lookup just above and this code-clash check are
                                ' not gated by blnValidated, so a row that already failed can also
                                ' collect a column E error here. If the template lookup failed,
                                ' the lookup was given an empty template key.
                                If sNTFSConvNotesCode = "" Then

                                    'CHECK IF CONV NOTES CODE IS DUPLICATED
                                    If gf_ValidatedConversionNotesDuplicated(Trim(.Rows(intRowCount).Item("ConversionCode")), Trim(.Rows(intRowCount).Item("ConversionDesc")), Trim(.Rows(intRowCount).Item("Code")), Trim(.Rows(intRowCount).Item("Description"))) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", intRowCount + 1, enumCOAValidation.UPDATEPROCESS, "Template Conversion", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSNotesCNVExcel = False
                                        blnValidated = False

                                    End If
                                End If

                                If blnValidated = True Then

                                    If sNTFSConvNotesCode = "" Then

                                        'CHECK IF CONV NOTES DESC IS DUPLICATED IF CODE IS CHANGED
                                        If gf_ValidatedConversionNotesDescDuplicated(Trim(.Rows(intRowCount).Item("ConversionCode")), Trim(.Rows(intRowCount).Item("ConversionDesc")), Trim(.Rows(intRowCount).Item("Code")), Trim(.Rows(intRowCount).Item("Description"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowCount + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "Template Conversion", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSNotesCNVExcel = False
                                            blnValidated = False

                                        End If
                                    End If
                                End If

                                ' Within the sheet, a template conversion code under one rule must
                                ' keep one description, and a description must keep one code.
                                ' Example: CR01 / Sales / T1 / Cash accepted, then CR01 / Sales /
                                ' T1 / Bank fails the first check in column E, and CR01 / Sales /
                                ' T2 / Cash fails the second in column F. The same code under
                                ' another rule is not compared.
                                If blnValidated = True Then

                                    If sNTFSConvNotesCode = "" Then

                                        If dtblNTFSNotesConversion.Rows.Count > 0 Then

                                            sNTFSNotesCode = Trim(.Rows(intRowCount).Item("ConversionCode"))
                                            sNTFSNotesCode = sNTFSNotesCode.Replace("'", "''")

                                            sNTFSNotesDesc = Trim(.Rows(intRowCount).Item("ConversionDesc"))
                                            sNTFSNotesDesc = sNTFSNotesDesc.Replace("'", "''")

                                            sConversionCodeNoSpace = Trim(.Rows(intRowCount).Item("Code"))
                                            sConversionCodeNoSpace = sConversionCodeNoSpace.Replace("'", "''")

                                            sConversionDescNoSpace = Trim(.Rows(intRowCount).Item("Description"))
                                            sConversionDescNoSpace = sConversionDescNoSpace.Replace("'", "''")


                                            'CHECK IF CONV NOTES CODE IF DESC IS DIFFERENT
                                            sNTFSNotesCodeCheck = dtblNTFSNotesConversion.Select("ConversionCode = '" & sNTFSNotesCode & "' AND ConversionDesc = '" & sNTFSNotesDesc & "' AND Code = '" & sConversionCodeNoSpace & "' AND Description <> '" & sConversionDescNoSpace & "'")
                                            If sNTFSNotesCodeCheck.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", intRowCount + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "Template Conversion", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSNotesCNVExcel = False
                                                blnValidated = False

                                            End If
                                        End If
                                    End If
                                End If


                                If blnValidated = True Then

                                    If sNTFSConvNotesCode = "" Then

                                        If dtblNTFSNotesConversion.Rows.Count > 0 Then

                                            sNTFSNotesCode = Trim(.Rows(intRowCount).Item("ConversionCode"))
                                            sNTFSNotesCode = sNTFSNotesCode.Replace("'", "''")
                                            sNTFSNotesDesc = Trim(.Rows(intRowCount).Item("ConversionDesc"))
                                            sNTFSNotesDesc = sNTFSNotesDesc.Replace("'", "''")

                                            sConversionCodeNoSpace = Trim(.Rows(intRowCount).Item("Code"))
                                            sConversionCodeNoSpace = sConversionCodeNoSpace.Replace("'", "''")
                                            sConversionDescNoSpace = Trim(.Rows(intRowCount).Item("Description"))
                                            sConversionDescNoSpace = sConversionDescNoSpace.Replace("'", "''")


                                            'CHECK IF CONV NOTES DESC EXIST IF CODE IS DIFFERENT
                                            sNTFSNotesCodeCheck = dtblNTFSNotesConversion.Select("ConversionCode = '" & sNTFSNotesCode & "' AND ConversionDesc = '" & sNTFSNotesDesc & "' AND Code <> '" & sConversionCodeNoSpace & "' AND Description = '" & sConversionDescNoSpace & "'")
                                            If sNTFSNotesCodeCheck.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", intRowCount + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "Template Conversion", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSNotesCNVExcel = False
                                                blnValidated = False

                                            End If

                                        End If
                                    End If
                                End If

                                If blnValidated = True Then
                                    ' Database check that the resolved template is not already
                                    ' linked to this rule by another template conversion. When
                                    ' this row matched a stored conversion, that record is
                                    ' excluded, so re-importing an unchanged row passes. The error
                                    ' is logged on both the rule column and the template column.
                                    If gf_ValidatedConversionNotesNotes(Trim(.Rows(intRowCount).Item("ConversionCode")), Trim(.Rows(intRowCount).Item("ConversionDesc")), sNTFSCode, sNTFSConvNotesCode) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowCount + 1, enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRowCount + 1, enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSNotesCNVExcel = False
                                        blnValidated = False

                                    End If
                                End If

                                'CHECK IF NTFS NOTES CONVERSION IS SET UP MORE THAN ONE CONVERSION RULE CODE
                                If blnValidated = True Then

                                    ' The same rule applied within the sheet: an earlier accepted
                                    ' row with the same rule code and description and the same
                                    ' template key makes this row redundant. Example: CR01 / Sales
                                    ' / template X / T1 accepted, then CR01 / Sales / template X /
                                    ' T2 fails in columns A and C.
                                    If dtblNTFSNotesConversion.Rows.Count > 0 Then

                                        sNTFSNotesCode = Trim(.Rows(intRowCount).Item("ConversionCode"))
                                        sNTFSNotesCode = sNTFSNotesCode.Replace("'", "''")

                                        sNTFSNotesDesc = Trim(.Rows(intRowCount).Item("ConversionDesc"))
                                        sNTFSNotesDesc = sNTFSNotesDesc.Replace("'", "''")

                                        sNTFSNotesCodeCheck = dtblNTFSNotesConversion.Select("ConversionCode = '" & sNTFSNotesCode & "' AND ConversionDesc = '" & sNTFSNotesDesc & "' AND Fin_Notes_Code = '" & sNTFSCode & "'")
                                        If sNTFSNotesCodeCheck.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", intRowCount + 1, enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", intRowCount + 1, enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSNotesCNVExcel = False
                                            blnValidated = False

                                        End If
                                    End If
                                End If

                                ' Only rows that passed every check above reach this point.
                                If blnValidated = True Then
                                    sNTFSConvRuleCode = Trim(.Rows(intRowCount).Item("ConversionCode"))
                                    sNTFSConvRuleCode = sNTFSConvRuleCode.Replace("'", "''")
                                    sNTFSConvRuleDesc = Trim(.Rows(intRowCount).Item("ConversionDesc"))
                                    sNTFSConvRuleDesc = sNTFSConvRuleDesc.Replace("'", "''")
                                    ' A rule is added once per distinct code and description, and
                                    ' later rows of the same rule add only notes rows.
                                    ' sNTFSConvCode is stored as it is, empty for a new rule.
                                    sNTFSCodeDtl = dtblNTFSConversionRule.Select("Code = '" & sNTFSConvRuleCode & "' AND Description = '" & sNTFSConvRuleDesc & "'")
                                    If sNTFSCodeDtl.Length = 0 Then
                                        Dim drImportCNVRuleList As DataRow
                                        drImportCNVRuleList = dtblNTFSConversionRule.NewRow
                                        drImportCNVRuleList("Fin_Notes_Conversion_Code") = sNTFSConvCode
                                        drImportCNVRuleList("Code") = Trim(.Rows(intRowCount).Item("ConversionCode"))
                                        drImportCNVRuleList("Description") = Trim(.Rows(intRowCount).Item("ConversionDesc"))
                                        dtblNTFSConversionRule.Rows.Add(drImportCNVRuleList)
                                    End If

                                    'IF ITEM IS HAVING NO ERROR WILL BE ADDED INTO OUR IMPORT DATA TABLE
                                    Dim drImportCNVNotesList As DataRow
                                    ' Each accepted row adds one notes row holding its conversion
                                    ' key, empty when new, which selects the insert procedure at
                                    ' save time. The row also holds the rule key, the trimmed
                                    ' sheet values and the template key.
                                    drImportCNVNotesList = dtblNTFSNotesConversion.NewRow
                                    drImportCNVNotesList("Fin_Notes_ConversionNotes_Code") = sNTFSConvNotesCode
                                    drImportCNVNotesList("Fin_Notes_Conversion_Code") = sNTFSConvCode
                                    drImportCNVNotesList("ConversionCode") = Trim(.Rows(intRowCount).Item("ConversionCode"))
                                    drImportCNVNotesList("ConversionDesc") = Trim(.Rows(intRowCount).Item("ConversionDesc"))

                                    drImportCNVNotesList("Fin_Notes_Code") = sNTFSCode
                                    drImportCNVNotesList("Code") = Trim(.Rows(intRowCount).Item("Code"))
                                    drImportCNVNotesList("Description") = Trim(.Rows(intRowCount).Item("Description"))

                                    dtblNTFSNotesConversion.Rows.Add(drImportCNVNotesList)
                                End If

                            Next

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Exceptions rethrown by the query helpers below end up here; they are reported and
            ' the whole phase fails.
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportNTFSNotesCNVExcel = False
        End Try

    End Function

    '===========================================================
    ' Description   : To validate existing conversion notes record
    ' Created On : 9 Sept 2014
    '===========================================================
    Private Function gf_ValidatedConversionNotes(ByRef sConversionRuleCode As String, _
                                                 ByRef sConversionDesc As String, _
                                                 ByRef sFin_Notes_Code As String, _
                                                 ByRef sCode As String, _
                                                 ByRef sDesc As String, _
                                                 ByRef sFin_Notes_ConversionNotes_Code As String) As Boolean
        ' Looks for a template conversion in the current group that matches all five values
        ' exactly. On a hit it returns True and writes the key to
        ' sFin_Notes_ConversionNotes_Code. On a miss, the output keeps its earlier value, so
        ' the caller has to reset it first. An exception is passed on to the caller.
        Dim tDataSet As DataSet
        Dim sSQLCmd As String = ""
        Dim sConvRuleCode As String
        Dim sConvRuleDesc As String
        Dim sCodee As String
        Dim sDescc As String

        Try
            gf_ValidatedConversionNotes = False

            tDataSet = New DataSet

            ' Every value has its quotes doubled before it goes into an SQL string literal; the
            ' template key is escaped inline in the query.
            sConvRuleCode = sConversionRuleCode
            sConvRuleCode = sConvRuleCode.Replace("'", "''")
            sConvRuleDesc = sConversionDesc
            sConvRuleDesc = sConvRuleDesc.Replace("'", "''")

            sCodee = sCode
            sCodee = sCodee.Replace("'", "''")
            sDescc = sDesc
            sDescc = sDescc.Replace("'", "''")

            'check if conversion rule code exist
            sSQLCmd = "SELECT Fin_Notes_ConversionNotes_Code " & _
                      "FROM M_Notes_ConvesionNotes A WITH (NOLOCK) " & _
                      "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                      "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                      "WHERE A.GroupCode = '" & GroupId & "' " & _
                      "AND B.Code = '" & sConvRuleCode & "' " & _
                      "AND       B.Description = '" & sConvRuleDesc & "' " & _
                      "AND Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' " & _
                      "AND       A.Code = '" & sCodee & "' " & _
                      "AND A.Description = '" & sDescc & "'"

            ' The join to the rule table lets the match use the rule's code and description from
            ' the sheet instead of a key, since a new rule has no key yet.
            tDataSet = clsConnection.gf_ExecuteDataset(sSQLCmd)


            With tDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When several stored records match all five values, only the first
                            ' one's key is used.
                            sFin_Notes_ConversionNotes_Code = .Rows(0).Item("Fin_Notes_ConversionNotes_Code")
                            gf_ValidatedConversionNotes = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw

        End Try

    End Function

    '===========================================================
    ' Description   : To validate existing conversion rule code and conversion notes code duplicated set up before committing data (database)
    ' Created On : 9 Sept 2014
    '===========================================================
    Private Function gf_ValidatedConversionNotesDuplicated(ByRef sConversionRuleCode As String, _
                                                           ByRef sConversionDesc As String, _
                                                           ByRef sCode As String, _
                                                           ByRef sDesc As String) As Boolean
        ' Returns True when, under the same rule code and description, a template conversion
        ' already has this code with another description. Example: stored CR01 / Sales with T1
        ' / Cash, and a sheet row CR01 / Sales with T1 / Bank, gives True. Records under other
        ' rules are not considered. An exception is passed on to the caller.
        Dim tDataSet As DataSet
        Dim sSQLCmd As String = ""
        Dim sConvRuleCode As String
        Dim sConvRuleDesc As String
        Dim sCodee As String
        Dim sDescc As String

        Try
            gf_ValidatedConversionNotesDuplicated = False

            tDataSet = New DataSet

            sConvRuleCode = sConversionRuleCode
            sConvRuleCode = sConvRuleCode.Replace("'", "''")
            sConvRuleDesc = sConversionDesc
            sConvRuleDesc = sConvRuleDesc.Replace("'", "''")


            sCodee = sCode
            sCodee = sCodee.Replace("'", "''")
            sDescc = sDesc
            sDescc = sDescc.Replace("'", "''")

            'check if conversion rule code exist
            sSQLCmd = "SELECT * " & _
                      "FROM M_Notes_ConvesionNotes A WITH (NOLOCK) " & _
                      "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                      "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                      "WHERE A.GroupCode = '" & GroupId & "' " & _
                      "AND B.Code = '" & sConvRuleCode & "' " & _
                      "AND       B.Description = '" & sConvRuleDesc & "' " & _
                      "AND A.Code = '" & sCodee & "' " & _
                      "AND       A.Description <> '" & sDescc & "'"

            tDataSet = clsConnection.gf_ExecuteDataset(sSQLCmd)


            With tDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedConversionNotesDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw

        End Try

    End Function

    '===========================================================
    ' Description   : To validate existing conversion rule code and conversion notes Desc duplicated set up before committing data (database)
    ' Created On : 9 Sept 2014
    '===========================================================
    Private Function gf_ValidatedConversionNotesDescDuplicated(ByRef sConversionRuleCode As String, _
                                                               ByRef sConversionDesc As String, _
                                                               ByRef sCode As String, _
                                                               ByRef sDesc As String) As Boolean
        ' Returns True when, under the same rule code and description, another template conversion
        ' code already uses this description. Example: stored CR01 / Sales with T1 / Cash and a
        ' sheet row CR01 / Sales with T2 / Cash gives True, while a row for T1 / Cash itself is
        ' excluded by A.Code <> T1. Records under other rules are not considered. An exception is
        ' passed on to the caller.
        Dim tDataSet As DataSet
        Dim sSQLCmd As String = ""
        Dim sConvRuleCode As String
        Dim sConvRuleDesc As String
        Dim sCodee As String
        Dim sDescc As String

        Try
            gf_ValidatedConversionNotesDescDuplicated = False

            tDataSet = New DataSet

            sConvRuleCode = sConversionRuleCode
            sConvRuleCode = sConvRuleCode.Replace("'", "''")
            sConvRuleDesc = sConversionDesc
            sConvRuleDesc = sConvRuleDesc.Replace("'", "''")

            sCodee = sCode
            sCodee = sCodee.Replace("'", "''")
            sDescc = sDesc
            sDescc = sDescc.Replace("'", "''")

            'check if conversion rule code exist
            sSQLCmd = "SELECT * " & _
                      "FROM M_Notes_ConvesionNotes A WITH (NOLOCK) " & _
                      "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                      "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                      "WHERE A.GroupCode = '" & GroupId & "' " & _
                      "AND B.Code = '" & sConvRuleCode & "' " & _
                      "AND       B.Description = '" & sConvRuleDesc & "' " & _
                      "AND A.Code <> '" & sCodee & "' " & _
                      "AND       A.Description = '" & sDescc & "'"

            tDataSet = clsConnection.gf_ExecuteDataset(sSQLCmd)


            With tDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedConversionNotesDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw

        End Try

    End Function

    '===========================================================
    ' Description   : To validate if existing conversion rule code and conversion notes exist before committing data (database)
    ' Created On : 9 Sept 2014
    '===========================================================
    Private Function gf_ValidatedConversionNotesNotes(ByRef sConversionRuleCode As String, _
                                                      ByRef sConversionDesc As String, _
                                                      ByRef sFin_Notes_Code As String, _
                                                      ByRef sFin_Notes_ConversionNotes_Code As String) As Boolean
        ' Returns True when a stored template conversion under this rule already points at the
        ' same template key. When the caller passes a conversion key, that record is left out, so
        ' a row is not counted against its own stored record. With an empty key, any stored link
        ' of the template to this rule counts. An exception is passed on to the caller.
        Dim tDataSet As DataSet
        Dim sSQLCmd As String = ""
        Dim sConvRuleCode As String
        Dim sConvRuleDesc As String

        Try
            gf_ValidatedConversionNotesNotes = False

            tDataSet = New DataSet

            sConvRuleCode = sConversionRuleCode
            sConvRuleCode = sConvRuleCode.Replace("'", "''")
            sConvRuleDesc = sConversionDesc
            sConvRuleDesc = sConvRuleDesc.Replace("'", "''")

            'check if conversion rule code exist
            sSQLCmd = "SELECT * " & _
                      "FROM M_Notes_ConvesionNotes A WITH (NOLOCK) " & _
                      "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                      "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                      "WHERE A.GroupCode = '" & GroupId & "' " & _
                      "AND B.Code = '" & sConvRuleCode & "' " & _
                      "AND       B.Description = '" & sConvRuleDesc & "' " & _
                      "AND Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"

            ' Example: template key 15 is linked to CR01 by stored conversion 42. Importing that
            ' same conversion passes 42 and the exclusion leaves no rows, while a new conversion
            ' passes an empty key and finds 42.
            If sFin_Notes_ConversionNotes_Code <> "" Then
                sSQLCmd = sSQLCmd & _
                           " AND Fin_Notes_ConversionNotes_Code <> '" & Replace(sFin_Notes_ConversionNotes_Code, "'", "''") & "'"
            End If


            tDataSet = clsConnection.gf_ExecuteDataset(sSQLCmd)


            With tDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedConversionNotesNotes = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw

        End Try

    End Function

    '===========================================================
    ' Description   : To save conversion notes record
    ' Created On : 4 Sept 2014
    '===========================================================
    Private Function gf_SaveRecordConversionNote(ByRef dtblNTFSNotesConversion As DataTable) As Boolean

        ' Writes every notes row through a stored procedure: an empty
        ' Fin_Notes_ConversionNotes_Code selects the insert procedure, and any other value selects
        ' the update procedure with that key. One audit entry is written before each procedure
        ' call, and a failed audit entry stops the loop with earlier rows already written. The
        ' parameter objects are created once and reused for all rows, with their values set per
        ' row.
        Dim intCount As Integer
        Dim sqlParam_Fin_Notes_ConversionNotes_Code As SqlParameter
        Dim sqlParam_GroupCode As SqlParameter
        Dim sqlParam_Fin_Notes_Conversion_Code As SqlParameter
        Dim sqlParam_Fin_Notes_Code As SqlParameter
        Dim sqlParam_Code As SqlParameter
        Dim sqlParam_Description As SqlParameter
        Dim sqlParam_LoginID As SqlParameter
        Dim sqlParam_Fin_Notes_ConversionNotes_ReturnCode As SqlParameter

        Dim AuditLogAction As String = "" 'For Audit Trail purpose
        Dim sNTFSReturnCode As String = ""
        Dim SqlCmd As String
        Dim strSelect_Fin_Notes_ConversionNotes_Code As String
        Dim strTableName As String = ""
        Dim strPrimaryKeyValue As String = ""
        Dim strColumnName As String = ""
        Dim strOldValue As String = ""
        Dim strNewValue As String = ""
        Dim strAuditLogModuleName As String = ""

        gf_SaveRecordConversionNote = True
        Try
            'initialize variable
            SqlCmd = ""
            sNTFSReturnCode = ""
            SqlCmd = ""
            strSelect_Fin_Notes_ConversionNotes_Code = ""

            ' The key parameters are typed Int while the import table holds these keys as strings;
            ' the string values are assigned to them per row.
            sqlParam_Fin_Notes_ConversionNotes_Code = New SqlParameter("@Fin_Notes_ConversionNotes_Code", SqlDbType.Int)
            sqlParam_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParam_Fin_Notes_Conversion_Code = New SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            sqlParam_Fin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ' The code parameter allows 20 characters and the description 100; phase II limits
            ' codes to 8 characters and descriptions to 100, so sheet values fit.
            sqlParam_Code = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            sqlParam_Description = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sqlParam_LoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            ' Return parameter for the insert procedure. It is marked as output when the first
            ' insert row is met, and it is passed only with inserts.
            sqlParam_Fin_Notes_ConversionNotes_ReturnCode = New SqlParameter("@Fin_Notes_ConversionNotes_ReturnCode", SqlDbType.Int)

            With dtblNTFSNotesConversion
                'add/update into M_Notes_ConvesionNotes table
                If .Rows.Count > 0 Then

                    For intCount = 0 To .Rows.Count - 1

                        strSelect_Fin_Notes_ConversionNotes_Code = clsExtended.IsDBStrNull(.Rows(intCount).Item("Fin_Notes_ConversionNotes_Code"))

                        If strSelect_Fin_Notes_ConversionNotes_Code = "" Then
                            SqlCmd = "Finproc_M_Notes_ConvesionNotesInsert"
                            ' Direction is set on the shared parameter object, so it stays Output
                            ' for every later row as well.
                            sqlParam_Fin_Notes_ConversionNotes_ReturnCode.Direction = ParameterDirection.Output
                            sqlParam_Fin_Notes_ConversionNotes_ReturnCode.Value = ""

                            ' Insert rows still send a key value of 0 in the first parameter.
                            sqlParam_Fin_Notes_ConversionNotes_Code.Value = 0
                            AuditLogAction = "Insert"
                        Else
                            SqlCmd = "Finproc_M_Notes_ConvesionNotesUpdate"
                            sqlParam_Fin_Notes_ConversionNotes_Code.Value = strSelect_Fin_Notes_ConversionNotes_Code
                            AuditLogAction = "Update"
                        End If

                        ' GroupId and LoginId come from shared state; the other values are read
                        ' from the row through IsDBStrNull and then trimmed.
                        sqlParam_GroupCode.Value = GroupId
                        sqlParam_Fin_Notes_Conversion_Code.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Fin_Notes_Conversion_Code")))
                        sqlParam_Fin_Notes_Code.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Fin_Notes_Code")))
                        sqlParam_Code.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Code")))
                        sqlParam_Description.Value = Trim(clsExtended.IsDBStrNull(.Rows(intCount).Item("Description")))
                        sqlParam_LoginID.Value = LoginId

                        ' Audit details for each row are the table name M_NTFS_ConversionNotes,
                        ' the action Insert or Update, and the new code as the new value; the key,
                        ' column and old value are left empty.
                        strTableName = "M_NTFS_ConversionNotes"
                        strPrimaryKeyValue = ""
                        strColumnName = ""
                        strOldValue = ""

                        strNewValue = sqlParam_Code.Value
                        strAuditLogModuleName = ""
                        If clsExtended.gf_AuditTrialInsert(strTableName, strPrimaryKeyValue, strColumnName, strOldValue, strNewValue, "", "", "", "", strAuditLogModuleName, "", "", "", sNTFSReturnCode, AuditLogAction, False, "") = False Then
                            gf_SaveRecordConversionNote = False
                            Exit Function
                        End If
                        sqlParam_Code.Value = strNewValue

                        ' The last argument is the output parameter for inserts and Nothing for
                        ' updates. IIf evaluates both branches, which has no side effects here
                        ' because both are plain values.
                        clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, SqlCmd, sqlParam_Fin_Notes_ConversionNotes_Code, _
                                                                                                                              sqlParam_GroupCode, _
                                                                                                                              sqlParam_Fin_Notes_Conversion_Code, _
                                                                                                                              sqlParam_Fin_Notes_Code, _
                                                                                                                              sqlParam_Code, _
                                                                                                                              sqlParam_Description, _
                                                                                                                              sqlParam_LoginID, _
                                                                                                                              IIf(strSelect_Fin_Notes_ConversionNotes_Code = "", sqlParam_Fin_Notes_ConversionNotes_ReturnCode, Nothing))

                    Next
                End If
            End With


        Catch ex As Exception
            ' A failure partway through the loop leaves the rows already written in place; True is
            ' returned only when every row was written.
            gf_SaveRecordConversionNote = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '===========================================================
    ' Description   :To export template to user selected directory
    ' Created On : 14 Aug 2014
    '===========================================================
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, _
                                      ByRef txtFileName As FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, _
                                      ByRef sFormName As String) As Boolean

        ' Writes a template workbook of the group's current setup to the chosen folder. The steps
        ' run in order: build the file name, confirm an overwrite, rebuild and fill the export
        ' tables, render them to folder\name.xls, rename and label the sheets, then write the
        ' audit entry. Any step that returns False stops the export with False.
        Dim strNTFSExportPath As String
        Dim rReportViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim sTemplateName As String = ""
        Dim sDataset As String = ""
        Dim sReportName As String = ""
        Dim sFileName As String = ""
        Dim iserror As String = ""
        Dim sReturnString As String
        Dim strTabName As String
        Dim strColumname As String
        Dim strRefColumnValue As String
        Dim strNewValue As String
        Dim lDRow As DataRow
        Dim aryData() As String
        Dim blnCheckLogic As Boolean

        Try
            gf_ExportTemplate = True

            strNTFSExportPath = txtDefaultLoc.Text.Trim

            'get file name in one string
            If chkDefaultName.Checked = True Or _
                txtFileName.Text.Trim = "" Then

                ' The default name is the fixed prefix, the group name and an underscore, then the
                ' year and the two-digit period with no separator between them; for period 7 the
                ' name ends with the year followed by 07.
                Dim sPeriod As String = CurrentPeriod

                ' A one-character period gets a leading zero: 3 becomes 03, while 11 stays 11.
                If sPeriod.Length = 1 Then
                    sPeriod = "0" & sPeriod
                End If

                ReDim aryData(4)

                aryData(0) = "NTFSTemplateCNV_Automation_"
                aryData(1) = GroupName
                aryData(2) = "_"
                aryData(3) = CurrentYear
                aryData(4) = sPeriod
                sFileName = String.Concat(aryData)

            Else
                sFileName = txtFileName.Text.Trim
            End If

            ' Characters not allowed in file names are replaced in place before the name is used
            ' for the existence check, the rendering and the reopening.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' The .xls extension is appended here and again when the file is reopened, so both
            ' steps use the same full path.
            If System.IO.File.Exists(strNTFSExportPath & "\" & sFileName & ".xls") = True Then
                ' Answering Yes falls through and the render overwrites the existing file; any
                ' other answer stops the export with a message.
                If gclsError.gf_DialogResult("OverWriteExcel") = Windows.Forms.DialogResult.Yes Then

                Else
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' The export tables are instance fields, so without this rebuild a second export would
            ' try to add existing columns again and would keep the previous rows.
            gf_ClearDatatable()

            'Initialize dataset for export BEFORE assigning dataset to report viewer
            If gf_InitializeExportDataTable() = False Then
                ' A failed fill stops the export before anything is rendered or written to disk.
                gf_ExportTemplate = False
                Exit Function
            End If

            sReturnString = ""

            ' Initialize report viewer
            rReportViewer = New Microsoft.Reporting.WinForms.ReportViewer
            ' The report file, dataset name and report name are passed to the rendering helper
            ' together with lDSExport, the file name and the folder.
            sTemplateName = "NTFSNotesCNVAutomation.rdlc"
            sDataset = "DS_Temp_Rpt_QuanliyingSummary"
            sReportName = "NTFSTemplateCNV_Automation"
            iserror = "ABC"
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rReportViewer, lDSExport, sReportName, sDataset, sTemplateName, sFileName, iserror, sReturnString, strNTFSExportPath, "")

            ' The rendered file is reopened to rename its sheets. The main sheet has to end up
            ' named Add_NTFS_Template_CNV, or a later import of this file rejects it.
            If gf_ChangeWorksheetName(strNTFSExportPath, sFileName) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            ' The audit entry is written last, so it is recorded only for an export whose sheets
            ' were renamed.
            If clsExtended.gf_AuditTrialInsert(sFormName, strNTFSExportPath, sFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, String.Empty) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' A file-in-use error from rendering or reopening is replaced by a shorter message;
            ' any other exception text is shown unchanged.
            Dim strMessage As String = ex.Message
            If strMessage.Contains("The process cannot access the file") = True And strMessage.Contains("because it is being used by another process") = True Then
                strMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMessage, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try

    End Function

    '===========================================================
    ' Description   :To clear datatable
    ' Created On : 14 Aug 2014
    '===========================================================
    Private Sub gf_ClearDatatable()

        ' Rebuilds the three export tables from scratch. Columns are cleared as well as rows
        ' because Columns.Add throws on a column name that already exists in the table.
        Try 'Clear data table

            'clear datatable
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportCNVRule.Rows.Clear()
            dtExportCNVRule.Columns.Clear()

            dtExportTemplate.Rows.Clear()
            dtExportTemplate.Columns.Clear()

            'Build datatable columns
            With dtExportMain
                ' The main table's column names match the names gf_ValidateExcelColumnName gives
                ' the imported columns, so one listing row has the same six fields as one import
                ' row.
                .Columns.Add("ConversionCode", Type.GetType("System.String"))
                .Columns.Add("ConversionDesc", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            ' Listing tables for the rule sheet and the template sheet of the workbook.
            With dtExportCNVRule
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportTemplate
                .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
                .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
            End With
        Catch ex As Exception

        End Try

    End Sub

    '===========================================================
    ' Description   : Initialize dataset
    ' Created On : 14 Aug 2014
    '===========================================================
    Private Function gf_InitializeExportDataTable() As Boolean
        Dim sSQLCmd As String
        Dim lDataSet As DataSet
        Dim lDRow As DataRow
        Dim lDRowCNVRule As DataRow
        Dim lDRowTemplate As DataRow
        Dim intRowCount As Integer

        Try
            gf_InitializeExportDataTable = True
            ' Runs three group-scoped queries and copies their rows into the export tables: the
            ' rule, template and conversion combinations, then all rules, then all templates. Any
            ' failure is reported and returns False, which stops the export before rendering.
            lDataSet = New DataSet

            'retrieval to populate dataset
            sSQLCmd = "SELECT " & _
                            "B.Code AS ConversionRuleCode, " & _
                            "B.Description AS ConversionRule, " & _
                            "Notes_Main_Code, " & _
                            "Notes_Main_Description, " & _
                            "       A.Code, " & _
                            "A.Description " & _
                      "FROM M_Notes_ConvesionNotes A WITH (NOLOCK) " & _
                      "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                      "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                      "     INNER JOIN M_NotesV2_Setup_Main C WITH (NOLOCK) ON A.Fin_Notes_Code = C.Fin_Notes_Code " & _
                      "WHERE A.GroupCode = '" & GroupId & "' " & _
                      "ORDER BY B.Code, Notes_Main_Code, A.Code"


            ' The inner join to the template table keeps only conversions whose template exists
            ' there. Results are sorted by rule code, template code and conversion code, and the
            ' aliases are mapped back to the export column names below.
            lDataSet = clsConnection.gf_NewExecuteDataset(sSQLCmd)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRowCount = 0 To .Rows.Count - 1
                                lDRow = dtExportMain.NewRow
                                lDRow.Item("ConversionCode") = .Rows(intRowCount).Item("ConversionRuleCode")
                                lDRow.Item("ConversionDesc") = .Rows(intRowCount).Item("ConversionRule")
                                lDRow.Item("Notes_Main_Code") = .Rows(intRowCount).Item("Notes_Main_Code")
                                lDRow.Item("Notes_Main_Description") = .Rows(intRowCount).Item("Notes_Main_Description")
                                lDRow.Item("Code") = .Rows(intRowCount).Item("Code")
                                lDRow.Item("Description") = .Rows(intRowCount).Item("Description")
                                dtExportMain.Rows.Add(lDRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' Rules are listed even when they have no template conversion, so the rule sheet can
            ' show more rules than the main sheet.
            sSQLCmd = "SELECT Code, Description " & _
                      "FROM M_Notes_Conversion WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & GroupId & "' " & _
                      "ORDER BY Code"


            lDataSet = clsConnection.gf_NewExecuteDataset(sSQLCmd)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRowCount = 0 To .Rows.Count - 1
                                lDRowCNVRule = dtExportCNVRule.NewRow
                                lDRowCNVRule.Item("Code") = .Rows(intRowCount).Item("Code")
                                lDRowCNVRule.Item("Description") = .Rows(intRowCount).Item("Description")
                                dtExportCNVRule.Rows.Add(lDRowCNVRule)
                            Next
                        End If
                    End With
                End If
            End With


            ' All templates of the group are listed, sorted by code, whether or not any rule uses
            ' them.
            sSQLCmd = "SELECT Notes_Main_Code, Notes_Main_Description " & _
                      "FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & GroupId & "' " & _
                      "ORDER BY Notes_Main_Code"


            lDataSet = clsConnection.gf_NewExecuteDataset(sSQLCmd)

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRowCount = 0 To .Rows.Count - 1
                                lDRowTemplate = dtExportTemplate.NewRow
                                lDRowTemplate.Item("Notes_Main_Code") = .Rows(intRowCount).Item("Notes_Main_Code")
                                lDRowTemplate.Item("Notes_Main_Description") = .Rows(intRowCount).Item("Notes_Main_Description")
                                dtExportTemplate.Rows.Add(lDRowTemplate)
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

    '===========================================================
    ' Description   : To change worksheet name & change worksheet tab color
    ' Created On : 14 Aug 2014
    '===========================================================
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, _
                                            ByRef strFileName As String) As Boolean

        ' Opens the rendered file in a new Excel instance. It renames the first sheet to the
        ' import name and colours its tab, turns the other two sheets into titled listings, shows
        ' gridlines on every sheet and saves. Sheet1 to Sheet3 are looked up by name, so the
        ' render must produce at least those three sheets; a missing name raises an exception
        ' handled below.
        Dim xlApp As New Excel.Application
        Dim xlBook As Excel.Workbook
        Dim xlSheet1 As Excel.Worksheet
        Dim xlSheet2 As Excel.Worksheet
        Dim xlSheet3 As Excel.Worksheet

        Try
            gf_ChangeWorksheetName = True
            xlBook = xlApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            xlSheet1 = xlBook.Sheets("Sheet1")
            xlSheet1.Name = strAddNTFSNotesCNVName

            xlSheet1.Tab.ColorIndex = 6

            xlSheet2 = xlBook.Sheets("Sheet2")
            With xlSheet2
                ' For each listing sheet, deleting the first row moves the old row 2 up to row 1.
                ' Inserting at A1 pushes it to row 2, and the title goes into A1. Inserting at A2
                ' then pushes it to row 3. The result is a bold title in row 1, a blank row 2 and
                ' the listing from row 3 onward.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSCNVRule_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Conversion Rule Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            xlSheet3 = xlBook.Sheets("Sheet3")
            With xlSheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSTemplate_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "NTFS Template Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With


            ' DisplayGridlines is a window setting, so each sheet is activated in turn to set it
            ' for that sheet.
            For Each xlsheet As Excel.Worksheet In xlBook.Worksheets
                xlsheet.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Selecting the first sheet last makes the saved file open on the sheet the user fills
            ' in.
            xlSheet1.Select()

            ' Alerts are turned off so Save does not stop on an Excel prompt; the instance is then
            ' released through the shared helper.
            xlApp.DisplayAlerts = False
            xlBook.Save()

            clsExtended.gf_KillExcelProcess(xlApp, xlBook)

        Catch ex As Exception
            ' Excel is released on failure too. The error is shown and False is returned, so
            ' the export stops before its audit step.
            gf_ChangeWorksheetName = False
            xlApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(xlApp, xlBook)
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Function

    '===========================================================
    ' Description   : To validate batch upload proces user
    ' Created On : 23 Sept 2014
    '===========================================================
    Function gf_ValidateBatchProcessUserSecurities() As Boolean
        ' Access check for the batch tool. The initial True is overwritten by the result of
        ' gf_ValidateAllowProcessForm for the ImpExpNTFSSetupTool key and the current user group,
        ' and an exception is reported and returns False.
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImpExpNTFSSetupTool", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region
End Class
