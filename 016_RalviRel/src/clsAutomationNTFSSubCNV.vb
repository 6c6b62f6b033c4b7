' Moves NTFS sub category conversion setup between an Excel workbook and the database.
' gf_ImportNTFSSubCatCNV checks the workbook through Excel interop and reads the
' Add_NTFS_SubCat_CNV sheet into a DataSet. It then runs header checks, per-cell format checks,
' and cross-checks against the database and earlier rows. The cross-checks fill two working
' tables, which clsAutomationNTFSNotesCNVCommon saves first and gf_SaveRecordConversionSubCat
' saves second, with cell errors written back as an ErrorList sheet. gf_ExportTemplate refills the
' three class-level tables of lDSExport for the current group, renders them to an .xls file, and
' renames its sheets to the names the import expects.
Imports FMergeBusiness
Imports FMergeControl
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.PowerPacks
Imports DrateTix

Public Class clsAutomationNTFSSubCNV
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Helper objects are created once with this instance and reused by every import and export
    ''' call. pclsConvertingRuleSetupBatch is used only during export, to render lDSExport into the
    ''' Excel file through gf_ExecuteExcel.
    ''' </summary>
    Dim pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the workbook helpers the import relies on: finding the last used row, deleting and
    ''' writing the error worksheet, reading the sheet through a data connection, and adding one
    ''' entry per bad cell to the error log through ps_ImportCOAExcelValidation.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used here only to give the import's error-log table its column layout, through
    ''' gf_BuildDatatable with the strDataTableTypeError kind.
    ''' </summary>
    Dim pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    Private pclsAutomationNTFSNotesCNV As New clsAutomationNTFSNotesCNV
    ''' <summary>
    ''' Provides gf_ValidatedNTFSSubCat, which the cross-check pass uses to turn a sheet's sub
    ''' category code and description into the stored sub category key.
    ''' </summary>
    Private pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl
    ''' <summary>
    ''' Provides the conversion rule lookups used during cross-checking and gf_SaveConversionRecord,
    ''' which saves both working tables before this class saves the sub category conversions itself.
    ''' </summary>
    Private pclsAutomationNTFSNotesCNVCommon As New clsAutomationNTFSNotesCNVCommon

    ''' <summary>
    ''' Passed to gf_BuildDatatable so the error-log table is built with the layout that
    ''' gf_ExportErrorWorkSheet later writes out.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' The same name is used to delete an earlier error sheet before reading, to write the new
    ''' error sheet, and inside the failure message. Changing it in one place therefore changes all
    ''' three together.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The import refuses a workbook without a sheet of this name, matched case-insensitively. The
    ''' export renames its first sheet to this name, so an exported file can be filled in and
    ''' imported again.
    ''' </summary>
    Private strAddNTFSSubCatCNVName As String = "Add_NTFS_SubCat_CNV"

    ''' <summary>
    ''' The export dataset and its three tables are created once per instance. gf_ClearDatatable
    ''' empties them and rebuilds their columns before each export, so repeated exports from one
    ''' instance do not pile up rows.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Dim dtExportCNVRule As DataTable = lDSExport.Tables.Add("dtExportCNVRule")
    Dim dtExportSubCat As DataTable = lDSExport.Tables.Add("dtExportSubCat")

    ''' <summary>
    ''' The base-class hooks are not used by this class. The Boolean ones have no Return, so VB
    ''' gives them the default False, and gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Checks the import/export form before either action runs. The folder or file box must not be
    ''' blank. On export (blnImport False), a file name is also required unless the default-name box
    ''' is ticked. Only the first failing control gets an error icon, because each failure leaves
    ''' through Exit Try.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                            ByRef blnImport As Boolean, ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                            ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean

        Dim blnValidate As Boolean

        Try

            blnValidate = True
            ' Clearing first removes icons from an earlier attempt, so a control that is now valid
            ' does not keep an old error.
            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                blnValidate = False
                Exit Try
            End If

            ' Only the export takes a separate file name. The import uses the text of
            ' txtDefaultLoc as the full workbook path.
            If blnImport = False Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    blnValidate = False
                    Exit Try
                End If
            End If

        Catch ex As Exception
            ' Any exception counts as a failed validation and is reported through the shared error
            ' handler, so callers only ever see the Boolean.
            blnValidate = False
            gclsError.gf_ErrorHandler(ex)
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Runs the whole import and returns True only if every stage passes and both saves succeed.
    ''' Stages run in order: Excel-side checks, reading the sheet, header check, per-cell format
    ''' check, cross-check that builds the working tables, overwrite guard, audit entry, rule save,
    ''' sub category conversion save. A failing stage leaves through Exit Try, so later stages,
    ''' including all database writes, are skipped.
    ''' </summary>
    Public Function gf_ImportNTFSSubCatCNV(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef ErrorProvider As ErrorProvider, ByRef ProgressBar As ProgressBar, _
                                ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean

        ' The Excel application is created at declaration, before any check. Each exit path
        ' therefore calls gf_KillExcelProcess at least once, even when no workbook was opened and
        ' xlWorkBook is still Nothing.
        Dim xlApp As New Microsoft.Office.Interop.Excel.Application
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim blnValidate As Boolean = True
        Dim blnBatchProcess As Boolean = True
        Dim blnAddWorksheet As Boolean
        Dim dtblNTFSConversionRule As DataTable
        Dim dtblNTFSSubCatConversion As DataTable
        Dim lRowCount As Integer
        Dim dtImport As DataTable
        Dim lExcelDataset As New DataSet
        Dim lExcelWorksheetName As String
        Dim strOriPath As Object
        Dim tblErrorLog As DataTable
        Dim xRow As DataRow()
        Dim ConversionCodeSubCat As DataRow()
        Dim iErrorCount As Integer
        Dim iIndex As Integer

        Try
            blnValidate = True
            blnBatchProcess = True

            lExcelDataset = New DataSet
            blnAddWorksheet = False
            tblErrorLog = New Data.DataTable
            dtblNTFSConversionRule = New DataTable
            dtblNTFSSubCatConversion = New DataTable

            strOriPath = txtDefaultLoc.Text.Trim
            lExcelWorksheetName = ""
            ' The bar works on a 0 to 100 scale. The increments below add 10+5+30+30+5+5 = 85
            ' before the final step sets it straight to 100. The failure branches from the header
            ' check onward put it back to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            tblErrorLog.Rows.Clear()
            tblErrorLog.Columns.Clear()
            ' The error log is a new table, so the Clear calls above have nothing to remove. Its
            ' columns come entirely from gf_BuildDatatable.
            pclsAutomationCFTranDesc.gf_BuildDatatable(tblErrorLog, strDataTableTypeError)

            ' Creates the column layouts of the two working tables. The cross-check pass adds rows
            ' to them, and the overwrite guard and both save methods read them back.
            Call gf_BuildImportDataTable(dtblNTFSConversionRule, dtblNTFSSubCatConversion)

            iIndex = 0
            ' The ".xls" extension is appended only when it appears nowhere in the path, compared
            ' case-insensitively. For example, "D:\in\notes" becomes "D:\in\notes.xls", while
            ' "D:\in\notes.xlsx" already contains ".xls" and is left as typed.
            iIndex = strOriPath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iIndex = -1 Then
                strOriPath = strOriPath & ".xls"
            End If

            ' When this check fails, the text it leaves in lExcelWorksheetName is what the error
            ' handler shows. The variable holds that message here, not a sheet name.
            If clsExtended.gf_ValidateExcelFileIsOpen(strOriPath, lExcelWorksheetName) = False Then
                gclsError.gf_ErrorHandler(lExcelWorksheetName, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                blnValidate = False
                Exit Try
            End If

            ' Setting IgnoreRemoteRequests makes this automated Excel instance ignore requests
            ' from other applications while the workbook is being inspected.
            xlApp.IgnoreRemoteRequests = True
            xlWorkBook = xlApp.Workbooks.Open(strOriPath)

            'Check for a valid worksheet name
            For Each xlWorkSheet In xlWorkBook.Worksheets
                ' Sheet names are compared in lower case, so "add_ntfs_subcat_cnv" also matches.
                ' Exit For leaves xlWorkSheet on the matched sheet for the calls that follow.
                If xlWorkSheet.Name.ToLower = strAddNTFSSubCatCNVName.ToLower Then
                    blnAddWorksheet = True
                    Exit For
                End If
            Next

            If blnAddWorksheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                blnValidate = False
                Exit Try
            End If

            ' A last-row result of 0 means the sheet has no data. The count is kept and later
            ' bounds the range read through the data connection.
            lRowCount = pclsAutomationCOA.gf_FindLastRow(xlApp, xlWorkBook, xlWorkSheet, strAddNTFSSubCatCNVName)
            If lRowCount = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error)
                blnValidate = False
                Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
                Exit Try
            End If

            ' Any error sheet left by an earlier failed import is removed before the data is read.
            ' Excel is then closed, so the rest of the import works through the data connection
            ' rather than through interop.
            Call pclsAutomationCOA.gf_DeleteErrorWs(xlApp, xlWorkBook, xlWorkSheet, strOriPath, strErrorWsNme)
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

            ProgressBar.Increment(10)
            Application.DoEvents()

            'Data table to store excel contents
            If pclsAutomationCOA.gf_ExcelConnection(strOriPath, strAddNTFSSubCatCNVName & "$", lExcelDataset, lRowCount, "F") = True Then

                'Validate column name
                If gf_ValidateExcelColumnName(lExcelDataset) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ProgressBar.Value = 0
                    blnValidate = False
                    Exit Try
                Else
                    ProgressBar.Increment(5)
                    Application.DoEvents()
                End If

                'Validate excel for empty mandatory fields and data length
                If pf_ImportNTFSSubCatCNVExcelValidation(lExcelDataset, tblErrorLog, strAddNTFSSubCatCNVName) = False Then
                    Call pclsAutomationCOA.gf_ExportErrorWorkSheet(strOriPath, tblErrorLog, strAddNTFSSubCatCNVName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    blnValidate = False
                    Exit Try
                Else
                    ProgressBar.Increment(30)
                    Application.DoEvents()
                End If

                ' Only the rows are cleared. The columns stay so the second pass logs into the
                ' same layout, and an error sheet written now lists only cross-check errors.
                tblErrorLog.Rows.Clear()

                ' Second pass: compares each row with the database and with rows already accepted
                ' in this run, and fills the two working tables. Rows that pass are added, but any
                ' failure stops the import before anything is saved.
                If gf_ValidatedImportNTFSSubCatCNVExcel(lExcelDataset, tblErrorLog, dtblNTFSConversionRule, dtblNTFSSubCatConversion, strAddNTFSSubCatCNVName) = False Then
                    Call pclsAutomationCOA.gf_ExportErrorWorkSheet(strOriPath, tblErrorLog, strAddNTFSSubCatCNVName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    blnValidate = False
                    Exit Try
                Else
                    ProgressBar.Increment(30)
                    Application.DoEvents()
                End If

                ' After the cross-check, a non-blank key column marks a row that matched a record
                ' already stored for the group. Without the overwrite box ticked, one such match
                ' aborts the whole import. For example, two sheet rows whose rule already exists
                ' give iErrorCount 1 from the rule table and stop everything.
                If chkAllowReimport.Checked = False Then
                    iErrorCount = 0
                    xRow = dtblNTFSConversionRule.Select("Fin_Notes_Conversion_Code <> ''")
                    iErrorCount = iErrorCount + xRow.Length

                    ConversionCodeSubCat = dtblNTFSSubCatConversion.Select("Fin_Notes_ConversionSubCat_Code <> ''")
                    iErrorCount = iErrorCount + ConversionCodeSubCat.Length
                    If iErrorCount > 0 Then
                        gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf & _
                                 "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        blnValidate = False
                        Exit Try
                    End If
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                'Audit trail
                If clsExtended.gf_AuditTrialInsert(sFormName, strOriPath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", False) = False Then
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    blnValidate = False
                    Exit Try
                End If

                ' The rule table and the sub category table are handed to the common save first.
                ' Only when it succeeds does this class save the sub category conversion rows
                ' through its own stored procedures.
                If pclsAutomationNTFSNotesCNVCommon.gf_SaveConversionRecord(dtblNTFSConversionRule, dtblNTFSSubCatConversion, Nothing) = False Then
                    ProgressBar.Value = 0
                    blnValidate = False
                    Exit Try
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                If gf_SaveRecordConversionSubCat(dtblNTFSSubCatConversion) = False Then
                    ProgressBar.Value = 0
                    blnValidate = False
                    Exit Try
                End If

                ProgressBar.Value = 100
                Application.DoEvents()
            Else
                blnValidate = False
            End If

        Catch ex As Exception
            ' Unexpected errors show their message and close Excel again. Excel may already have
            ' been closed at the earlier kill, so this call can repeat it.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            blnValidate = False
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Every column is a string. The key columns (Fin_Notes_Conversion_Code,
    ''' Fin_Notes_ConversionSubCat_Code, Fin_Notes_SubCategory_Code) hold a stored key when the row
    ''' matched the database, or "" for new data. The Select filters in the cross-check pass and in
    ''' the overwrite guard depend on these exact column names.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSConversionRule As DataTable, ByRef dtblNTFSSubCatConversion As DataTable)
        'This function will create the data table structure

        With dtblNTFSConversionRule
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
        End With

        With dtblNTFSSubCatConversion
            .Columns.Add("Fin_Notes_ConversionSubCat_Code", GetType(System.String))
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(System.String))
            .Columns.Add("ConversionCode", GetType(System.String))
            .Columns.Add("ConversionDesc", GetType(System.String))
            .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the six header captions in order against fixed lower-case text and, for each match,
    ''' renames that column to its internal name. A mismatch sets the result to False but the
    ''' remaining columns are still checked. With no data rows nothing is checked and True is
    ''' returned, leaving the empty-sheet error to the next pass. Fewer than six columns makes
    ''' Columns(n) throw, which is caught and returned as False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Dim blnValidate As Boolean

        Try
            blnValidate = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The caption is lowered before comparing, so a header typed
                            ' "Conversion Rule Code" or "CONVERSION RULE CODE" both match and the
                            ' column becomes ConversionCode.
                            If .Columns(0).Caption.ToString.ToLower <> "conversion rule code" Then
                                blnValidate = False
                            Else
                                .Columns(0).ColumnName = "ConversionCode"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "conversion rule description" Then
                                blnValidate = False
                            Else
                                .Columns(1).ColumnName = "ConversionDesc"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "ntfs sub category code" Then
                                blnValidate = False
                            Else
                                .Columns(2).ColumnName = "SubCatCode"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "ntfs sub category description" Then
                                blnValidate = False
                            Else
                                .Columns(3).ColumnName = "SubCat"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "sub category conversion code" Then
                                blnValidate = False
                            Else
                                .Columns(4).ColumnName = "Code"
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> "sub category conversion description" Then
                                blnValidate = False
                            Else
                                .Columns(5).ColumnName = "Description"
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            blnValidate = False
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Checks every row's cells on their own, without the database. blnValidate tracks the whole
    ''' sheet and blnValidateData tracks the current row. Errors are logged by column letter and by
    ''' data-row number (loop index + 1) and never stop the loop, so one run reports every bad cell.
    ''' </summary>
    Private Function pf_ImportNTFSSubCatCNVExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                          ByRef sOriWorksheetName As String) As Boolean

        Dim blnValidate As Boolean
        Dim blnValidateData As Boolean

        Try
            blnValidate = True

            With lExcelDataset
                If .Tables.Count > 0 Then 'this retrieve excel sheet
                    With .Tables(0)
                        ' An empty sheet is reported here with its own message and returns False.
                        ' The caller then also writes the error sheet and shows its generic
                        ' message.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            blnValidate = False
                            Exit Try
                        Else
                            Dim xRowCountloop As Integer
                            Dim xRowCount As Integer = .Rows.Count - 1

                            For xRowCountloop = 0 To xRowCount
                                blnValidateData = True

                                ' (3) Mandatory fields are not null; Check Empty
                                '(A) Check ConversionCode is not empty
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("ConversionCode")).Length = 0 Then
                                    'Error Log - Top priority setup column cannot be blank
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (xRowCountloop + 1).ToString, "0", "Conversion Rule Code", sOriWorksheetName)
                                    blnValidate = False
                                    blnValidateData = False
                                End If

                                '(4) Data length checking
                                'A) Conversion Rule Code
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("ConversionCode")) <> "" Then
                                    ' Codes longer than eight characters are rejected; "ABCDEFGHI"
                                    ' (9) fails, "ABCDEFGH" passes.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("ConversionCode")).Length > 8 Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (xRowCountloop + 1).ToString, "2", "eight (8)", sOriWorksheetName)
                                        blnValidate = False
                                        blnValidateData = False
                                    End If

                                    'check space at the middle or end of the word
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("ConversionCode")).Length > 0 Then

                                        Dim strFind As String
                                        strFind = CType(.Rows(xRowCountloop)("ConversionCode").ToString, String)

                                        ' Any space, leading, inside or trailing, rejects the
                                        ' code. For example, "AB 12" and "AB12 " both fail.
                                        If strFind.Contains(" ") = True Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (xRowCountloop + 1).ToString, "9", clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName)
                                            blnValidate = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                ' Column B is required and is checked even when column A already
                                ' failed, so one row can report errors in both cells.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("ConversionDesc")).Length = 0 Then
                                    'Error Log - Top priority setup column cannot be blank
                                    Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (xRowCountloop + 1).ToString, "0", "Conversion Rule Description", sOriWorksheetName)
                                    blnValidate = False
                                    blnValidateData = False
                                End If

                                '(4) Data length checking
                                'B) Conversion Rule Description
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("ConversionDesc")) <> "" Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("ConversionDesc")).Length > 100 Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (xRowCountloop + 1).ToString, "2", "hundred (100)", sOriWorksheetName)
                                        blnValidate = False
                                        blnValidateData = False
                                    End If

                                    'check space at the beginning of the word
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("ConversionDesc")).Length > 0 Then
                                        ' The Length > 0 guard keeps Substring(0, 1) from running
                                        ' on an empty string. Only the first and last characters
                                        ' are tested, so inner spaces in a description are
                                        ' allowed.
                                        Dim strFind As String = .Rows(xRowCountloop)("ConversionDesc").ToString.Substring(0, 1)

                                        If strFind = " " Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (xRowCountloop + 1).ToString, "4", "Conversion Rule Description", sOriWorksheetName)
                                            blnValidate = False
                                            blnValidateData = False
                                        End If

                                        'check space at the end of the word
                                        strFind = .Rows(xRowCountloop)("ConversionDesc").ToString.Substring(.Rows(xRowCountloop)("ConversionDesc").ToString.Length - 1, 1)

                                        If strFind = " " Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (xRowCountloop + 1).ToString, "26", "Conversion Rule Description", sOriWorksheetName)
                                            blnValidate = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                ' Columns C and D are only checked when A and B passed for this
                                ' row. Columns E and F are only checked when A to D passed. A row
                                ' whose code holds a space therefore reports only that cell, and
                                ' the rest of the row is checked on the next run.
                                If blnValidateData = True Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("SubCatCode")).Length = 0 Then
                                        'Error Log - Top priority setup column cannot be blank
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", (xRowCountloop + 1).ToString, "0", "NTFS Sub Category Code", sOriWorksheetName)
                                        blnValidate = False
                                        blnValidateData = False
                                    End If

                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("SubCat")).Length = 0 Then
                                        'Error Log - Top priority setup column cannot be blank
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", (xRowCountloop + 1).ToString, "0", "NTFS Sub Category Description", sOriWorksheetName)
                                        blnValidate = False
                                        blnValidateData = False
                                    End If
                                End If

                                If blnValidateData = True Then
                                    ' The sub category conversion code in column E follows the
                                    ' same rules as column A: required, at most eight characters,
                                    ' and no space anywhere.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("Code")).Length = 0 Then
                                        'Error Log - Top priority setup column cannot be blank
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (xRowCountloop + 1).ToString, "0", "Sub Category Conversion Code", sOriWorksheetName)
                                        blnValidate = False
                                        blnValidateData = False
                                    End If

                                    '(4) Data length checking
                                    'E) Code
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("Code")) <> "" Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("Code")).Length > 8 Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (xRowCountloop + 1).ToString, "2", "eight (8)", sOriWorksheetName)
                                            blnValidate = False
                                            blnValidateData = False
                                        End If

                                        'check space at the middle or end of the word
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("Code")).Length > 0 Then

                                            Dim strFind As String
                                            strFind = CType(.Rows(xRowCountloop)("Code").ToString, String)

                                            If strFind.Contains(" ") = True Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (xRowCountloop + 1).ToString, "9", clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName)
                                                blnValidate = False
                                                blnValidateData = False
                                            End If
                                        End If
                                    End If

                                    ' Column F follows the same rules as column B: required, at
                                    ' most 100 characters, and no leading or trailing space.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("Description")).Length = 0 Then
                                        'Error Log - Top priority setup column cannot be blank
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (xRowCountloop + 1).ToString, "0", "Sub Category Conversion Description", sOriWorksheetName)
                                        blnValidate = False
                                        blnValidateData = False
                                    End If

                                    '(4) Data length checking
                                    'F) Sub Category Conversion Description
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("Description")) <> "" Then
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("Description")).Length > 100 Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (xRowCountloop + 1).ToString, "2", "hundred (100)", sOriWorksheetName)
                                            blnValidate = False
                                            blnValidateData = False
                                        End If

                                        'check space at the beginning of the word
                                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(xRowCountloop)("Description")).Length > 0 Then
                                            Dim strFind As String = .Rows(xRowCountloop)("Description").ToString.Substring(0, 1)

                                            If strFind = " " Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (xRowCountloop + 1).ToString, "4", "Sub Category Conversion Description", sOriWorksheetName)
                                                blnValidate = False
                                                blnValidateData = False
                                            End If

                                            'check space at the end of the word
                                            strFind = .Rows(xRowCountloop)("Description").ToString.Substring(.Rows(xRowCountloop)("Description").ToString.Length - 1, 1)

                                            If strFind = " " Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (xRowCountloop + 1).ToString, "26", "Sub Category Conversion Description", sOriWorksheetName)
                                                blnValidate = False
                                                blnValidateData = False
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
            blnValidate = False
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Second pass, per row. It first resolves the rule, the NTFS sub category and the sub category
    ''' conversion to stored keys where they exist. It then runs duplicate checks against the
    ''' database and against rows already accepted in this run. Only a row with no error
    ''' (sblnValidate still True) is added to the working tables, so later rows are compared only
    ''' with earlier rows that passed.
    ''' </summary>
    Private Function gf_ValidatedImportNTFSSubCatCNVExcel _
                        (ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
                         ByRef dtblNTFSConversionRule As DataTable, ByRef dtblNTFSSubCatConversion As DataTable, ByRef sOriWorksheetName As String) As Boolean

        Dim blnValidate As Boolean
        Dim sblnValidate As Boolean
        Dim iRowCountLoop As Integer
        Dim strConversionCode As String
        Dim strConversionDesc As String
        Dim strConversionCodesub As String
        Dim xRow As DataRow()
        Dim strCode As String
        Dim strDesc As String
        Dim xRowSub As DataRow()
        Dim xRowConversionCodeSubCat As DataRow()
        Dim strConversionCode_Code As String
        Dim strConversionCode_Desc As String
        Dim strConversionCode_Notes As String
        Dim strStep22CofConversionCode_Desc As String
        Dim strStep22CofConversionCode_Code As String
        Dim xRoweConversionCodeSubCat As DataRow()
        Dim xRowfConversionCodeSubCat As DataRow()
        Dim xRowRuleSetup As DataRow()
        Dim xRowRuleSetupNew As DataRow
        Dim xRowSubCatSetupNew As DataRow
        Dim strValidFinnotesSubCateCode As String
        Dim strMasterFinNotesSubCatCode As String
        Dim strMasterFinNotesRuleCode As String

        Try
            blnValidate = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowCountLoop = 0 To .Rows.Count - 1

                                ' The per-row flag and the three lookup results are reset on every
                                ' iteration. A blank strConversionCode or strConversionCodesub
                                ' then reliably means no stored match was returned for this row.
                                sblnValidate = True
                                strConversionCode = ""
                                strConversionCodesub = ""
                                strValidFinnotesSubCateCode = ""

                                '(6) Data record - Setup Rule
                                'If the record already exist, continue to Check (f), else insert to db
                                'If record inside Datatable or DB
                                'Continue to insert to the sub category setup and sub category conversion setup

                                'Validate Conversion Rule Code and Description
                                'This function checks if the Conversion Rule Code and Description already exists for the same Group
                                pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversion(Trim(.Rows(iRowCountLoop)("ConversionCode")), _
                                                                                            Trim(.Rows(iRowCountLoop)("ConversionDesc")), _
                                                                                            strConversionCode)

                                If strConversionCode = "" Then
                                    'This function checks Conversion Rule Desc and Code already exists for any group
                                    If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDuplicated _
                                                (Trim(.Rows(iRowCountLoop)("ConversionCode")), Trim(.Rows(iRowCountLoop)("ConversionDesc"))) = True Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (iRowCountLoop + 1).ToString, "7", "Conversion Rule Setup", sOriWorksheetName)
                                        blnValidate = False
                                        sblnValidate = False
                                    End If
                                End If

                                'Validate Conversion Rule Description only
                                'This function checks if the Conversion Rule Description already exists for the same Group
                                If sblnValidate = True Then
                                    If strConversionCode = "" Then
                                        'This function checks Conversion Rule Description already exists for any group
                                        If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDescDuplicated _
                                                    (Trim(.Rows(iRowCountLoop)("ConversionCode")), Trim(.Rows(iRowCountLoop)("ConversionDesc"))) = True Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (iRowCountLoop + 1).ToString, "13", "Conversion Rule Setup", sOriWorksheetName)
                                            blnValidate = False
                                            sblnValidate = False
                                        End If
                                    End If
                                End If

                                'Validate Conversion Rule Code only
                                'This checks if the Conversion Rule Code was already imported with another description
                                If sblnValidate = True Then
                                    If strConversionCode = "" Then
                                        ' Compares with rules accepted from earlier rows of this
                                        ' import, for the same code with a different description.
                                        ' For example, row 1 "R01"/"Cash" then row 2 "R01"/"Bank":
                                        ' row 2 finds row 1 and fails. Apostrophes are doubled so
                                        ' a value such as O'Neil can sit inside the quoted filter
                                        ' literal.
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then

                                            strCode = Trim(.Rows(iRowCountLoop)("ConversionCode"))
                                            strCode = strCode.Replace("'", "''")

                                            strDesc = Trim(.Rows(iRowCountLoop)("ConversionDesc"))
                                            strDesc = strDesc.Replace("'", "''")

                                            xRow = dtblNTFSConversionRule.Select("Code = '" & strCode & "' AND Description <> '" & strDesc & "'")

                                            If xRow.Length > 0 Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (iRowCountLoop + 1).ToString, "11", "Conversion Rule Setup", sOriWorksheetName)
                                                blnValidate = False
                                                sblnValidate = False
                                            End If

                                        End If
                                    End If
                                End If

                                'Validate Conversion Rule Description only
                                'This checks if the Conversion Rule Description was already imported with another code
                                If sblnValidate = True Then
                                    If strConversionCode = "" Then
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then

                                            strCode = Trim(.Rows(iRowCountLoop)("ConversionCode"))
                                            strCode = strCode.Replace("'", "''")

                                            strDesc = Trim(.Rows(iRowCountLoop)("ConversionDesc"))
                                            strDesc = strDesc.Replace("'", "''")

                                            ' The reverse case: a different code with the same
                                            ' description as a rule accepted earlier in this
                                            ' import. For example, "R01"/"Cash" then "R02"/"Cash":
                                            ' the second row fails in column B.
                                            xRowSub = dtblNTFSConversionRule.Select("Code <> '" & strCode & "' AND Description = '" & strDesc & "'")

                                            If xRowSub.Length > 0 Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", (iRowCountLoop + 1).ToString, "14", "Conversion Rule Setup", sOriWorksheetName)
                                                blnValidate = False
                                                sblnValidate = False
                                            End If

                                        End If
                                    End If
                                End If

                                'This function checks if the NTFS Sub Category Code exists in M_Notes_SubCategory
                                If sblnValidate = True Then
                                    ' The sheet's sub category code and description must match a
                                    ' stored NTFS sub category. On success,
                                    ' strValidFinnotesSubCateCode receives its key, which is used
                                    ' in the later checks and stored on the new row.
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubCat(Trim(.Rows(iRowCountLoop)("SubCatCode")), _
                                                                              Trim(.Rows(iRowCountLoop)("SubCat")), _
                                                                              strValidFinnotesSubCateCode) = False Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", (iRowCountLoop + 1).ToString, "19", "NTFS Sub Category", sOriWorksheetName)
                                        blnValidate = False
                                        sblnValidate = False
                                    End If
                                End If

                                'This function checks to see below
                                '1. whether the conversion rule Code or rule description already has conversion sub category in the same group
                                '2. If the above no. 1 is Yes, check if the  conversion sub category's Code and Description already in the sub category setup for the same group
                                'Sheet 3 checking code
                                Call gf_ValidatedConversionSubCat(Trim(.Rows(iRowCountLoop)("ConversionCode")), _
                                                                  Trim(.Rows(iRowCountLoop)("ConversionDesc")), _
                                                                  strValidFinnotesSubCateCode, _
                                                                  Trim(.Rows(iRowCountLoop)("Code")), _
                                                                  Trim(.Rows(iRowCountLoop)("Description")), _
                                                                  strConversionCodesub)

                                'This function checks if the conversion Code or description is has been assigned to any other
                                'conversion sub category in the same group
                                If strConversionCodesub = "" Then
                                    'This function checks if the conversion Code or description is has been assigned to any other conversion sub category
                                    If gf_ValidatedConversionSubCatDuplicated(Trim(.Rows(iRowCountLoop)("ConversionCode")), _
                                                                  Trim(.Rows(iRowCountLoop)("ConversionDesc")), _
                                                                  Trim(.Rows(iRowCountLoop)("Code")), _
                                                                  Trim(.Rows(iRowCountLoop)("Description"))) = True Then
                                        Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (iRowCountLoop + 1).ToString, "7", "Sub Category Conversion", sOriWorksheetName)
                                        blnValidate = False
                                        sblnValidate = False
                                    End If
                                End If

                                'This function checks if the conversion description has been assigned to any other
                                'conversion sub category in the same group
                                If sblnValidate = True Then
                                    If strConversionCodesub = "" Then
                                        'This function checks if the conversion description has been assigned to any other
                                        'conversion sub category in the same group
                                        If gf_ValidatedConversionSubCatDescDuplicated(Trim(.Rows(iRowCountLoop)("ConversionCode")), _
                                                                  Trim(.Rows(iRowCountLoop)("ConversionDesc")), _
                                                                  Trim(.Rows(iRowCountLoop)("Code")), _
                                                                  Trim(.Rows(iRowCountLoop)("Description"))) = True Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (iRowCountLoop + 1).ToString, "13", "Sub Categoty Conversion", sOriWorksheetName)
                                            blnValidate = False
                                            sblnValidate = False
                                        End If
                                    End If
                                End If

                                'Validate Conversion Rule stepD,f,g.h
                                'This function checks if the conversion sub category's Code and Description already in the sub category setup for the same group
                                'It check if the sub category code is the same but the description is not the same
                                If sblnValidate = True Then
                                    If strConversionCodesub = "" Then
                                        'This function checks if the sub category code is already in the same group
                                        'But different description
                                        If dtblNTFSSubCatConversion.Rows.Count > 0 Then

                                            strConversionCode_Code = Trim(.Rows(iRowCountLoop)("ConversionCode"))
                                            strConversionCode_Code = strConversionCode_Code.Replace("'", "''")

                                            strConversionCode_Desc = Trim(.Rows(iRowCountLoop)("ConversionDesc"))
                                            strConversionCode_Desc = strConversionCode_Desc.Replace("'", "''")

                                            strStep22CofConversionCode_Code = Trim(.Rows(iRowCountLoop)("Code"))
                                            strStep22CofConversionCode_Code = strStep22CofConversionCode_Code.Replace("'", "''")

                                            strStep22CofConversionCode_Desc = Trim(.Rows(iRowCountLoop)("Description"))
                                            strStep22CofConversionCode_Desc = strStep22CofConversionCode_Desc.Replace("'", "''")

                                            xRoweConversionCodeSubCat = dtblNTFSSubCatConversion.Select("ConversionCode = '" & strConversionCode_Code & _
                                                        "' AND ConversionDesc = '" & strConversionCode_Desc & _
                                                        "' AND Code = '" & strStep22CofConversionCode_Code & _
                                                        "' AND Description <> '" & strStep22CofConversionCode_Desc & "'")

                                            If xRoweConversionCodeSubCat.Length > 0 Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", (iRowCountLoop + 1).ToString, "11", "Sub Category Conversion", sOriWorksheetName)
                                                blnValidate = False
                                                sblnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                'This function will check if the sub category in the same group but different
                                'sub category code
                                If sblnValidate = True Then
                                    If strConversionCodesub = "" Then
                                        'This function will check if the sub category in the same group but different
                                        'sub category code
                                        If dtblNTFSSubCatConversion.Rows.Count > 0 Then

                                            strConversionCode_Code = Trim(.Rows(iRowCountLoop)("ConversionCode"))
                                            strConversionCode_Code = strConversionCode_Code.Replace("'", "''")

                                            strConversionCode_Desc = Trim(.Rows(iRowCountLoop)("ConversionDesc"))
                                            strConversionCode_Desc = strConversionCode_Desc.Replace("'", "''")

                                            strStep22CofConversionCode_Code = Trim(.Rows(iRowCountLoop)("Code"))
                                            strStep22CofConversionCode_Code = strStep22CofConversionCode_Code.Replace("'", "''")

                                            strStep22CofConversionCode_Desc = Trim(.Rows(iRowCountLoop)("Description"))
                                            strStep22CofConversionCode_Desc = strStep22CofConversionCode_Desc.Replace("'", "''")

                                            xRowfConversionCodeSubCat = dtblNTFSSubCatConversion.Select("ConversionCode = '" & strConversionCode_Code & _
                                                                                        "' AND ConversionDesc = '" & strConversionCode_Desc & _
                                                                                        "' AND Code <> '" & strStep22CofConversionCode_Code & _
                                                                                        "' AND Description = '" & strStep22CofConversionCode_Desc & "'")

                                            If xRowfConversionCodeSubCat.Length > 0 Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", (iRowCountLoop + 1).ToString, "14", "Sub Category Conversion", sOriWorksheetName)
                                                blnValidate = False
                                                sblnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                'This function will check if the Conversion Sub Category has been assigned to the Notes Sub Category
                                If sblnValidate = True Then
                                    If strConversionCodesub = "" Then
                                        'This function will check if the Conversion Sub Category has been assigned to the Notes Sub Category
                                        If gf_ValidatedConversionNotesSubCat(Trim(.Rows(iRowCountLoop)("ConversionCode")), _
                                                                                            Trim(.Rows(iRowCountLoop)("ConversionDesc")), _
                                                                                            strValidFinnotesSubCateCode) = True Then
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (iRowCountLoop + 1).ToString, "16", "RedundantNTFSSubCatConversion", sOriWorksheetName)
                                            Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", (iRowCountLoop + 1).ToString, "16", "RedundantNTFSSubCatConversion", sOriWorksheetName)
                                            blnValidate = False
                                            sblnValidate = False
                                        End If
                                    End If
                                End If

                                'This checks if the conversion rule was already assigned to the same NTFS Sub Category in the imported rows
                                If sblnValidate = True Then
                                    If strConversionCodesub = "" Then
                                        ' Same pairing check against earlier accepted rows. A rule
                                        ' may map to a given NTFS sub category only once per
                                        ' import. For example, "R01" with sub category "SC1" twice
                                        ' fails on the second occurrence, even when the sub
                                        ' category conversion codes differ.
                                        If dtblNTFSSubCatConversion.Rows.Count > 0 Then

                                            strConversionCode_Code = Trim(.Rows(iRowCountLoop)("ConversionCode"))
                                            strConversionCode_Code = strConversionCode_Code.Replace("'", "''")

                                            strConversionCode_Desc = Trim(.Rows(iRowCountLoop)("ConversionDesc"))
                                            strConversionCode_Desc = strConversionCode_Desc.Replace("'", "''")

                                            xRowConversionCodeSubCat = dtblNTFSSubCatConversion.Select("ConversionCode = '" & strConversionCode_Code & _
                                                                    "' AND ConversionDesc = '" & strConversionCode_Desc & _
                                                                    "' AND Fin_Notes_SubCategory_Code = '" & strValidFinnotesSubCateCode & "'")

                                            If xRowConversionCodeSubCat.Length > 0 Then
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", (iRowCountLoop + 1).ToString, "16", "RedundantNTFSSubCatConversion", sOriWorksheetName)
                                                Call pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", (iRowCountLoop + 1).ToString, "16", "RedundantNTFSSubCatConversion", sOriWorksheetName)
                                                blnValidate = False
                                                sblnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                '(10) Insert / update record if there is no data validation error
                                If sblnValidate = True Then
                                    ''##############################################################
                                    ''Start of M_Notes_Conversion table

                                    ''This segment of the coding will insert into the M_Notes_Conversion table
                                    'This block of code will insert data into the variable DataTable
                                    strConversionCode_Code = Trim(.Rows(iRowCountLoop)("ConversionCode"))
                                    strConversionCode_Code = strConversionCode_Code.Replace("'", "''")

                                    strConversionCode_Desc = Trim(.Rows(iRowCountLoop)("ConversionDesc"))
                                    strConversionCode_Desc = strConversionCode_Desc.Replace("'", "''")

                                    xRowRuleSetup = dtblNTFSConversionRule.Select("Code = '" & strConversionCode_Code & "' AND Description = '" & strConversionCode_Desc & "'")

                                    If xRowRuleSetup.Length = 0 Then
                                        xRowRuleSetupNew = dtblNTFSConversionRule.NewRow
                                        xRowRuleSetupNew.Item("Fin_Notes_Conversion_Code") = strConversionCode
                                        xRowRuleSetupNew.Item("Code") = Trim(.Rows(iRowCountLoop)("ConversionCode"))
                                        xRowRuleSetupNew.Item("Description") = Trim(.Rows(iRowCountLoop)("ConversionDesc"))
                                        dtblNTFSConversionRule.Rows.Add(xRowRuleSetupNew)
                                    End If
                                    ''End of M_Notes_Conversion table
                                    ''##############################################################


                                    ''##############################################################
                                    ''Start of M_Notes_ConversionSubCat table

                                    'This block of code will insert data into the variable DataTable
                                    xRowSubCatSetupNew = dtblNTFSSubCatConversion.NewRow
                                    ' The key columns carry the lookups made above: blank for new
                                    ' records, stored keys for matches. The overwrite guard and
                                    ' gf_SaveRecordConversionSubCat use them to choose between
                                    ' treating the row as existing and inserting it.
                                    xRowSubCatSetupNew.Item("Fin_Notes_ConversionSubCat_Code") = strConversionCodesub
                                    xRowSubCatSetupNew.Item("Fin_Notes_Conversion_Code") = strConversionCode
                                    xRowSubCatSetupNew.Item("ConversionCode") = Trim(.Rows(iRowCountLoop)("ConversionCode"))
                                    xRowSubCatSetupNew.Item("ConversionDesc") = Trim(.Rows(iRowCountLoop)("ConversionDesc"))
                                    xRowSubCatSetupNew.Item("Fin_Notes_SubCategory_Code") = strValidFinnotesSubCateCode
                                    xRowSubCatSetupNew.Item("Code") = Trim(.Rows(iRowCountLoop)("Code"))
                                    xRowSubCatSetupNew.Item("Description") = Trim(.Rows(iRowCountLoop)("Description"))
                                    dtblNTFSSubCatConversion.Rows.Add(xRowSubCatSetupNew)

                                    ''End of M_Notes_ConversionSubCat table
                                    ''##############################################################

                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception, including those rethrown by the SQL lookup helpers below, is reported
            ' once here and fails the whole pass.
            gclsError.gf_ErrorHandler(ex)
            blnValidate = False
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Looks for a stored sub category conversion in the current group that matches on all five
    ''' values: rule code and description, NTFS sub category key, and sub category conversion code
    ''' and description. On a match, the first row's key is written into
    ''' sFin_Notes_ConversionSubCat_Code and True is returned. Otherwise the output is left as the
    ''' caller set it.
    ''' </summary>
    Private Function gf_ValidatedConversionSubCat(ByRef sConversionRuleCode As String, _
                                                  ByRef sConversionDesc As String, _
                                                  ByRef sFin_Notes_SubCategory_Code As String, _
                                                  ByRef sCode As String, _
                                                  ByRef sDesc As String, _
                                                  ByRef sFin_Notes_ConversionSubCat_Code As String) As Boolean

        Dim blnValidate As Boolean
        Dim sSqlStmt As String
        Dim dsData As New DataSet
        Dim sRuleCode As String
        Dim sRuleDesc As String
        Dim sSubCat As String
        Dim sSubCatDesc As String

        Try
            blnValidate = False
            sSqlStmt = ""

            sRuleCode = sConversionRuleCode
            ' Each text value has its apostrophes doubled because it is placed inside a quoted
            ' literal in the SQL text. The sub category key is inserted as it stands, and GroupId
            ' comes from the inherited clsData.
            sRuleCode = sRuleCode.Replace("'", "''")

            sRuleDesc = sConversionDesc
            sRuleDesc = sRuleDesc.Replace("'", "''")

            sSubCat = sCode
            sSubCat = sSubCat.Replace("'", "''")

            sSubCatDesc = sDesc
            sSubCatDesc = sSubCatDesc.Replace("'", "''")

            sSqlStmt = "SELECT Fin_Notes_ConversionSubCat_Code FROM M_Notes_ConversionSubCat A WITH (NOLOCK) " & _
                        "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                        "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                        "WHERE A.GroupCode = '" & GroupId & _
                        "' AND B.Code = '" & sRuleCode & "' AND " & "      B.Description = '" & sRuleDesc & _
                        "' AND Fin_Notes_SubCategory_Code = '" & sFin_Notes_SubCategory_Code & "' AND " & _
                        "      A.Code = '" & sSubCat & "' AND A.Description = '" & sSubCatDesc & "'"

            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSqlStmt)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_ConversionSubCat_Code = .Rows(0)("Fin_Notes_ConversionSubCat_Code")
                            blnValidate = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors are rethrown rather than handled, so the cross-check pass reports them and
            ' returns False.
            Throw
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Returns True when the group already has, under the same rule code and description, a sub
    ''' category conversion with the same code but a different description. For example, stored
    ''' "S1"/"Petty" with incoming "S1"/"Float" gives True, and the caller logs column E.
    ''' </summary>
    Private Function gf_ValidatedConversionSubCatDuplicated(ByRef sConversionRuleCode As String, _
                                                  ByRef sConversionDesc As String, _
                                                  ByRef sCode As String, _
                                                  ByRef sDesc As String) As Boolean
        'This function checks the Conversion Rule Code or Description and Sub Category Code or description
        'already exists

        Dim blnValidate As Boolean
        Dim sSqlStmt As String
        Dim dsData As New DataSet
        Dim sRuleCode As String
        Dim sRuleDesc As String
        Dim sSubCat As String
        Dim sSubCatDesc As String

        Try
            blnValidate = False
            sSqlStmt = ""

            sRuleCode = sConversionRuleCode
            sRuleCode = sRuleCode.Replace("'", "''")

            sRuleDesc = sConversionDesc
            sRuleDesc = sRuleDesc.Replace("'", "''")

            sSubCat = sCode
            sSubCat = sSubCat.Replace("'", "''")

            sSubCatDesc = sDesc
            sSubCatDesc = sSubCatDesc.Replace("'", "''")

            sSqlStmt = "SELECT * FROM M_Notes_ConversionSubCat A WITH (NOLOCK) " & _
                         "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                         "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                         "WHERE A.GroupCode = '" & GroupId & _
                         "' AND B.Code = '" & sRuleCode & "' AND " & "      B.Description = '" & sRuleDesc & _
                         "' AND A.Code = '" & sSubCat & "' AND " & _
                         "      A.Description <> '" & sSubCatDesc & "'"

            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSqlStmt)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnValidate = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Returns True when, under the same rule, a stored sub category conversion has a different
    ''' code but the same description. For example, stored "S1"/"Petty" with incoming "S2"/"Petty"
    ''' gives True, and the caller logs column F.
    ''' </summary>
    Private Function gf_ValidatedConversionSubCatDescDuplicated(ByRef sConversionRuleCode As String, _
                      ByRef sConversionDesc As String, _
                      ByRef sCode As String, _
                      ByRef sDesc As String) As Boolean
        'This function will check if the Conversion Sub Category's Description has already exists i.e. if another Conversion Sub Category's 
        'Code is different but the description is same

        Dim blnValidate As Boolean
        Dim sSqlStmt As String
        Dim dsData As New DataSet
        Dim sRuleCode As String
        Dim sRuleDesc As String
        Dim sSubCat As String
        Dim sSubCatDesc As String

        Try
            blnValidate = False
            sSqlStmt = ""

            sRuleCode = sConversionRuleCode
            sRuleCode = sRuleCode.Replace("'", "''")

            sRuleDesc = sConversionDesc
            sRuleDesc = sRuleDesc.Replace("'", "''")

            sSubCat = sCode
            sSubCat = sSubCat.Replace("'", "''")

            sSubCatDesc = sDesc
            sSubCatDesc = sSubCatDesc.Replace("'", "''")

            sSqlStmt = "SELECT * FROM M_Notes_ConversionSubCat A WITH (NOLOCK) " & _
                         "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                         "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                         "WHERE A.GroupCode = '" & GroupId & _
                         "' AND B.Code = '" & sRuleCode & "' AND " & "      B.Description = '" & sRuleDesc & _
                         "' AND A.Code <> '" & sSubCat & "' AND " & _
                         "      A.Description = '" & sSubCatDesc & "'"

            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSqlStmt)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnValidate = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Returns True if any sub category conversion under this rule code and description is already
    ''' linked to the given NTFS sub category key, whatever its own code or description. The caller
    ''' runs it only when no exact stored match was found, so re-importing an identical row is not
    ''' reported here.
    ''' </summary>
    Private Function gf_ValidatedConversionNotesSubCat(ByRef sConversionRuleCode As String, _
                                  ByRef sConversionDesc As String, _
                                  ByRef sFin_Notes_SubCategory_Code As String) As Boolean
        'This function will check if the Conversion Sub Category has been assigned to the Notes Sub Category

        Dim blnValidate As Boolean
        Dim sSqlStmt As String
        Dim dsData As New DataSet
        Dim sRuleCode As String
        Dim sRuleDesc As String

        Try
            blnValidate = False
            sSqlStmt = ""

            sRuleCode = sConversionRuleCode
            sRuleCode = sRuleCode.Replace("'", "''")

            sRuleDesc = sConversionDesc
            sRuleDesc = sRuleDesc.Replace("'", "''")

            sSqlStmt = "SELECT * FROM M_Notes_ConversionSubCat A WITH (NOLOCK) " & _
                            "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                            "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                            "WHERE A.GroupCode = '" & GroupId & _
                            "' AND B.Code = '" & sRuleCode & "' AND " & "      B.Description = '" & sRuleDesc & _
                            "' AND Fin_Notes_SubCategory_Code = '" & sFin_Notes_SubCategory_Code & "'"

            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSqlStmt)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnValidate = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try

        Return blnValidate

    End Function


    ''' <summary>
    ''' Writes each sub category conversion row through a stored procedure. A blank key means insert
    ''' and a stored key means update. One set of parameter objects is created and reassigned on
    ''' every row, so each call sees only the current row's values. An audit entry is written before
    ''' each call, and if it fails the loop stops with earlier rows already sent.
    ''' </summary>
    Private Function gf_SaveRecordConversionSubCat(ByRef dtblNTFSSubCatConversion As DataTable) As Boolean

        Dim blnValidate As Boolean = True
        Dim prmFinnotesSubCat_Code As System.Data.SqlClient.SqlParameter
        Dim prmGroupCode As SqlParameter
        Dim prmConversionCode As SqlParameter
        Dim prmFinnotesSubCatCode As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmLoginID As SqlParameter
        Dim prmFinnotesConversionSubCatReturnCode As SqlParameter
        Dim iRowCount As Integer
        Dim strProcedureName As String
        Dim strAction As String
        Dim strSaveMode As String
        Dim strNTFS_SubCatConversion_Code As String
        Dim encflag As String

        Try
            strAction = ""
            strSaveMode = ""
            encflag = ""
            blnValidate = True

            prmFinnotesSubCat_Code = New SqlParameter("@Fin_Notes_ConversionSubCat_Code", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmConversionCode = New SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            prmFinnotesSubCatCode = New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            ' The size limits here (20 for code, 100 for description) are at least as wide as the
            ' import's checks of 8 and 100 characters, so validated text fits the parameters.
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            prmFinnotesConversionSubCatReturnCode = New SqlParameter("@Fin_Notes_ConversionSubCat_ReturnCode", SqlDbType.Int)

            With dtblNTFSSubCatConversion
                If .Rows.Count > 0 Then
                    For iRowCount = 0 To .Rows.Count - 1
                        strNTFS_SubCatConversion_Code = clsExtended.IsDBStrNull(.Rows(iRowCount).Item("Fin_Notes_ConversionSubCat_Code"))
                        ' On insert, the key parameter is sent as 0 and an output parameter is
                        ' added. Once its Direction is set to Output it stays so for later rows,
                        ' because the same parameter object is reused.
                        If strNTFS_SubCatConversion_Code = "" Then 'Blank then insert
                            strProcedureName = "Finproc_M_Notes_ConversionSubCatInsert"
                            prmFinnotesConversionSubCatReturnCode.Direction = ParameterDirection.Output
                            prmFinnotesConversionSubCatReturnCode.Value = ""
                            prmFinnotesSubCat_Code.Value = 0
                            strAction = "Insert"
                        Else
                            strProcedureName = "Finproc_M_Notes_ConversionSubCatUpdate"
                            prmFinnotesSubCat_Code.Value = strNTFS_SubCatConversion_Code
                            strAction = "Update"
                        End If

                        prmGroupCode.Value = GroupId
                        ' The key columns hold strings in the working table and are assigned to
                        ' Int-typed parameters. A blank Fin_Notes_Conversion_Code for a new rule
                        ' is passed through as it stands.
                        prmConversionCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(iRowCount).Item("Fin_Notes_Conversion_Code")))
                        prmFinnotesSubCatCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(iRowCount).Item("Fin_Notes_SubCategory_Code")))
                        prmCode.Value = Trim(clsExtended.IsDBStrNull(.Rows(iRowCount).Item("Code")))
                        prmDescription.Value = Trim(clsExtended.IsDBStrNull(.Rows(iRowCount).Item("Description")))
                        prmLoginID.Value = LoginId

                        'start of audit trial
                        If clsExtended.gf_AuditTrialInsert("M_NTFS_ConversionSubCat", "", "", "", prmCode.Value, _
                                                                                       "", "", "", "", "", "", "", "", _
                                                                                       encflag, strAction, False) = False Then
                            blnValidate = False
                            Exit Function
                        End If

                        ' IIf picks the output parameter only for inserts. Updates pass Nothing in
                        ' that position.
                        FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcedureName, prmFinnotesSubCat_Code, _
                                                prmGroupCode, prmConversionCode, prmFinnotesSubCatCode, prmCode, prmDescription, _
                                                prmLoginID, IIf(strNTFS_SubCatConversion_Code = "", prmFinnotesConversionSubCatReturnCode, Nothing))
                    Next
                End If
            End With

        Catch ex As Exception
            blnValidate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Exports the group's current setup as an .xls template. It builds the file name, asks before
    ''' overwriting, refills the export tables, renders the report to the folder, renames the
    ''' sheets, and writes an audit entry. It returns False when the user declines to overwrite,
    ''' when a step fails, or on any exception.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                               ByRef txtFileName As DrateTix.FMerge_TextBox, _
                               ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef sFormName As String) As Boolean

        Dim blnValidate As Boolean
        Dim strPath As String
        Dim strFileName As String
        Dim strWorksheet As String
        Dim strDataset As String
        Dim strRPTName As String
        Dim reporttitle As String
        Dim reportheader As String
        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim dsDate() As String
        Dim sDate As String
        Dim dlgOverWrite As DialogResult
        Dim ex As Exception

        Try
            blnValidate = True
            strPath = txtDefaultLoc.Text.Trim

            ' The generated name is used when the default-name box is ticked or the name box is
            ' blank. A one-digit period is zero-padded, so period "3" is written as "03" after
            ' CurrentYear, following "NTFSSubCatCNV_Automation_" and the group name.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                'Filename retrieval
                sDate = CurrentPeriod
                If sDate.Length = 1 Then sDate = "0" & sDate
                strFileName = "NTFSSubCatCNV_Automation_" & GroupName & "_" & CurrentYear & sDate
            Else
                strFileName = txtFileName.Text.Trim
            End If

            'check if same file name already exist
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)
            ' The existence check sees the name as gs_ReplaceFileNameNotAllowSpecialChar leaves
            ' it, with ".xls" appended. Answering anything but Yes stops the export with an
            ' information message and returns False.
            If File.Exists(strPath & "\" & strFileName & ".xls") = True Then
                dlgOverWrite = gclsError.gf_DialogResult("OverWriteExcel") 'Display dialog for overwrite confirmation
                If dlgOverWrite <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    blnValidate = False
                    Exit Try
                End If
            End If

            'clear datatable
            gf_ClearDatatable()

            'Initialise datatable after clearing
            If gf_InitializeExportDataTable() = False Then
                blnValidate = False
                Exit Try
            End If

            'Excel Generate
            reportheader = ""
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer
            strRPTName = "NTFSSubCatCNVAutomation.rdlc"
            strDataset = "DS_Temp_Rpt_QuanliyingSummary"
            strWorksheet = "NTFSSubCatCNV_Automation"
            reporttitle = "ABC"
            ' The report renders lDSExport into the chosen folder under strFileName, producing the
            ' workbook that gf_ChangeWorksheetName then reopens by the same folder and name.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, strWorksheet, strDataset, strRPTName, strFileName, _
                                                     reporttitle, reportheader, strPath, "")

            'Change worksheet
            Call gf_ChangeWorksheetName(strPath, strFileName)

            'Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, strPath, strFileName, "", "", "", "", "", "", _
                                               "", "", "", "", "", "Export", False) = False Then
                blnValidate = False
                Exit Try
            End If

        Catch ex
            Dim strException As String

            strException = ex.Message
            ' Excel's file-in-use error is detected by two fragments of its message and replaced
            ' with a shorter message. Any other exception text is shown unchanged.
            If strException.Contains("The process cannot access the file") = True And strException.Contains("because it is being used by another process") = True Then
                strException = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(strException, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            blnValidate = False
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Empties the three export tables and rebuilds their columns so every export starts from the
    ''' same layout. The main table's six names are the ones gf_ValidateExcelColumnName assigns on
    ''' import, so the main sheet and the import describe the same columns.
    ''' </summary>
    Private Sub gf_ClearDatatable()

        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportCNVRule.Rows.Clear()
            dtExportCNVRule.Columns.Clear()

            dtExportSubCat.Rows.Clear()
            dtExportSubCat.Columns.Clear()

            'Rename of column 
            'dtExportMain
            With dtExportMain
                .Columns.Add("ConversionCode", Type.GetType("System.String"))
                .Columns.Add("ConversionDesc", Type.GetType("System.String"))
                .Columns.Add("SubCatCode", Type.GetType("System.String"))
                .Columns.Add("SubCat", Type.GetType("System.String"))
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            'dtExportCNVRule
            With dtExportCNVRule
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            'dtExportSubCat
            With dtExportSubCat
                .Columns.Add("CategoryCode", Type.GetType("System.String"))
                .Columns.Add("Category", Type.GetType("System.String"))
                .Columns.Add("MainCatCode", Type.GetType("System.String"))
                .Columns.Add("MainCat", Type.GetType("System.String"))
                .Columns.Add("SubCatCode", Type.GetType("System.String"))
                .Columns.Add("SubCat", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs three queries for the current group and copies the results into the export tables:
    ''' conversion rows joined to their rule and NTFS sub category, the rule list, and the category,
    ''' main category and sub category hierarchy. The query aliases are mapped field by field onto
    ''' the table columns. An empty result leaves that table empty and still returns True.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean

        Dim blnValidate As Boolean
        Dim iLoopCount As Integer
        Dim oDS As DataSet
        Dim sStmt As String
        Dim xRow As DataRow
        Dim xRowCNVRule As DataRow
        Dim xRowSubCat As DataRow

        Try
            blnValidate = True
            oDS = New DataSet

            'NTFS CNV Setup
            sStmt = "SELECT B.Code AS ConversionRuleCode, B.Description AS ConversionRule, C.Code AS SubCatCode, C.Description AS SubCat, " & _
                    "       A.Code, A.Description " & _
                    "FROM M_Notes_ConversionSubCat A WITH (NOLOCK) " & _
                    "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                    "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                    "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code" & _
                    " WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                    "' ORDER BY B.Code, C.Code, A.Code"

            'query data from database
            oDS = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sStmt)

            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoopCount = 0 To .Rows.Count - 1
                                xRow = dtExportMain.NewRow
                                xRow("ConversionCode") = .Rows(iLoopCount)("ConversionRuleCode")
                                xRow("ConversionDesc") = .Rows(iLoopCount)("ConversionRule")
                                xRow("SubCatCode") = .Rows(iLoopCount)("SubCatCode")
                                xRow("SubCat") = .Rows(iLoopCount)("SubCat")
                                xRow("Code") = .Rows(iLoopCount)("Code")
                                xRow("Description") = .Rows(iLoopCount)("Description")
                                dtExportMain.Rows.Add(xRow)
                            Next
                        End If
                    End With
                End If
            End With

            'NTFS CNV Rule
            sStmt = "SELECT Code, Description FROM M_Notes_Conversion WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                    "' ORDER BY Code"

            'query data from database
            oDS = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sStmt)

            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoopCount = 0 To .Rows.Count - 1
                                xRowCNVRule = dtExportCNVRule.NewRow
                                xRowCNVRule("Code") = .Rows(iLoopCount)("Code")
                                xRowCNVRule("Description") = .Rows(iLoopCount)("Description")
                                dtExportCNVRule.Rows.Add(xRowCNVRule)
                            Next
                        End If
                    End With
                End If
            End With

            'NTFS Sub Category
            sStmt = "SELECT A.Code AS CategoryCode, A.Description AS Category, B.Code AS MainCatCode, B.Description AS MainCat, " & _
                    "       C.Code AS SubCatCode, C.Description AS SubCat " & _
                    "FROM M_Notes_CategoryType A WITH (NOLOCK) " & _
                    "INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_Notes_CategoryType_Code = B.Fin_Notes_CategoryType_Code " & _
                    "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code" & _
                    " WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & _
                    "' ORDER BY A.Code, B.Code, C.Code"

            'query data from database
            oDS = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sStmt)

            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoopCount = 0 To .Rows.Count - 1
                                xRowSubCat = dtExportSubCat.NewRow
                                xRowSubCat("CategoryCode") = .Rows(iLoopCount)("CategoryCode")
                                xRowSubCat("Category") = .Rows(iLoopCount)("Category")
                                xRowSubCat("MainCatCode") = .Rows(iLoopCount)("MainCatCode")
                                xRowSubCat("MainCat") = .Rows(iLoopCount)("MainCat")
                                xRowSubCat("SubCatCode") = .Rows(iLoopCount)("SubCatCode")
                                xRowSubCat("SubCat") = .Rows(iLoopCount)("SubCat")
                                dtExportSubCat.Rows.Add(xRowSubCat)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            blnValidate = False
        End Try

        Return blnValidate

    End Function

    ''' <summary>
    ''' Reopens the rendered workbook and reshapes it. Sheet1 becomes the import sheet name, so the
    ''' file passes the import's sheet check. Sheets 2 and 3 become titled listings. The sheets are
    ''' looked up by the names Sheet1, Sheet2 and Sheet3, and a lookup that fails throws into the
    ''' catch.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim xlApp As New Microsoft.Office.Interop.Excel.Application
        Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlSheetOne As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlSheetTwo As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlSheetThree As Microsoft.Office.Interop.Excel.Worksheet

        Try
            xlWorkBook = xlApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            xlSheetOne = xlWorkBook.Sheets("Sheet1")

            With xlSheetOne
                'Rename worksheet name
                .Name = strAddNTFSSubCatCNVName
                ' Colours the tab of the sheet the import reads so it stands out among the three
                ' sheets.
                .Tab.ColorIndex = CType(6, Excel.XlColorIndex)
            End With

            ' The first row is deleted, then a row is inserted at row 1 for the title and another
            ' at row 2 as a spacer. Data that started on row 2 therefore ends up on row 3, below
            ' the title and a blank line.
            xlSheetTwo = xlWorkBook.Sheets("Sheet2")
            With xlSheetTwo
                'Delete first row
                .Range("A1", "A1").EntireRow.Delete()
                'Rename worksheet name
                .Name = "NTFSCNVRule_Listing"
                'Insert 1 rows at line 1
                .Range("A1").EntireRow.Insert()
                'Untick Wrap Text
                .Range("A1").EntireRow.WrapText = False
                'Write the listing title
                .Cells(1, 1) = "NTFS Conversion Rule Listing"
                .Cells(1, 1).Font.Bold = True
                'Insert 1 rows at line 2
                .Range("A2").EntireRow.Insert()
            End With

            xlSheetThree = xlWorkBook.Sheets("Sheet3")
            With xlSheetThree
                'Delete first row
                .Range("A1", "A1").EntireRow.Delete()
                'Rename worksheet name
                .Name = "NTFSSubCat_Listing"
                'Insert 1 rows at line 1
                .Range("A1").EntireRow.Insert()
                'Untick Wrap Text
                .Range("A1").EntireRow.WrapText = False
                'Write the listing title
                .Cells(1, 1) = "NTFS Sub Category Listing"
                .Cells(1, 1).Font.Bold = True
                'Insert 1 rows at line 2
                .Range("A2").EntireRow.Insert()
            End With

            ' Gridline display belongs to the window showing a sheet, so each sheet is activated
            ' in turn before the setting is applied.
            For Each xlWorkSheet In xlWorkBook.Worksheets
                xlWorkSheet.Activate()
                xlApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Leaving the import sheet selected makes the saved workbook open on it.
            xlSheetOne.Select()

            ' Alerts are switched off so the save runs without Excel showing any confirmation
            ' prompt.
            xlApp.DisplayAlerts = False
            xlWorkBook.Save()

            'Ensure no ghost Excel process
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)

        Catch ex As Exception
            ' On failure, Excel is closed before rethrowing so no hidden instance is left running.
            ' gf_ExportTemplate's handler then shows the error.
            xlApp.DisplayAlerts = False
            Call clsExtended.gf_KillExcelProcess(xlApp, xlWorkBook)
            Throw
        End Try

    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        'This function will validate the batch processing access rights of the login user

        Dim blnValidate As Boolean

        Try
            blnValidate = True

            ' The result is decided by gf_ValidateAllowProcessForm for the "ImpExpNTFSSetupTool"
            ' form and the current user group, and is returned directly.
            Return FMergeBusiness.clsData.gf_ValidateAllowProcessForm("ImpExpNTFSSetupTool", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            blnValidate = False
        End Try

    End Function


End Class
