' Imports cash flow sub category rows from an Excel workbook into the database, and exports a
' template workbook for filling them in. An import uses Excel interop only to check the sheet,
' find the data extent and drop an old error sheet. It then reads the data into a DataSet and runs
' two validation passes: cell content first, then lookups against the database and against rows
' already accepted from the same file. Failing cells are written back to an error worksheet, while
' passing rows are saved with an audit entry inside one transaction. The export fills the four
' class-level tables from the database, renders them through a report template to .xls, then
' renames and formats the sheets so the first one carries the name the import looks for.
Imports FMergeBusiness
Imports FMergeControl
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Windows.Forms

''' <summary>
''' Keeps its helper objects and export tables as instance fields, so one instance reuses the same
''' export DataSet across repeated template exports; the import works on locals and shares only the
''' helper objects and sheet names.
''' </summary>
Public Class clsAutomationCFSub
    Inherits clsData

#Region " Class Data Members "

    ''' <summary>
    ''' Used only for gf_ExecuteExcel, which renders the export DataSet into the workbook file.
    ''' </summary>
    Dim pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the shared Excel helpers (last row, error sheet removal and export, data
    ''' connection), the per-cell error logging, the sub category lookups and the final save.
    ''' </summary>
    Dim pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Builds the error table layout and checks that a main category code and description pair
    ''' exists.
    ''' </summary>
    Dim pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    ''' <summary>
    ''' Type name handed to gf_BuildDatatable so that dtError gets the layout that
    ''' ps_ImportCOAExcelValidation writes into.
    ''' </summary>
    Dim strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the sheet that gf_DeleteErrorWs removes before an import and that
    ''' gf_ExportErrorWorkSheet writes failing cells to.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Sheet name an import requires (compared case-insensitively) and that the template export
    ''' gives to its first sheet, which keeps both directions in step.
    ''' </summary>
    Dim strAddCFSubCatName As String = "Add_CFSubCat"
    ''' <summary>
    ''' Created once per instance; the four tables are added at construction, and only their columns
    ''' and rows are rebuilt by gf_ClearDatatable before each export.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Dim dtExportOld As DataTable = lDSExport.Tables.Add("dtExportOld")
    Dim dtExportMainCat As DataTable = lDSExport.Tables.Add("dtExportMainCat")
    Dim dtExportSubCat As DataTable = lDSExport.Tables.Add("dtExportSubCat")

#End Region

#Region " Inherited Functions "

    ''' <summary>
    ''' These base record operations are left empty, so each Boolean one returns the default False
    ''' and gf_RetrieveRecord returns Nothing; the work happens in the overload and the import and
    ''' export functions below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region " Functions/Subroutines "

    ''' <summary>
    ''' Returns False at the first failing rule and marks only that control, so at most one error
    ''' icon shows per call. A location is always required. A file name is required only for an
    ''' export (blnImport False) with the default-name box unchecked, which is the case where
    ''' gf_ExportTemplate would otherwise fall back to the default name.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            ' must return true to indicate a success in field validation 
            gf_Validate = True
            ' Removes icons left from an earlier call so only this run's error is shown.
            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Try
            End If

            If blnImport = False Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Try
                End If
            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Each stage moves the progress bar and calls DoEvents so the form repaints during the long
    ''' work. Every failure path sets the result to False and leaves through Exit Try; only the path
    ''' through gf_CommitTrans keeps True.
    ''' </summary>
    Public Function gf_ImportCFSubCat(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                      ByRef ErrorProvider As ErrorProvider, _
                                      ByRef ProgressBar As ProgressBar, _
                                      ByRef sFormName As String) As Boolean
        Dim objExcel As New Microsoft.Office.Interop.Excel.Application
        Dim objWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet

        Try
            gf_ImportCFSubCat = True
            Dim blnWSFound = True
            Dim dsExcel As New DataSet
            Dim blnSheetFound As Boolean = False
            Dim dtError As New DataTable
            Dim dtSubCategory As New DataTable
            Dim strError As String = ""
            Dim vntImportExcelFile As Object
            Dim lngImportExcelStartRow As Integer
            Dim strImportFilePath As String

            vntImportExcelFile = txtDefaultLoc.Text.Trim
            ' The increments below add up to 80 (10, 5, 30, 35) before the bar is set to 100 on
            ' success.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            dtError.Rows.Clear()
            dtError.Columns.Clear()

            ' Must run before any validation so ps_ImportCOAExcelValidation has the error columns
            ' to fill.
            pclsAutomationCFTranDesc.gf_BuildDatatable(dtError, strDataTableTypeError)

            ' Collects the rows that pass database validation; this is the table
            ' gf_SaveSubCategory finally saves.
            gf_BuildImportDataTable(dtSubCategory)

            Dim intSlashPosition As Integer = 0

            ' Appends .xls only when the text lacks it anywhere, ignoring case: "folder\cf"
            ' becomes "folder\cf.xls", while "cf.XLS" or "cf.xlsx" stays as typed because both
            ' contain ".xls".
            intSlashPosition = vntImportExcelFile.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If intSlashPosition = -1 Then
                vntImportExcelFile = vntImportExcelFile & ".xls"
            End If

            strImportFilePath = vntImportExcelFile

            ' Stops before Excel opens the file when gf_ValidateExcelFileIsOpen fails, showing the
            ' message it put in strError; the path is read back from strImportFilePath afterwards
            ' and used for every later step.
            If gf_ValidateExcelFileIsOpen(strImportFilePath, strError) = False Then
                gclsError.gf_ErrorHandler(strError, , , True)
                gf_KillExcelProcess(objExcel, objWorkBook)
                gf_ImportCFSubCat = False
                Exit Try
            End If

            vntImportExcelFile = strImportFilePath

            '----open excel---------
            objExcel.IgnoreRemoteRequests = True
            ' IgnoreRemoteRequests, set just above, keeps DDE requests from other programs from
            ' being routed to this instance while it holds the workbook.
            objWorkBook = objExcel.Workbooks.Open(vntImportExcelFile)

            ' GCS04
            ' validate worksheet name
            For Each objWorkSheet In objWorkBook.Worksheets
                ' The match ignores case, so "add_cfsubcat" is accepted; on a match the loop exits
                ' with objWorkSheet still on that sheet, which gf_FindLastRow then uses.
                If objWorkSheet.Name.ToLower = strAddCFSubCatName.ToLower Then
                    blnSheetFound = True
                    Exit For
                End If
            Next

            If blnSheetFound = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", , , False)
                gf_KillExcelProcess(objExcel, objWorkBook)
                gf_ImportCFSubCat = False
                Exit Try
            End If

            ' Zero is treated as an empty sheet; any other value is passed to gf_ExcelConnection
            ' as the row argument for reading the data.
            lngImportExcelStartRow = pclsAutomationCOA.gf_FindLastRow(objExcel, objWorkBook, objWorkSheet, strAddCFSubCatName)

            If lngImportExcelStartRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", , , False)
                gf_ImportCFSubCat = False
                gf_KillExcelProcess(objExcel, objWorkBook)
                Exit Try
            End If

            ' The old error sheet is removed first so a failed run can write a fresh one. Excel is
            ' then released, so the interop instance opened above is no longer in use while the
            ' file is read and any error sheet exported.
            pclsAutomationCOA.gf_DeleteErrorWs(objExcel, objWorkBook, objWorkSheet, vntImportExcelFile, strErrorWsNme)
            gf_KillExcelProcess(objExcel, objWorkBook)

            '' COA_B: Initialize Excel --------
            ProgressBar.Increment(10)
            Application.DoEvents()

            '' COA_B: Validation on Excel file --------
            If pclsAutomationCOA.gf_ExcelConnection(vntImportExcelFile, strAddCFSubCatName & "$", dsExcel, lngImportExcelStartRow, "E") = True Then
                '' COA_B: Validate Column Name --------------------------------
                If gf_ValidateExcelColumnName(dsExcel) = False Then
                    ' Headers must match before any cell check because the later passes read
                    ' columns by the names this check assigns.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", , , False)
                    ProgressBar.Value = 0
                    gf_ImportCFSubCat = False
                    Exit Try
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                '' COA_B: Validation on Excel file --------
                If pf_ImportCFExcelValidation(dsExcel, dtError) = False Then
                    'To Export Error Worksheet
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(vntImportExcelFile, dtError, strAddCFSubCatName, strErrorWsNme, False)

                    ' The same message serves both validation passes; the per-cell detail exists
                    ' only in the error sheet written just above.
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                         "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", , , True)

                    ProgressBar.Value = 0
                    gf_ImportCFSubCat = False
                    Exit Try
                End If

                ProgressBar.Increment(30)
                Application.DoEvents()

                ' The content pass succeeded, so the table is emptied to make the exported error
                ' sheet list only database-pass errors.
                dtError.Rows.Clear()

                '' COA_C: Validation on DB for Import Data --------
                If gf_ValidatedImportCFExcel(dsExcel, dtError, dtSubCategory) = False Then
                    'To Export Error Worksheet
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(vntImportExcelFile, dtError, strAddCFSubCatName, strErrorWsNme, False)

                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                         "(Note: Please refer to " & Chr(34) & strErrorWsNme & Chr(34) & " worksheet for list of cells with errors.)", , , True)

                    ProgressBar.Value = 0
                    gf_ImportCFSubCat = False
                    Exit Try
                End If

                ProgressBar.Increment(35)
                Application.DoEvents()

                '' COA_C: Save Excel Data into DB --------
                gf_BeginTrans()

                ' log into AuditTrial
                If gf_AuditTrialInsert(sFormName, vntImportExcelFile, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                    ' The audit entry and the save share the transaction begun above, so a failure
                    ' in either rolls back both.
                    gclsError.gf_ErrorHandler("Import failed.", , , True)
                    ProgressBar.Value = 0
                    gf_RollbackTrans()
                    gf_ImportCFSubCat = False
                    Exit Try
                End If

                ' Saves the rows collected by gf_ValidatedImportCFExcel; rows for which
                ' gf_ValidatedCFSubCat filled in a code were never added to the table.
                If pclsAutomationCOA.gf_SaveSubCategory(dtSubCategory, Nothing, "") = False Then
                    ProgressBar.Value = 0
                    gf_RollbackTrans()
                    gf_ImportCFSubCat = False
                    Exit Try
                End If

                ' Reached only after both the audit insert and the save succeed.
                gf_CommitTrans()

                ProgressBar.Value = 100
                Application.DoEvents()
            Else
                ' Reached when gf_ExcelConnection returns False; no message is raised here and the
                ' bar keeps its 10 percent.
                gf_ImportCFSubCat = False
            End If

        Catch ex As Exception
            ' Shows the exception text and releases Excel in case the failure happened while the
            ' workbook was open through interop.
            gclsError.gf_ErrorHandler(ex.Message, , , True)
            gf_KillExcelProcess(objExcel, objWorkBook)
            gf_ImportCFSubCat = False
        End Try

    End Function

    ''' <summary>
    ''' Layout given to gf_SaveSubCategory. Fin_SubCategoryCode is left blank on every new row, and
    ''' Fin_MainCategoryCode takes the code returned by the main category lookup.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblSubCategory As DataTable)
        With dtblSubCategory
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("SubCategoryCode", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_MainCategoryCode", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the first four column captions by position, ignoring case, and renames each matching
    ''' column to the name the later passes use; for example, caption "MainCategory Code" becomes
    ''' column "MainCategoryCode". All four are checked even after a mismatch. A sheet with no data
    ''' rows passes untouched so the content pass can report NoData, and fewer than four columns
    ''' raises an exception that returns False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                ' Assume all columns with header name, using columns seq only
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Main Category Code
                            If Not .Columns(0).Caption.ToString.ToLower = "maincategory code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "MainCategoryCode"
                            End If

                            ' Main Category Description
                            If Not .Columns(1).Caption.ToString.ToLower = "maincategory desc" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "MainCategoryDesc"
                            End If

                            ' Sub Category Code
                            If Not .Columns(2).Caption.ToString.ToLower = "subcategory code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubCategoryCode"
                            End If

                            ' Sub Category Description
                            If Not .Columns(3).Caption.ToString.ToLower = "subcategory desc" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubCategoryDesc"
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
    ''' Checks cell content row by row, logging each failure through ps_ImportCOAExcelValidation
    ''' with the sheet column letter (A to D) and lRow + 1. It keeps going after a failure, so every
    ''' error in the file is collected in one pass, and returns False if any cell failed. Sub
    ''' category cells are checked only when both main category cells are valid.
    ''' </summary>
    Private Function pf_ImportCFExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable) As Boolean
        Try
            pf_ImportCFExcelValidation = True

            With lExcelDataset
                ' Assume all columns with header name, using columns seq only
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' ------------------------------------------------------------------
                        ' COA_B: Check Excel File is Blank
                        ' ------------------------------------------------------------------
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", , , False)
                            pf_ImportCFExcelValidation = False
                            Exit Try
                        End If

                        ' ------------------------------------------------------------------
                        ' COA_B: Check Excel File Content
                        ' ------------------------------------------------------------------
                        Dim lRow As Integer
                        Dim blnProcess As Boolean
                        Dim strFirstChar As String
                        Dim strSCFirstChar As String
                        Dim strSCSecondChar As String
                        Dim strSDFirstChar As String
                        Dim strSDSecondChar As String

                        For lRow = 0 To .Rows.Count - 1
                            ' Reset for each row; any main category failure clears it.
                            blnProcess = True

                            ' Main Category Code
                            If IsDBStrNull(.Rows(lRow).Item("MainCategoryCode")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                                      lRow + 1, enumCOAValidation.IsMissing, _
                                                      "Cash flow main category code", "", "")
                                pf_ImportCFExcelValidation = False
                                blnProcess = False
                            End If

                            ' The leading-space test reads Substring(0, 1), which the length test
                            ' before it keeps within range.
                            If Not IsDBStrNull(.Rows(lRow).Item("MainCategoryCode")) = "" Then
                                If IsDBStrNull(.Rows(lRow).Item("MainCategoryCode")).Length > 0 Then
                                    strFirstChar = .Rows(lRow).Item("MainCategoryCode").ToString.Substring(0, 1)
                                    If strFirstChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                                                                      lRow + 1, enumCOAValidation.DectectSpacePrefix, _
                                                                                      "Cash flow main category code", "", "")
                                        pf_ImportCFExcelValidation = False
                                        blnProcess = False
                                    End If
                                End If
                            End If

                            ' Main Category Desc
                            If IsDBStrNull(.Rows(lRow).Item("MainCategoryDesc")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                                      lRow + 1, enumCOAValidation.IsMissing, _
                                                      "Cash flow main category description", "", "")
                                pf_ImportCFExcelValidation = False
                                blnProcess = False
                            End If

                            If Not IsDBStrNull(.Rows(lRow).Item("MainCategoryDesc")) = "" Then
                                If IsDBStrNull(.Rows(lRow).Item("MainCategoryDesc")).Length > 0 Then
                                    strFirstChar = .Rows(lRow).Item("MainCategoryDesc").ToString.Substring(0, 1)
                                    If strFirstChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", _
                                                                                      lRow + 1, enumCOAValidation.DectectSpacePrefix, _
                                                                                      "Cash flow main category description", "", "")
                                        pf_ImportCFExcelValidation = False
                                        blnProcess = False
                                    End If
                                End If
                            End If

                            ' Example: a row with a blank main category description and an
                            ' eleven-character sub category code logs only the column B error; the
                            ' length error for column C appears once the description is filled in.
                            If blnProcess = True Then
                                ' Sub Category Code
                                If IsDBStrNull(.Rows(lRow).Item("SubCategoryCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                                  lRow + 1, enumCOAValidation.IsMissing, _
                                                                                  "Cash flow sub category code", "", "")
                                    pf_ImportCFExcelValidation = False
                                End If

                                If Not IsDBStrNull(.Rows(lRow).Item("SubCategoryCode")) = "" Then
                                    ' Codes longer than ten characters are rejected; "ten (10)" is
                                    ' passed as the limit for the message.
                                    If IsDBStrNull(.Rows(lRow).Item("SubCategoryCode")).Length > 10 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                                      lRow + 1, enumCOAValidation.MaxNoFigures, _
                                                                                      "ten (10)", "", "")
                                        pf_ImportCFExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lRow).Item("SubCategoryCode")).Length > 0 Then
                                        strSCFirstChar = .Rows(lRow).Item("SubCategoryCode").ToString.Substring(0, 1)
                                        ' A leading space gives only the prefix error; otherwise
                                        ' any space anywhere is rejected. For example, "AB 1" logs
                                        ' CodeWithSpace, while " AB1" logs only the prefix error.
                                        If strSCFirstChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                                         lRow + 1, enumCOAValidation.DectectSpacePrefix, _
                                                                                         "Cash flow sub category code", "", "")
                                            pf_ImportCFExcelValidation = False
                                        Else
                                            strSCSecondChar = .Rows(lRow).Item("SubCategoryCode").ToString
                                            If strSCSecondChar.Contains(" ") = True Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                                             lRow + 1, 9, _
                                                                                             clsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                                pf_ImportCFExcelValidation = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' Sub Category Desc
                                If IsDBStrNull(.Rows(lRow).Item("SubCategoryDesc")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                                  lRow + 1, enumCOAValidation.IsMissing, _
                                                                                  "Cash flow sub category description", "", "")
                                    pf_ImportCFExcelValidation = False
                                End If

                                If Not IsDBStrNull(.Rows(lRow).Item("SubCategoryDesc")) = "" Then
                                    If IsDBStrNull(.Rows(lRow).Item("SubCategoryDesc")).Length > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                                      lRow + 1, enumCOAValidation.MaxNoFigures, _
                                                                                      "hundred (100)", "", "")
                                        pf_ImportCFExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(lRow).Item("SubCategoryDesc")).Length > 0 Then
                                        strSDFirstChar = .Rows(lRow).Item("SubCategoryDesc").ToString.Substring(0, 1)
                                        If strSDFirstChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                                         lRow + 1, enumCOAValidation.DectectSpacePrefix, _
                                                                                         "Cash flow sub category description", "", "")
                                            pf_ImportCFExcelValidation = False
                                        End If

                                        ' Takes the last character; the length is at least 1 here,
                                        ' so the start index is never negative.
                                        strSDSecondChar = .Rows(lRow).Item("SubCategoryDesc").ToString.Substring(.Rows(lRow).Item("SubCategoryDesc").ToString.Length - 1, 1)
                                        If strSDSecondChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                                         lRow + 1, enumCOAValidation.DectectSpacePostfix, _
                                                                                         "Cash flow sub category description", "", "")
                                            pf_ImportCFExcelValidation = False
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End With
                End If
            End With

        Catch ex As Exception
            pf_ImportCFExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Checks each row against the database and against rows already accepted from the same sheet,
    ''' stopping at the first failure for that row (blnProcess) and logging it with its column
    ''' letter. Passing rows whose sub category was not found by gf_ValidatedCFSubCat are appended
    ''' to dtblSubCategory, so later rows are compared with earlier accepted ones. Returns False if
    ''' any row failed; the caller then saves nothing.
    ''' </summary>
    Private Function gf_ValidatedImportCFExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblSubCategory As DataTable) As Boolean
        Try
            gf_ValidatedImportCFExcel = True

            With lExcelDataset
                ' Assume all columns with header name, using columns seq only
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' ------------------------------------------------------------------
                        ' COA_C: Check Excel File Content
                        ' ------------------------------------------------------------------
                        Dim lRow As Integer
                        Dim strMainCategoryCodefound As String
                        Dim strSubCategoryCodefound As String
                        Dim blnProcess As Boolean
                        Dim strCheckDBSCCode As String
                        Dim strCheckDBSCDesc As String
                        Dim drSC() As DataRow
                        Dim strCheckExcelSCDesc As String
                        Dim drSCDesc() As DataRow
                        Dim strTempSCDesc As String
                        Dim drSCAdd As DataRow

                        ' Trim is applied straight to the cell objects, relying on the content
                        ' pass having already rejected blank cells.
                        If .Rows.Count > 0 Then
                            For lRow = 0 To .Rows.Count - 1
                                blnProcess = True
                                ' Get Main Category Code
                                strMainCategoryCodefound = ""
                                strSubCategoryCodefound = ""
                                ' Check validation data from clsAutomationCFTranDesc
                                If pclsAutomationCFTranDesc.gf_ValidatedCFMainCatCode(Trim(.Rows(lRow).Item("MainCategoryCode")), Trim(.Rows(lRow).Item("MainCategoryDesc")), strMainCategoryCodefound, "") = False Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", _
                                                                                      lRow + 1, enumCOAValidation.RECORDNOTEXISTS_BUTSAMEDESC, _
                                                                                      "cash flow main category", "", "")
                                    gf_ValidatedImportCFExcel = False
                                    blnProcess = False
                                End If

                                If blnProcess = True Then
                                    ' A True result here is logged against column C as a failed
                                    ' row. Otherwise strSubCategoryCodefound may come back filled,
                                    ' which skips the remaining checks and the add below for this
                                    ' row.
                                    If pclsAutomationCOA.gf_ValidatedCFSubCat(Trim(.Rows(lRow).Item("SubCategoryCode")), Trim(.Rows(lRow).Item("SubCategoryDesc")), strSubCategoryCodefound, "") = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                                      lRow + 1, enumCOAValidation.INSERTPROCESSFAIL, _
                                                                                      "cash flow sub category", "", "")
                                        gf_ValidatedImportCFExcel = False
                                        blnProcess = False
                                    End If
                                End If

                                If blnProcess = True Then
                                    If strSubCategoryCodefound = "" Then
                                        ' Database duplicate checks: a True from the code check
                                        ' logs column C, and a True from the description check
                                        ' that follows logs column D; either one blocks the row.
                                        If pclsAutomationCOA.gf_ValidatedCFSubCatDuplicated(Trim(.Rows(lRow).Item("SubCategoryCode")), Trim(.Rows(lRow).Item("SubCategoryDesc")), "") = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                                          lRow + 1, enumCOAValidation.UPDATEPROCESS, _
                                                                                          "cash flow sub category", strAddCFSubCatName, "")
                                            gf_ValidatedImportCFExcel = False
                                            blnProcess = False
                                        End If
                                    End If
                                End If

                                If blnProcess = True Then
                                    If strSubCategoryCodefound = "" Then
                                        If pclsAutomationCOA.gf_ValidatedCFSubCatDescDuplicated(Trim(.Rows(lRow).Item("SubCategoryCode")), Trim(.Rows(lRow).Item("SubCategoryDesc")), "") = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                                          lRow + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, _
                                                                                          "cash flow sub category", strAddCFSubCatName, "")
                                            gf_ValidatedImportCFExcel = False
                                            blnProcess = False
                                        End If
                                    End If
                                End If

                                ' Check validation data by add worksheet (Add_CFSubCat)
                                ' Check Duplicated ID
                                If blnProcess = True Then
                                    If strSubCategoryCodefound = "" Then
                                        ' The next two checks compare against rows accepted
                                        ' earlier from this sheet. This one flags the same code
                                        ' with a different description: after ("A1","Rent"), a row
                                        ' ("A1","Rental") fails at column C. The next flags the
                                        ' same description under another code: ("B2","Rent") fails
                                        ' at column D. A row identical to one already collected
                                        ' matches neither filter.
                                        If dtblSubCategory.Rows.Count > 0 Then
                                            strCheckDBSCCode = Trim(.Rows(lRow).Item("SubCategoryCode"))
                                            ' Single quotes are doubled so the value stays one
                                            ' string literal inside the Select expression; for
                                            ' example, O'Neil becomes 'O''Neil'.
                                            strCheckDBSCCode = strCheckDBSCCode.Replace("'", "''")
                                            strCheckDBSCDesc = Trim(.Rows(lRow).Item("SubCategoryDesc"))
                                            strCheckDBSCDesc = strCheckDBSCDesc.Replace("'", "''")
                                            drSC = dtblSubCategory.Select("SubCategoryCode = '" & strCheckDBSCCode & "' AND Description <> '" & strCheckDBSCDesc & "'")
                                            If drSC.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", _
                                                                     lRow + 1, enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, _
                                                                        "cash flow sub category", strAddCFSubCatName, "")
                                                gf_ValidatedImportCFExcel = False
                                                blnProcess = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' Check Duplicated Desc
                                If blnProcess = True Then
                                    If strSubCategoryCodefound = "" Then
                                        If dtblSubCategory.Rows.Count > 0 Then
                                            ' Here strCheckExcelSCDesc carries the trimmed code
                                            ' and strTempSCDesc the description.
                                            strCheckExcelSCDesc = Trim(.Rows(lRow).Item("SubCategoryCode"))
                                            strCheckExcelSCDesc = strCheckExcelSCDesc.Replace("'", "''")
                                            strTempSCDesc = Trim(.Rows(lRow).Item("SubCategoryDesc"))
                                            strTempSCDesc = strTempSCDesc.Replace("'", "''")
                                            drSCDesc = dtblSubCategory.Select("SubCategoryCode <> '" & strCheckExcelSCDesc & "' AND Description = '" & strTempSCDesc & "'")
                                            If drSCDesc.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", _
                                                                     lRow + 1, enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, _
                                                                        "cash flow sub category", strAddCFSubCatName, "")
                                                gf_ValidatedImportCFExcel = False
                                                blnProcess = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnProcess = True Then
                                    If strSubCategoryCodefound = "" Then
                                        ' New rows get a blank Fin_SubCategoryCode and the parent
                                        ' code found above; adding them here makes them visible to
                                        ' the in-sheet checks for later rows.
                                        drSCAdd = dtblSubCategory.NewRow
                                        drSCAdd.Item("Fin_SubCategoryCode") = ""
                                        drSCAdd.Item("SubCategoryCode") = Trim(IsDBStrNull(.Rows(lRow).Item("SubCategoryCode")))
                                        drSCAdd.Item("Description") = Trim(IsDBStrNull(.Rows(lRow).Item("SubCategoryDesc")))
                                        drSCAdd.Item("Fin_MainCategoryCode") = strMainCategoryCodefound
                                        dtblSubCategory.Rows.Add(drSCAdd)
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Unlike the content pass, an exception here is reported before returning False.
            gclsError.gf_ErrorHandler(ex)
            gf_ValidatedImportCFExcel = False
        End Try

    End Function

    ''' <summary>
    ''' Builds the file name, confirms any overwrite, refreshes the export tables from the database,
    ''' and renders them to .xls with the CFSubCatAutomation.rdlc template. It then reshapes the
    ''' sheets and writes an audit entry. Returns False when the user declines to overwrite, the
    ''' tables cannot be filled or the audit insert fails; exceptions, including those rethrown by
    ''' gf_ChangeWorksheetName, are shown as one message.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                      ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, _
                                      ByRef sFormName As String) As Boolean
        Try
            gf_ExportTemplate = True
            Dim strExportPath As String
            Dim strExportFileName As String
            Dim strPeriod As String
            Const strTempFileName_Part1 As String = "CTSubCat_"
            Const strTempFileName_Part2 As String = "AutomationTemplate"
            Dim dlgResult As DialogResult
            Dim rvExcel As Microsoft.Reporting.WinForms.ReportViewer
            Dim strTemplateName As String
            Dim strDatasetName As String
            Dim strDatasetString As String
            Dim strFolderPath As String
            Dim strReportSubTitle As String

            strExportPath = txtDefaultLoc.Text.Trim

            ' The default name is used when the box is checked or no name was typed. The period is
            ' padded to two digits after the group name and year, so period 3 gives a name ending
            ' "_03" and period 12 one ending "_12".
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                strPeriod = clsData.CurrentPeriod
                If strPeriod.Length = 1 Then
                    strPeriod = "0" & strPeriod
                End If

                strExportFileName = strTempFileName_Part1 & strTempFileName_Part2 & "_" & clsData.GroupName & "_" & clsData.CurrentYear & "_" & strPeriod
            Else
                strExportFileName = txtFileName.Text.Trim
            End If

            gs_ReplaceFileNameNotAllowSpecialChar(strExportFileName)

            ' Only the .xls name is checked; any answer but Yes shows NoOverWriteExcel and exits
            ' without touching the file.
            If System.IO.File.Exists(strExportPath & "\" & strExportFileName & ".xls") Then
                dlgResult = gclsError.gf_DialogResult("OverWriteExcel")
                If dlgResult <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' Columns must be rebuilt before rows are added, since gf_InitializeExportDataTable
            ' fills the tables by column name.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            strReportSubTitle = ""

            ' --------------------------------------------------------------------------------
            ' Create Excel report for customer listing
            ' --------------------------------------------------------------------------------
            rvExcel = New Microsoft.Reporting.WinForms.ReportViewer

            strTemplateName = "CFSubCatAutomation.rdlc"
            strDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            strFolderPath = "COAAutomation"
            strDatasetString = "ABC"

            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rvExcel, lDSExport, strFolderPath, strDatasetName, strTemplateName, strExportFileName, strDatasetString, strReportSubTitle, strExportPath, "")

            ' Must follow gf_ExecuteExcel because it opens the file just written; it rethrows on
            ' failure so the catch below reports the error.
            gf_ChangeWorksheetName(strExportPath, strExportFileName)

            ' The audit uses clsExtended here, while the import calls the inherited
            ' gf_AuditTrialInsert inside a transaction; no transaction wraps this insert.
            If clsExtended.gf_AuditTrialInsert(sFormName, strExportPath, strExportFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch exComError As Exception
            Dim strErrorMsg As String

            strErrorMsg = exComError.Message

            ' A locked-file message is replaced with a shorter one naming the Excel file; other
            ' messages are shown as they are.
            If strErrorMsg.Contains("The process cannot access the file") = True And strErrorMsg.Contains("because it is being used by another process") = True Then
                strErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(strErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' The tables are fields shared across calls, so both rows and columns are removed first;
    ''' adding a column name that already exists would throw on a second export. dtExportMain and
    ''' dtExportOld take the import sheet's four columns, and the two list tables hold a code and a
    ''' description each. Exceptions are ignored, leaving the tables in whatever state they reached.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportOld.Rows.Clear()
            dtExportOld.Columns.Clear()
            dtExportMainCat.Rows.Clear()
            dtExportMainCat.Columns.Clear()
            dtExportSubCat.Rows.Clear()
            dtExportSubCat.Columns.Clear()

            With dtExportMain
                .Columns.Add("MainCategoryCode", Type.GetType("System.String"))
                .Columns.Add("MainCategoryDesc", Type.GetType("System.String"))
                .Columns.Add("SubCategoryCode", Type.GetType("System.String"))
                .Columns.Add("SubCategoryDesc", Type.GetType("System.String"))
            End With

            With dtExportOld
                .Columns.Add("MainCategoryCode", Type.GetType("System.String"))
                .Columns.Add("MainCategoryDesc", Type.GetType("System.String"))
                .Columns.Add("SubCategoryCode", Type.GetType("System.String"))
                .Columns.Add("SubCategoryDesc", Type.GetType("System.String"))
            End With

            With dtExportMainCat
                .Columns.Add("CFMainCode", Type.GetType("System.String"))
                .Columns.Add("CFMainDesc", Type.GetType("System.String"))
            End With

            With dtExportSubCat
                .Columns.Add("CFSubCode", Type.GetType("System.String"))
                .Columns.Add("CFSubDesc", Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs three group-filtered queries and copies their rows into dtExportOld, dtExportMainCat
    ''' and dtExportSubCat; dtExportMain gets no rows here. Any query or copy exception is reported
    ''' and returns False, which stops the export before a file is written.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Try
            gf_InitializeExportDataTable = True
            Dim lRow As Integer
            Dim strSQL As String = ""
            Dim dsExport As New DataSet
            Dim drOldRow As DataRow
            Dim drMainRow As DataRow
            Dim drSubRow As DataRow

            '-- Insert existing assignment records
            strSQL = "SELECT Fin_SubCategoryCode, " & _
                        "MainCategoryCode, " & _
                        "B.Description AS MainCategoryDesc, " & _
                        "       SubCategoryCode, " & _
                        "A.Description AS SubCategoryDesc " & _
                        "FROM M_CashFlow_SubCategory A WITH (NOLOCK) " & _
                        "INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK) ON " & _
                        "     A.Fin_MainCategoryCode = B.Fin_MainCategoryCode " & _
                        "WHERE A.GroupCode = '" & CStr(clsData.GroupId).Replace("'", "''") & "' " & _
                        "ORDER BY CAST(MainCategoryCode AS NUMERIC(22,0)), SubCategoryCode"
            ' The listing joins each sub category to its main category; Fin_SubCategoryCode is
            ' selected but not copied. The numeric cast orders main codes as numbers, so "2" comes
            ' before "10", and needs every main code in the group to be numeric text or the query
            ' fails. Quotes in the group id are doubled to stay inside the SQL literal.
            dsExport = gf_ExecuteDataset(strSQL)
            With dsExport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lRow = 0 To .Rows.Count - 1
                                drOldRow = dtExportOld.NewRow
                                drOldRow("MainCategoryCode") = .Rows(lRow).Item("MainCategoryCode")
                                drOldRow("MainCategoryDesc") = .Rows(lRow).Item("MainCategoryDesc")
                                drOldRow("SubCategoryCode") = .Rows(lRow).Item("SubCategoryCode")
                                drOldRow("SubCategoryDesc") = .Rows(lRow).Item("SubCategoryDesc")
                                dtExportOld.Rows.Add(drOldRow)
                            Next
                        End If
                    End With
                End If
            End With

            ' Main categories are ordered as plain text here, unlike the listing above.
            strSQL = "SELECT MainCategoryCode, Description " & _
                     "FROM M_CashFlow_MainCategory WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & CStr(clsData.GroupId).Replace("'", "''") & "' " & _
                     "ORDER BY MainCategoryCode"
            dsExport = gf_ExecuteDataset(strSQL)
            With dsExport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lRow = 0 To .Rows.Count - 1
                                drMainRow = dtExportMainCat.NewRow
                                drMainRow.Item("CFMainCode") = .Rows(lRow).Item("MainCategoryCode")
                                drMainRow.Item("CFMainDesc") = .Rows(lRow).Item("Description")
                                dtExportMainCat.Rows.Add(drMainRow)

                            Next
                        End If
                    End With
                End If
            End With

            ' Lists every sub category code and description for the group, with no link to a main
            ' category.
            strSQL = "SELECT SubCategoryCode, Description " & _
                     "FROM M_CashFlow_SubCategory WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & CStr(clsData.GroupId).Replace("'", "''") & "' " & _
                     "ORDER BY SubCategoryCode"
            dsExport = gf_ExecuteDataset(strSQL)
            With dsExport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For lRow = 0 To .Rows.Count - 1
                                drSubRow = dtExportSubCat.NewRow
                                drSubRow.Item("CFSubCode") = .Rows(lRow).Item("SubCategoryCode")
                                drSubRow.Item("CFSubDesc") = .Rows(lRow).Item("Description")
                                dtExportSubCat.Rows.Add(drSubRow)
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
    ''' Opens the exported file and reshapes the four sheets the report produced. Sheet1 takes the
    ''' import sheet name, and Sheets 2 to 4 lose their first row and become Existing_Listing, CFMC
    ''' and CFSC. It then shows gridlines on every sheet, freezes panes through gf_FreezePanel,
    ''' selects the first sheet and saves. On any error, Excel is released and the exception is
    ''' rethrown to gf_ExportTemplate.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean

        Dim objExcel As New Microsoft.Office.Interop.Excel.Application
        Dim objWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim objWorkSheet1 As Microsoft.Office.Interop.Excel.Worksheet
        Dim objWorkSheet2 As Microsoft.Office.Interop.Excel.Worksheet
        Dim objWorkSheet3 As Microsoft.Office.Interop.Excel.Worksheet

        Try
            objWorkBook = objExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            'change to "Add_CFSubCat"
            objWorkSheet = objWorkBook.Sheets.Item("Sheet1")
            ' Renaming to strAddCFSubCatName lets a filled-in template pass the sheet check in
            ' gf_ImportCFSubCat.
            objWorkSheet.Name = strAddCFSubCatName

            objWorkSheet1 = objWorkBook.Sheets.Item("Sheet2")
            ' The first-row deletion applies only to the three list sheets, not to the sheet
            ' renamed above.
            objWorkSheet1.Range("A1", "A1").EntireRow.Delete()
            objWorkSheet1.Name = "Existing_Listing"

            objWorkSheet2 = objWorkBook.Sheets.Item("Sheet3")
            objWorkSheet2.Range("A1", "A1").EntireRow.Delete()
            objWorkSheet2.Name = "CFMC"

            objWorkSheet3 = objWorkBook.Sheets.Item("Sheet4")
            objWorkSheet3.Range("A1", "A1").EntireRow.Delete()
            objWorkSheet3.Name = "CFSC"

            'Add gridline
            '------------
            For Each objWorks As Microsoft.Office.Interop.Excel.Worksheet In objWorkBook.Worksheets
                ' Gridline display belongs to the window, so each sheet is activated before
                ' ActiveWindow is changed.
                objWorks.Activate()
                objExcel.ActiveWindow.DisplayGridlines = True
            Next

            'Freeze panel
            '------------
            Dim strCell As String

            strCell = "C2"
            ' "C2" is passed for the listing sheet and "B2" for the two code sheets.
            gf_FreezePanel(strCell, objWorkSheet1, objExcel, objWorkBook)

            strCell = "B2"
            gf_FreezePanel(strCell, objWorkSheet2, objExcel, objWorkBook)
            strCell = "B2"
            gf_FreezePanel(strCell, objWorkSheet3, objExcel, objWorkBook)

            '----------------------------
            objWorkSheet.Select()
            ' Alerts are turned off so Save does not stop on an Excel prompt; the catch turns them
            ' off too before releasing the instance.
            objExcel.DisplayAlerts = False

            objWorkBook.Save()

            gf_KillExcelProcess(objExcel, objWorkBook)
        Catch ex As Exception
            objExcel.DisplayAlerts = False

            gf_KillExcelProcess(objExcel, objWorkBook)
            Throw
        End Try

    End Function

#End Region

End Class
