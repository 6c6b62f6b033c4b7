' Moves NTFS sub category, main category and category type records of the current group between
' the database and an Excel workbook, in both directions. Import finds the Add_NTFSCategory sheet
' and reads its ten columns. It then validates the rows in two passes, first each cell's format
' and then against the database and earlier rows, and collects the new records in three staging
' tables. Inside one transaction it inserts category types, then main categories, then sub
' categories, copying each new key down to the staged rows of the level below. Export fills
' dtExportMain from a three-table join, renders it to .xls through a report, and renames the sheet
' to the name the import looks for.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting

''' <summary>
''' Inherits clsData, which supplies the GroupId, LoginId and period values used here. Every lookup,
''' insert and export query in this class is limited to the current GroupId, so codes and
''' descriptions only clash within one group.
''' </summary>
Public Class clsAutomationNTFSSub
    Inherits clsData
    ''' <summary>
    ''' Used only by the export, whose gf_ExecuteExcel renders lDSExport through an .rdlc report
    ''' into an .xls file in the chosen folder.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Shared helper for the Excel plumbing of the import: finding the last row, deleting and
    ''' rewriting the ErrorList sheet, and reading the sheet into a DataSet. It also provides
    ''' ps_ImportCOAExcelValidation, through which every validation failure in this class is
    ''' appended to the error table.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used only to give the error table its columns, through gf_BuildDatatable with the "Error"
    ''' type, before either validation pass adds rows to it.
    ''' </summary>
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    Dim strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet that receives the error list. Each import deletes it from the workbook
    ''' at the start and writes it again when a validation pass fails, and the same name appears in
    ''' the message that sends the user to it.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Sheet name shared by import and export. The import only accepts a workbook that contains a
    ''' sheet of this name, compared without regard to case, and the export renames the report's
    ''' sheet to it. An exported template can therefore be edited and imported back unchanged.
    ''' </summary>
    Dim strAddNTFSCatName As String = "Add_NTFSCategory"
    ''' <summary>
    ''' dtExportMain lives in this class-level DataSet, which every export reuses. gf_ClearDatatable
    ''' empties the table and rebuilds its columns before each fill, and lDSExport is what is handed
    ''' to the report.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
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
    ''' Checks the form inputs before an import or an export, marks the offending box on
    ''' ErrorProvider and stops at the first problem. The location may never be blank. A file name
    ''' is required only for an export (blnImport False), and then only when the default-name box is
    ''' unchecked. Example: exporting with a location, the box unchecked and a file name of "  "
    ''' marks the name box with InvalidFileName and returns False; the same inputs with blnImport
    ''' True return True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDefaultLoc As FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                ByRef txtFileName As FMerge_TextBox) As Boolean
        Try

            gf_Validate = True
            ' Marks left over from an earlier attempt are removed, so only the problem found now
            ' is shown.
            ErrorProvider.Clear()


            ' The location is checked first and exits at once, so a blank location and a blank
            ' file name together show only the location mark.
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
            ' Any exception during the checks counts as failed validation and is passed to
            ' gf_ErrorHandler.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


#Region "Import Format 1: NTFS Category "

    ''' <summary>
    ''' Runs the whole import and returns True only when the transaction is committed. Each stage
    ''' either advances ProgressBar, or resets it to 0 and exits with False after telling the user
    ''' why. Once the data has passed validation, every failing save step calls gf_RollbackTrans, so
    ''' the three category levels are undone together through clsConnection. sFormName is written to
    ''' the audit trail as the source of the import.
    ''' </summary>
    Public Function gf_ImportNTFSCategory(ByRef txtDefaultLoc As FMerge_TextBox, _
                                           ByRef ErrorProvider As ErrorProvider, _
                                           ByRef ProgressBar As ProgressBar, _
                                           ByRef sFormName As String) As Boolean

        ' Excel is started as soon as the method runs. The exits taken while the workbook may
        ' still be open, and the catch, call gf_KillExcelProcess, so the instance does not outlive
        ' the method on those paths.
        Dim pExcelApp As New Excel.Application
        Dim pExcelWorkbook As Excel.Workbook
        Dim pExcelWorksheet As Excel.Worksheet

        Try
            ' The result starts as True, and each failure path sets False before leaving the Try
            ' block through Exit Try.
            gf_ImportNTFSCategory = True
            Dim blnSheetExist As Boolean
            Dim blnValidate As Boolean = True
            Dim lDSExcel As New DataSet
            blnSheetExist = False
            Dim pDtbError As New DataTable
            Dim dtblNTFSSubCat, dtblNTFSMainCat, dtblNTFSCatType As DataTable
            dtblNTFSSubCat = New DataTable
            dtblNTFSMainCat = New DataTable
            dtblNTFSCatType = New DataTable
            Dim lngLastRow As Integer
            Dim sImportPath As Object
            sImportPath = txtDefaultLoc.Text.Trim

            Dim strErrorMsg As String = ""

            ' Progress runs from 0 to 100. The steps of 10, 5, 30, 35, 2, 5 and 5 add up to 92,
            ' and a successful commit jumps straight to 100. Every failure after reading resets
            ' the bar to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            pDtbError.Rows.Clear()
            pDtbError.Columns.Clear()

            ' Gives the error table the columns that ps_ImportCOAExcelValidation fills. This has
            ' to happen before either validation pass logs anything.
            pclsAutomationCFTranDesc.gf_BuildDatatable(pDtbError, strDataTableTypeError)


            ' Creates the columns of the three staging tables. The second validation pass writes
            ' these names and the three save methods read them.
            gf_BuildImportDataTable(dtblNTFSSubCat, dtblNTFSMainCat, dtblNTFSCatType)

            Dim intPosition As Integer = 0
            ' The .xls extension is added only when ".xls" appears nowhere in the path, compared
            ' without regard to case. Example: "cats" becomes "cats.xls", while "cats.XLSX" and
            ' "cats.xls.bak" are kept as typed, because IndexOf finds ".xls" inside them.
            intPosition = sImportPath.ToString.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intPosition = -1 Then
                sImportPath = sImportPath & ".xls"
            End If

            ' Stops before Excel opens the file when gf_ValidateExcelFileIsOpen returns False, and
            ' shows the message it placed in strErrorMsg.
            If clsExtended.gf_ValidateExcelFileIsOpen(sImportPath, strErrorMsg) = False Then
                gclsError.gf_ErrorHandler(strErrorMsg, MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(pExcelApp, pExcelWorkbook)
                gf_ImportNTFSCategory = False
                Exit Try
            End If

            ' IgnoreRemoteRequests makes this Excel instance ignore DDE requests from other
            ' applications while the workbook is open in it.
            pExcelApp.IgnoreRemoteRequests = True
            pExcelWorkbook = pExcelApp.Workbooks.Open(sImportPath)

            ' After Exit For the loop variable is left on the matching sheet, and that sheet is
            ' what gf_FindLastRow and gf_DeleteErrorWs receive. The match ignores case, so a sheet
            ' named "ADD_NTFSCATEGORY" is accepted.
            For Each pExcelWorksheet In pExcelWorkbook.Worksheets
                If pExcelWorksheet.Name.ToLower = strAddNTFSCatName.ToLower Then
                    blnSheetExist = True
                    Exit For
                End If
            Next
            ' When no sheet has the expected name, the file is rejected as InvalidIncorrectFile
            ' and Excel is closed before leaving.
            If blnSheetExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, _
                                                       MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(pExcelApp, pExcelWorkbook)
                gf_ImportNTFSCategory = False
                Exit Try
            End If
            ' A last row of 0 is reported as NoData. Any other value is passed on to limit the
            ' range read from the sheet.
            lngLastRow = pclsAutomationCOA.gf_FindLastRow(pExcelApp, pExcelWorkbook, pExcelWorksheet, strAddNTFSCatName)
            If lngLastRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, _
                                       MessageBoxIcon.Error, False)
                gf_ImportNTFSCategory = False
                clsExtended.gf_KillExcelProcess(pExcelApp, pExcelWorkbook)
                Exit Try
            End If
            ' Removes an ErrorList sheet left behind by an earlier failed import. Excel is then
            ' shut down before the data is read through gf_ExcelConnection, so the later exits no
            ' longer need to close it.
            pclsAutomationCOA.gf_DeleteErrorWs(pExcelApp, pExcelWorkbook, pExcelWorksheet, sImportPath, strErrorWsNme)
            clsExtended.gf_KillExcelProcess(pExcelApp, pExcelWorkbook)
            ProgressBar.Increment(10)
            Application.DoEvents()
            ' Reads the sheet, named with a "$" suffix, into lDSExcel, limited by lngLastRow and
            ' by column J. Columns A to J are the ten columns whose headers
            ' gf_ValidateExcelColumnName expects.
            If pclsAutomationCOA.gf_ExcelConnection(sImportPath, strAddNTFSCatName & "$", lDSExcel, lngLastRow, "J") = True Then

                ' The header check also renames the columns to the internal names that every later
                ' step uses, so it must run before both validation passes.
                If gf_ValidateExcelColumnName(lDSExcel) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportNTFSCategory = False
                    Exit Try
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                ' First pass, checking each cell's own format. When it fails, the collected
                ' entries are written as the ErrorList sheet of the source file and nothing is
                ' saved.
                If pf_ImportNTFSCatExcelValidation(lDSExcel, pDtbError) = False Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sImportPath, pDtbError, strAddNTFSCatName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & _
                                  vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSCategory = False
                    Exit Try
                End If

                ProgressBar.Increment(30)
                Application.DoEvents()
                ' Clears the error table, so that an ErrorList export from the second pass holds
                ' only that pass's entries.
                pDtbError.Rows.Clear()

                ' Second pass. It checks each row against the database and against earlier rows,
                ' and fills the three staging tables from the rows that pass.
                If gf_ValidatedImportNTFSCatExcel(lDSExcel, pDtbError, dtblNTFSSubCat, dtblNTFSMainCat, dtblNTFSCatType, strAddNTFSCatName) = False Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(sImportPath, pDtbError, strAddNTFSCatName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & _
                                  vbNewLine & vbNewLine & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSCategory = False
                    Exit Try
                End If

                ProgressBar.Increment(35)
                Application.DoEvents()


                ' All three staging tables are empty when every row matched records that already
                ' exist, so there is nothing to insert and NoNewRecordImport is shown.
                If dtblNTFSSubCat.Rows.Count = 0 And dtblNTFSMainCat.Rows.Count = 0 And dtblNTFSCatType.Rows.Count = 0 Then
                    ProgressBar.Value = 0
                    gclsError.gf_ErrorHandler("NoNewRecordImport", MessageBoxButtons.OK, _
                                     MessageBoxIcon.Error, False)
                    gf_ImportNTFSCategory = False
                    Exit Try
                End If
                ProgressBar.Increment(2)
                Application.DoEvents()
                ' From this point each failure calls gf_RollbackTrans before leaving, and only a
                ' run that gets through all three saves reaches gf_CommitTrans.
                clsConnection.gf_BeginTrans()

                ' Audit Trail   
                If clsExtended.gf_AuditTrialInsert(sFormName, sImportPath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                    ' Reached when the audit record of the import (form name, file path, action
                    ' Import) cannot be written. The transaction is rolled back before any
                    ' category has been saved.
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSCategory = False
                    Exit Try
                End If

                ' Save records into Cat Type Table
                If gf_SaveNTFSCatType(dtblNTFSCatType, dtblNTFSMainCat) = False Then
                    ' Category types are saved first, because their new keys are copied into the
                    ' staged main category rows that gf_SaveNTFSMainCat sends next.
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSCategory = False
                    Exit Try
                End If
                ProgressBar.Increment(5)
                Application.DoEvents()

                ' Save Records into Main Cat 
                If gf_SaveNTFSMainCat(dtblNTFSMainCat, dtblNTFSSubCat) = False Then
                    ' Main categories have to be saved before sub categories. Their new keys fill
                    ' Fin_Notes_MainCategory_Code on staged sub rows whose main category is
                    ' created in this same import.
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSCategory = False
                    Exit Try
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()


                If gf_SaveNTFSSubCat(dtblNTFSSubCat) = False Then
                    ' Sub categories are the last level. No staged rows depend on their keys, so a
                    ' failure here only needs the rollback.
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportNTFSCategory = False
                    Exit Try
                End If

                clsConnection.gf_CommitTrans()
                ' Reached only after all three saves succeeded and the transaction was committed.
                ProgressBar.Value = 100
                Application.DoEvents()
             Else
                ' gf_ExcelConnection returned False. This method shows no message of its own on
                ' this path.
                gf_ImportNTFSCategory = False
                Exit Try
            End If
        Catch ex As Exception
            ' An unexpected exception is shown with its message, and Excel is closed again in case
            ' it was still holding the workbook.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, _
                                               MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(pExcelApp, pExcelWorkbook)
            gf_ImportNTFSCategory = False

        End Try
    End Function


    ''' <summary>
    ''' Defines the staging columns. Flags are kept as the strings "Yes"/"No" and are turned into
    ''' bits only in the save methods. Fin_Notes_MainCategory_Code and Fin_Notes_CategoryType_Code
    ''' hold either an existing database key or "" for a parent created in this import.
    ''' MainCategoryCode and CategoryTypeCode keep the parent's sheet code, so that saving the
    ''' parent can find these rows and fill the key in.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSSubCat As DataTable, ByRef dtblNTFSMainCat As DataTable, ByRef dtblNTFSCatType As DataTable)
        With dtblNTFSSubCat
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("IsAlternateText", GetType(String))
            .Columns.Add("AlternateText", GetType(String))
            .Columns.Add("Fin_Notes_MainCategory_Code", GetType(String))
            .Columns.Add("MainCategoryCode", GetType(String))
            .Columns.Add("RptBlankColumn", GetType(String))
        End With

        With dtblNTFSMainCat
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("IsAlternateText", GetType(String))
            .Columns.Add("AlternateText", GetType(String))
            .Columns.Add("Fin_Notes_CategoryType_Code", GetType(String))
            .Columns.Add("CategoryTypeCode", GetType(String))
            .Columns.Add("RptBlankColumn", GetType(String))
        End With

        With dtblNTFSCatType
            ' A category type row carries only its code and description, the two values its insert
            ' procedure receives.
            .Columns.Add("CategoryTypeCode", System.Type.GetType("System.String"))
            .Columns.Add("CategoryType", System.Type.GetType("System.String"))
        End With

    End Sub

    ''' <summary>
    ''' Confirms the ten header captions in sheet order, lower-cased and compared against fixed
    ''' texts. Each matching column is renamed to the internal name the validation passes read.
    ''' Example: a header "NTFS Main Category Code" in column E becomes MainCategoryCode. Every
    ''' column is checked even after a mismatch, and any difference gives False. No table, or a
    ''' table with no rows, returns True untouched and leaves the NoData case to
    ''' pf_ImportNTFSCatExcelValidation. Fewer than ten columns throws on the index and ends in the
    ''' catch as False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Caption falls back to ColumnName when it has not been set, so this
                            ' compares the column name that the sheet read produced.
                            If .Columns(0).Caption.ToString.ToLower <> "ntfs sub category code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                ' A column is renamed only when its header matches. When any
                                ' header fails, the method returns False and the caller rejects
                                ' the file before the internal names are needed.
                                .Columns(0).ColumnName = "SubCategoryCode"
                            End If
                            If .Columns(1).Caption.ToString.ToLower <> "ntfs sub category description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "SubCategory"
                            End If
                            If .Columns(2).Caption.ToString.ToLower <> "ntfs sub cate alternate text (same as sub cate if blank)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubAlternateText"
                            End If
                            ' The header text states the rule that the value check enforces later:
                            ' only Y or a blank is allowed in this column.
                            If .Columns(3).Caption.ToString.ToLower <> "hide sub cate column in report (y is 'yes', blank is 'no')" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubRptBlankColumn"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "ntfs main category code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "MainCategoryCode"
                            End If
                            If .Columns(5).Caption.ToString.ToLower <> "ntfs main category description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "MainCategory"
                            End If
                            If .Columns(6).Caption.ToString.ToLower <> "ntfs main cate alternate text (same as main cate if blank)" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "MainAlternateText"
                            End If
                            If .Columns(7).Caption.ToString.ToLower <> "hide main cate column in report (y is 'yes', blank is 'no')" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "MainRptBlankColumn"
                            End If
                            If .Columns(8).Caption.ToString.ToLower <> "ntfs category type code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "CategoryTypeCode"
                            End If
                            If .Columns(9).Caption.ToString.ToLower <> "ntfs category type" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = "CategoryType"
                            End If
                        End If
                    End With

                End If
            End With
        Catch ex As Exception
            ' An exception here, including a sheet with fewer than ten columns, makes the caller
            ' report InvalidIncorrectFile.
            gf_ValidateExcelColumnName = False
        End Try


    End Function

    ''' <summary>
    ''' First pass: format checks on each cell. Every failure logs one entry holding the sheet
    ''' column letter (A to J), the row's 1-based position among the data rows, a message code and a
    ''' detail argument, and the result becomes False. Codes and descriptions must not be blank.
    ''' Codes may have at most 8 characters and no space anywhere. Descriptions and alternate texts
    ''' may have at most 100 characters and no leading or trailing space. Hide flags must be blank
    ''' or Y in either case. Alternate texts and hide flags may be blank.
    ''' </summary>
    Private Function pf_ImportNTFSCatExcelValidation(ByRef lExcelDataset As DataSet, _
                                                ByRef tblErrorLog As DataTable) As Boolean
        Try
            Dim intRow As Integer
            Dim blnValidateData As Boolean


            pf_ImportNTFSCatExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty sheet is reported here as NoData and ends the pass before the
                        ' row loop.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportNTFSCatExcelValidation = False
                            Exit Try
                        End If
                        For intRow = 0 To .Rows.Count - 1
                            ' blnValidateData tracks the current row only. Both sub category cells
                            ' are always checked, but each later group of columns is checked only
                            ' while the row is still clean, so a row shows its sub category errors
                            ' plus those of at most one later group. Example: a 9-character sub
                            ' code that contains a space, together with a bad hide flag in D, logs
                            ' two entries for column A and none for D.
                            blnValidateData = True
                            ' SubCategoryCode
                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubCategoryCode")).Length = 0 Then
                                ' The row number is intRow + 1, so the first data row is reported
                                ' as "1".
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(intRow + 1), "0", "NTFS Sub Category Code", "", "")
                                pf_ImportNTFSCatExcelValidation = False
                                blnValidateData = False
                            End If
                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubCategoryCode")) <> "" Then
                                ' Length limit of 8: "ABCDEFGH" passes and "ABCDEFGHI" (9
                                ' characters) is logged. Within a group every failing rule logs
                                ' its own entry, so a code that is too long and also contains a
                                ' space gets two entries.
                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubCategoryCode")).Length > 8 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(intRow + 1), "2", "eight (8)", "", "")
                                    pf_ImportNTFSCatExcelValidation = False
                                    blnValidateData = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubCategoryCode")).Length > 0 Then
                                    Dim sTemp As String
                                    'check has space inside
                                    sTemp = .Rows(intRow).Item("SubCategoryCode").ToString
                                    ' Any space inside the code is rejected, not only one at
                                    ' either end; "AB 12" is logged on column A.
                                    If sTemp.Contains(" ") Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(intRow + 1), "9", clsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                        pf_ImportNTFSCatExcelValidation = False
                                        blnValidateData = False
                                    End If
                                End If

                            End If
                            ' SubCategory
                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubCategory")).Length = 0 Then
                                ' A blank description is logged on column B. The checks that
                                ' follow run only for a non-blank value, so a blank cell gets
                                ' exactly one entry.
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(intRow + 1), "0", "NTFS Sub Category", "", "")
                                pf_ImportNTFSCatExcelValidation = False
                                blnValidateData = False
                            End If
                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubCategory")) <> "" Then
                                ' Descriptions may have up to 100 characters; 101 characters are
                                ' logged.
                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubCategory")).Length > 100 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(intRow + 1), "2", "hundred (100)", "", "")
                                    pf_ImportNTFSCatExcelValidation = False
                                    blnValidateData = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubCategory")).Length > 0 Then
                                    Dim sTemp As String
                                    ' The first and the last character are checked separately, so
                                    ' " Rent " logs two entries for column B. The non-empty check
                                    ' above keeps both Substring calls within range.
                                    sTemp = .Rows(intRow).Item("SubCategory").ToString.Substring(0, 1)
                                    If sTemp = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(intRow + 1), "4", "NTFS Sub Category", "", "")
                                        pf_ImportNTFSCatExcelValidation = False
                                        blnValidateData = False
                                    End If
                                    sTemp = .Rows(intRow).Item("SubCategory").ToString.Substring(.Rows(intRow).Item("SubCategory").ToString.Length - 1, 1)
                                    If sTemp = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(intRow + 1), "26", "NTFS Sub Category", "", "")
                                        pf_ImportNTFSCatExcelValidation = False
                                        blnValidateData = False
                                    End If

                                End If
                            End If
                            ' SubAlternateText
                            If blnValidateData Then
                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubAlternateText")) <> "" Then
                                    ' The alternate text has the same 100-character limit and the
                                    ' same no-leading-or-trailing-space rules as the description,
                                    ' logged on column C.
                                    If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubAlternateText")).Length > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(intRow + 1), "2", "hundred (100)", "", "")
                                        pf_ImportNTFSCatExcelValidation = False
                                        blnValidateData = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubAlternateText")).Length > 0 Then
                                        Dim sTemp As String
                                        sTemp = .Rows(intRow).Item("SubAlternateText").ToString.Substring(0, 1)
                                        If sTemp = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(intRow + 1), "4", "NTFS Sub Cate Alternate Text", "", "")
                                            pf_ImportNTFSCatExcelValidation = False
                                            blnValidateData = False
                                        End If
                                        sTemp = .Rows(intRow).Item("SubAlternateText").ToString.Substring(.Rows(intRow).Item("SubAlternateText").ToString.Length - 1, 1)
                                        If sTemp = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(intRow + 1), "26", "NTFS Sub Cate Alternate Text", "", "")
                                            pf_ImportNTFSCatExcelValidation = False
                                            blnValidateData = False
                                        End If

                                    End If
                                End If
                                ' SubRptBlankColumn
                                If blnValidateData Then
                                    If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubRptBlankColumn")) <> "" Then
                                        ' Any non-blank value other than y or Y is logged on
                                        ' column D, so "Yes" or "N" fail, while a blank means the
                                        ' column is not hidden.
                                        If clsExtended.IsDBStrNull(.Rows(intRow).Item("SubRptBlankColumn")).ToLower <> "y" Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CStr(intRow + 1), "18", "", "", "")
                                            pf_ImportNTFSCatExcelValidation = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If
                                ' MainCategoryCode
                                If blnValidateData Then
                                    ' The main category code is required, logged on column E when
                                    ' blank. It follows the same 8-character and no-space rules as
                                    ' the sub code.
                                    If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainCategoryCode")).Length = 0 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(intRow + 1), "0", "NTFS Main Category Code", "", "")
                                        pf_ImportNTFSCatExcelValidation = False
                                        blnValidateData = False
                                    End If
                                    If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainCategoryCode")) <> "" Then
                                        ' Same 8-character limit as the sub category code; a
                                        ' longer code is logged on column E.
                                        If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainCategoryCode")).Length > 8 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(intRow + 1), "2", "eight (8)", "", "")
                                            pf_ImportNTFSCatExcelValidation = False
                                            blnValidateData = False
                                        End If
                                        If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainCategoryCode")).Length > 0 Then
                                            Dim sTemp As String
                                            'check has space inside
                                            sTemp = .Rows(intRow).Item("MainCategoryCode").ToString
                                            ' A space anywhere inside the main code is rejected,
                                            ' just as for the sub code.
                                            If sTemp.Contains(" ") Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(intRow + 1), "9", clsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                                pf_ImportNTFSCatExcelValidation = False
                                                blnValidateData = False
                                            End If
                                        End If

                                    End If

                                    ' MainCategory
                                    If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainCategory")).Length = 0 Then
                                        ' The main category description is checked in the same
                                        ' block as its code, so a bad code and a bad description
                                        ' in one row both log before the row stops.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CStr(intRow + 1), "0", "NTFS Main Category", "", "")
                                        pf_ImportNTFSCatExcelValidation = False
                                        blnValidateData = False
                                    End If
                                    If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainCategory")) <> "" Then
                                        If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainCategory")).Length > 100 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CStr(intRow + 1), "2", "hundred (100)", "", "")
                                            pf_ImportNTFSCatExcelValidation = False
                                            blnValidateData = False
                                        End If
                                        If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainCategory")).Length > 0 Then
                                            Dim sTemp As String
                                            sTemp = .Rows(intRow).Item("MainCategory").ToString.Substring(0, 1)
                                            If sTemp = " " Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CStr(intRow + 1), "4", "NTFS Main Category", "", "")
                                                pf_ImportNTFSCatExcelValidation = False
                                                blnValidateData = False
                                            End If
                                            sTemp = .Rows(intRow).Item("MainCategory").ToString.Substring(.Rows(intRow).Item("MainCategory").ToString.Length - 1, 1)
                                            If sTemp = " " Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CStr(intRow + 1), "26", "NTFS Main Category", "", "")
                                                pf_ImportNTFSCatExcelValidation = False
                                                blnValidateData = False
                                            End If
                                        End If
                                    End If
                                    ' MainAlternateText
                                    If blnValidateData Then
                                        ' The main alternate text is optional, with the same rules
                                        ' as the sub alternate text, logged on column G.
                                        If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainAlternateText")) <> "" Then
                                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainAlternateText")).Length > 100 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CStr(intRow + 1), "2", "hundred (100)", "", "")
                                                pf_ImportNTFSCatExcelValidation = False
                                                blnValidateData = False
                                            End If

                                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainAlternateText")).Length > 0 Then
                                                Dim sTemp As String
                                                sTemp = .Rows(intRow).Item("MainAlternateText").ToString.Substring(0, 1)
                                                If sTemp = " " Then
                                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CStr(intRow + 1), "4", "NTFS Main Cate Alternate Text", "", "")
                                                    pf_ImportNTFSCatExcelValidation = False
                                                    blnValidateData = False
                                                End If
                                                sTemp = .Rows(intRow).Item("MainAlternateText").ToString.Substring(.Rows(intRow).Item("MainAlternateText").ToString.Length - 1, 1)
                                                If sTemp = " " Then
                                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CStr(intRow + 1), "26", "NTFS Main Cate Alternate Text", "", "")
                                                    pf_ImportNTFSCatExcelValidation = False
                                                    blnValidateData = False
                                                End If
                                            End If
                                        End If
                                        ' MainRptBlankColumn
                                        If blnValidateData Then
                                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainRptBlankColumn")) <> "" Then
                                                ' Same Y-or-blank rule as the sub hide flag, logged
                                                ' on column H.
                                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("MainRptBlankColumn")).ToLower <> "y" Then
                                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", CStr(intRow + 1), "18", "", "", "")
                                                    pf_ImportNTFSCatExcelValidation = False
                                                    blnValidateData = False
                                                End If
                                            End If
                                        End If
                                        ' CategoryTypeCode
                                        If blnValidateData Then
                                            ' The category type code (column I) and the category
                                            ' type (column J) follow the same rules as the other
                                            ' codes and descriptions. They are the last cells
                                            ' checked, reached only when all earlier groups
                                            ' passed.
                                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("CategoryTypeCode")).Length = 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(intRow + 1), "0", "NTFS Category Type Code", "", "")
                                                pf_ImportNTFSCatExcelValidation = False
                                                blnValidateData = False
                                            End If
                                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("CategoryTypeCode")) <> "" Then
                                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("CategoryTypeCode")).Length > 8 Then
                                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(intRow + 1), "2", "eight (8)", "", "")
                                                    pf_ImportNTFSCatExcelValidation = False
                                                    blnValidateData = False
                                                End If
                                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("CategoryTypeCode")).Length > 0 Then
                                                    Dim sTemp As String
                                                    'check has space inside
                                                    sTemp = .Rows(intRow).Item("CategoryTypeCode").ToString
                                                    If sTemp.Contains(" ") Then
                                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(intRow + 1), "9", clsError.resourcesError.GetString("CodeWithSpace"), "", "")
                                                        pf_ImportNTFSCatExcelValidation = False
                                                        blnValidateData = False
                                                    End If
                                                End If

                                            End If

                                            'CategoryType
                                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("CategoryType")).Length = 0 Then
                                                ' Checked in the same block as the type code, so
                                                ' both cells of the last group can log in one row.
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", CStr(intRow + 1), "0", "NTFS Category Type", "", "")
                                                pf_ImportNTFSCatExcelValidation = False
                                                blnValidateData = False
                                            End If
                                            If clsExtended.IsDBStrNull(.Rows(intRow).Item("CategoryType")) <> "" Then
                                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("CategoryType")).Length > 100 Then
                                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", CStr(intRow + 1), "2", "hundred (100)", "", "")
                                                    pf_ImportNTFSCatExcelValidation = False
                                                    blnValidateData = False
                                                End If
                                                If clsExtended.IsDBStrNull(.Rows(intRow).Item("CategoryType")).Length > 0 Then
                                                    Dim sTemp As String
                                                    sTemp = .Rows(intRow).Item("CategoryType").ToString.Substring(0, 1)
                                                    If sTemp = " " Then
                                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", CStr(intRow + 1), "4", "NTFS Category Type", "", "")
                                                        pf_ImportNTFSCatExcelValidation = False
                                                        blnValidateData = False
                                                    End If
                                                    sTemp = .Rows(intRow).Item("CategoryType").ToString.Substring(.Rows(intRow).Item("CategoryType").ToString.Length - 1, 1)
                                                    If sTemp = " " Then
                                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", CStr(intRow + 1), "26", "NTFS Category Type", "", "")
                                                        pf_ImportNTFSCatExcelValidation = False
                                                        blnValidateData = False
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception returns False. Entries logged so far stay in the table, and the caller
            ' exports them as the ErrorList sheet.
            pf_ImportNTFSCatExcelValidation = False
        End Try


    End Function


    ''' <summary>
    ''' Second pass. For each row it resolves the sub category, main category and category type in
    ''' the database by exact code plus description, keeping the existing key or "" for a record
    ''' still to be created. A new record must not clash with the database or with earlier rows: the
    ''' same code with another description, or the same description under another code. Existing
    ''' records must already be linked as the row states. Rows that pass add their new records to
    ''' the staging tables. sOriWorksheetName goes into clash and link entries.
    ''' </summary>
    Private Function gf_ValidatedImportNTFSCatExcel(ByRef lExcelDataset As DataSet, _
                                               ByRef tblErrorLog As DataTable, _
                                               ByRef dtblNTFSSubCat As DataTable, _
                                               ByRef dtblNTFSMainCat As DataTable, _
                                               ByRef dtblNTFSCatType As DataTable, _
                                                ByRef sOriWorksheetName As String) As Boolean
        Try
            Dim intRow As Integer
            Dim blnValidateData As Boolean

            gf_ValidatedImportNTFSCatExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intRow = 0 To .Rows.Count - 1
                                blnValidateData = True
                                ' Each key stays "" when the row describes a record not yet in the
                                ' database, or becomes the existing database key when code and
                                ' description matched exactly.
                                Dim sSubCatResultCode As String = ""
                                Dim sAlternateText As String = ""
                                Dim strSubRptBlank As String = ""
                                Dim sMainCatResultCode As String = ""
                                Dim sMainAlternateText As String = ""
                                Dim strMainRptBlank As String = ""
                                Dim sCatTypeResultCode As String = ""

                                ' SubCategoryCode , SubCategory
                                gf_ValidatedNTFSSub(Trim(.Rows(intRow).Item("SubCategoryCode")), Trim(.Rows(intRow).Item("SubCategory")), sSubCatResultCode)

                                ' Only a sub category not found in the database is checked for
                                ' clashes. An existing code with another description is logged on
                                ' column A, and an existing description under another code on
                                ' column B. Example: the database holds S1 "Rent"; a row with S1
                                ' "Rental" fails the first check, a row with S2 "Rent" the second.
                                If sSubCatResultCode = "" Then
                                    If gf_ValidatedNTFSSubDuplicated(Trim(.Rows(intRow).Item("SubCategoryCode")), Trim(.Rows(intRow).Item("SubCategory"))) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(intRow + 1), "7", "NTFS sub category", "", "")
                                        gf_ValidatedImportNTFSCatExcel = False
                                        blnValidateData = False
                                    End If
                                End If
                                If blnValidateData = True Then
                                    If sSubCatResultCode = "" Then
                                        ' The description clash is looked up only after the code
                                        ' check passed, so a row gets at most one of the two
                                        ' database clash entries.
                                        If gf_ValidatedNTFSSubDescDuplicated(Trim(.Rows(intRow).Item("SubCategoryCode")), Trim(.Rows(intRow).Item("SubCategory"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(intRow + 1), "13", "NTFS sub category", "", "")
                                            gf_ValidatedImportNTFSCatExcel = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                ' The same two clashes are checked against sub categories staged
                                ' by earlier rows, so two rows of one sheet cannot give a new code
                                ' two descriptions. For the first row the staging table is still
                                ' empty and the Select is skipped.
                                If blnValidateData = True Then
                                    If sSubCatResultCode = "" Then
                                        If dtblNTFSSubCat.Rows.Count > 0 Then
                                            Dim strSubCode, strSubDesc As String
                                            strSubCode = Trim(.Rows(intRow).Item("SubCategoryCode"))
                                            ' Single quotes are doubled, so a value such as Men's
                                            ' Wear stays one string literal inside the Select
                                            ' expression.
                                            strSubCode = strSubCode.Replace("'", "''")
                                            strSubDesc = Trim(.Rows(intRow).Item("SubCategory"))
                                            strSubDesc = strSubDesc.Replace("'", "''")
                                            Dim dt() As DataRow = dtblNTFSSubCat.Select("Code = '" & strSubCode & "' AND Description <> '" & strSubDesc & "'")
                                            If dt.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(intRow + 1), "11", "NTFS sub category", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSCatExcel = False
                                                blnValidateData = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidateData = True Then
                                    If sSubCatResultCode = "" Then
                                        If dtblNTFSSubCat.Rows.Count > 0 Then
                                            Dim strSubCode, strSubDesc As String
                                            strSubCode = Trim(.Rows(intRow).Item("SubCategoryCode"))
                                            strSubCode = strSubCode.Replace("'", "''")
                                            strSubDesc = Trim(.Rows(intRow).Item("SubCategory"))
                                            strSubDesc = strSubDesc.Replace("'", "''")
                                            ' The reverse in-batch clash: an earlier staged row
                                            ' already uses this description under a different
                                            ' code, logged on column B.
                                            Dim dt() As DataRow = dtblNTFSSubCat.Select("Code <> '" & strSubCode & "' AND Description = '" & strSubDesc & "'")
                                            If dt.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(intRow + 1), "14", "NTFS sub category", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSCatExcel = False
                                                blnValidateData = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' SubAlternateText
                                If blnValidateData = True Then
                                    ' Captured only for a row that is still valid; the value is
                                    ' used only when the row is staged at the end.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intRow).Item("SubAlternateText")) <> "" Then
                                        sAlternateText = .Rows(intRow).Item("SubAlternateText")
                                    Else
                                        sAlternateText = ""
                                    End If
                                End If
                                If blnValidateData = True Then
                                    ' Any non-blank value that reaches this point is Y, because
                                    ' the first pass allowed nothing else. It is stored as the
                                    ' "Yes"/"No" text the staging table holds.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intRow).Item("SubRptBlankColumn")) <> "" Then
                                        strSubRptBlank = "Yes"
                                    Else
                                        strSubRptBlank = "No"
                                    End If
                                End If

                                ' MainCategoryCode, MainCategory
                                If blnValidateData = True Then
                                    ' The main category is looked up only after the sub category
                                    ' checks pass, so an invalid row never queries the main
                                    ' category table.
                                    gf_ValidatedNTFSMainCat(Trim(.Rows(intRow).Item("MainCategoryCode")), Trim(.Rows(intRow).Item("MainCategory")), sMainCatResultCode)
                                End If
                                If blnValidateData = True Then
                                    If sMainCatResultCode = "" Then
                                        ' Same database clash checks as for the sub category,
                                        ' logged on columns E and F.
                                        If gf_ValidatedNTFSMaincatDuplicated(Trim(.Rows(intRow).Item("MainCategoryCode")), Trim(.Rows(intRow).Item("MainCategory"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(intRow + 1), "7", "NTFS main category", "", "")
                                            gf_ValidatedImportNTFSCatExcel = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                If blnValidateData = True Then
                                    If sMainCatResultCode = "" Then
                                        If gf_ValidatedNTFSMainCatDescDuplicated(Trim(.Rows(intRow).Item("MainCategoryCode")), Trim(.Rows(intRow).Item("MainCategory"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CStr(intRow + 1), "13", "NTFS main category", "", "")
                                            gf_ValidatedImportNTFSCatExcel = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                ' Same in-batch clash checks against main categories staged by
                                ' earlier rows. Rows that repeat a staged main category with
                                ' identical code and description pass both Selects.
                                If blnValidateData = True Then
                                    If sMainCatResultCode = "" Then
                                        If dtblNTFSMainCat.Rows.Count > 0 Then
                                            Dim strMainCode, strMainDesc As String
                                            strMainCode = Trim(.Rows(intRow).Item("MainCategoryCode"))
                                            strMainCode = strMainCode.Replace("'", "''")
                                            strMainDesc = Trim(.Rows(intRow).Item("MainCategory"))
                                            strMainDesc = strMainDesc.Replace("'", "''")
                                            Dim dt() As DataRow = dtblNTFSMainCat.Select("Code = '" & strMainCode & "' AND Description <> '" & strMainDesc & "'")
                                            If dt.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(intRow + 1), "11", "NTFS main category", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSCatExcel = False
                                                blnValidateData = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidateData = True Then
                                    If sMainCatResultCode = "" Then
                                        If dtblNTFSMainCat.Rows.Count > 0 Then
                                            Dim strMainCode, strMainDesc As String
                                            strMainCode = Trim(.Rows(intRow).Item("MainCategoryCode"))
                                            strMainCode = strMainCode.Replace("'", "''")
                                            strMainDesc = Trim(.Rows(intRow).Item("MainCategory"))
                                            strMainDesc = strMainDesc.Replace("'", "''")
                                            Dim dt() As DataRow = dtblNTFSMainCat.Select("Code <> '" & strMainCode & "' AND Description = '" & strMainDesc & "'")
                                            If dt.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CStr(intRow + 1), "14", "NTFS main category", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSCatExcel = False
                                                blnValidateData = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidateData = True Then
                                    ' An existing sub category cannot be moved under a main
                                    ' category created by this import. If the sub category matched
                                    ' but the main category did not, the row is rejected on column
                                    ' A.
                                    If sSubCatResultCode <> "" And sMainCatResultCode = "" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(intRow + 1), "16", "SubCatNoMatchMainCat", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSCatExcel = False
                                        blnValidateData = False
                                    End If
                                End If
                                If blnValidateData = True Then
                                    ' When both records exist, the database row for that sub
                                    ' category key must already carry that main category key.
                                    ' Example: sub key 12 stored under main key 5 fails when the
                                    ' sheet names the main category whose key is 7.
                                    If sSubCatResultCode <> "" And sMainCatResultCode <> "" Then
                                        If gf_ValidatedNTFSSubMainData(sSubCatResultCode, sMainCatResultCode) = False Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(intRow + 1), "16", "SubCatNoMatchMainCat", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSCatExcel = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                ' MainAlternateText
                                If blnValidateData = True Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intRow).Item("MainAlternateText")) <> "" Then
                                        ' Kept for the staged main category row; blank means the
                                        ' description is used as the alternate text.
                                        sMainAlternateText = .Rows(intRow).Item("MainAlternateText")
                                    Else
                                        sMainAlternateText = ""
                                    End If
                                End If
                                If blnValidateData = True Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(intRow).Item("MainRptBlankColumn")) <> "" Then
                                        strMainRptBlank = "Yes"
                                    Else
                                        strMainRptBlank = "No"
                                    End If
                                End If
                                'CategoryTypeCode, CategoryType
                                If blnValidateData = True Then
                                    gf_ValidatedNTFSCatType(Trim(.Rows(intRow).Item("CategoryTypeCode")), Trim(.Rows(intRow).Item("CategoryType")), sCatTypeResultCode)
                                End If

                                If blnValidateData = True Then
                                    If sCatTypeResultCode = "" Then
                                        ' A new category type whose code already exists in the
                                        ' group with another description is logged on column I.
                                        If gf_ValidatedNTFSTypeDuplicated(Trim(.Rows(intRow).Item("CategoryTypeCode")), Trim(.Rows(intRow).Item("CategoryType"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(intRow + 1), "7", "NTFS category type", "", "")
                                            gf_ValidatedImportNTFSCatExcel = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                If blnValidateData = True Then
                                    If sCatTypeResultCode = "" Then
                                        If gf_ValidatedNTFSTypeDescDuplicated(Trim(.Rows(intRow).Item("CategoryTypeCode")), Trim(.Rows(intRow).Item("CategoryType"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", CStr(intRow + 1), "13", "NTFS category type", "", "")
                                            gf_ValidatedImportNTFSCatExcel = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                ' In-batch clashes for category types compare CategoryTypeCode and
                                ' CategoryType, the column names of the type staging table.
                                If blnValidateData = True Then
                                    If sCatTypeResultCode = "" Then
                                        If dtblNTFSCatType.Rows.Count > 0 Then
                                            Dim strNTFSCatTypeCode, strNTFSCatTypeDesc As String
                                            strNTFSCatTypeCode = Trim(.Rows(intRow).Item("CategoryTypeCode"))
                                            strNTFSCatTypeCode = strNTFSCatTypeCode.Replace("'", "''")
                                            strNTFSCatTypeDesc = Trim(.Rows(intRow).Item("CategoryType"))
                                            strNTFSCatTypeDesc = strNTFSCatTypeDesc.Replace("'", "''")
                                            Dim dt() As DataRow = dtblNTFSCatType.Select("CategoryTypeCode = '" & strNTFSCatTypeCode & "' AND CategoryType <> '" & strNTFSCatTypeDesc & "'")
                                            If dt.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(intRow + 1), "11", "NTFS category type", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSCatExcel = False
                                                blnValidateData = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidateData = True Then
                                    If sCatTypeResultCode = "" Then
                                        If dtblNTFSCatType.Rows.Count > 0 Then
                                            Dim strNTFSCatTypeCode, strNTFSCatTypeDesc As String
                                            strNTFSCatTypeCode = Trim(.Rows(intRow).Item("CategoryTypeCode"))
                                            strNTFSCatTypeCode = strNTFSCatTypeCode.Replace("'", "''")
                                            strNTFSCatTypeDesc = Trim(.Rows(intRow).Item("CategoryType"))
                                            strNTFSCatTypeDesc = strNTFSCatTypeDesc.Replace("'", "''")
                                            Dim dt() As DataRow = dtblNTFSCatType.Select("CategoryTypeCode <> '" & strNTFSCatTypeCode & "' AND CategoryType = '" & strNTFSCatTypeDesc & "'")
                                            If dt.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", CStr(intRow + 1), "14", "NTFS category type", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSCatExcel = False
                                                blnValidateData = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidateData = True Then
                                    ' An existing main category must likewise stay under its
                                    ' current category type. A matched main category paired with a
                                    ' new category type is rejected, and two existing records must
                                    ' already be linked in M_Notes_MainCategory.
                                    If sMainCatResultCode <> "" And sCatTypeResultCode = "" Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(intRow + 1), "16", "MainCatNoMatchCatType", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSCatExcel = False
                                        blnValidateData = False
                                    End If
                                End If
                                If blnValidateData = True Then
                                    If sMainCatResultCode <> "" And sCatTypeResultCode <> "" Then
                                        If gf_ValidatedNTFSMainCatTypeData(sMainCatResultCode, sCatTypeResultCode) = False Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(intRow + 1), "16", "MainCatNoMatchCatType", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSCatExcel = False
                                            blnValidateData = False
                                        End If
                                    End If
                                End If

                                ' Staging happens only for a row that passed every check, and each
                                ' level is staged only when it was not found in the database.
                                If blnValidateData = True Then
                                    If sSubCatResultCode = "" Then
                                        Dim drowNTFSSubCat As DataRow
                                        drowNTFSSubCat = dtblNTFSSubCat.NewRow
                                        drowNTFSSubCat("Code") = Trim(.Rows(intRow).Item("SubCategoryCode"))
                                        drowNTFSSubCat("Description") = Trim(.Rows(intRow).Item("SubCategory"))
                                        ' A blank alternate text is replaced by the description
                                        ' with IsAlternateText "No", so AlternateText is never
                                        ' empty in a staged row.
                                        If sAlternateText = "" Then
                                            drowNTFSSubCat("IsAlternateText") = "No"
                                            drowNTFSSubCat("AlternateText") = Trim(.Rows(intRow).Item("SubCategory"))
                                        Else
                                            drowNTFSSubCat("IsAlternateText") = "Yes"
                                            drowNTFSSubCat("AlternateText") = sAlternateText
                                        End If

                                        ' Holds the existing main key, or "" when the main
                                        ' category is created in this import. gf_SaveNTFSMainCat
                                        ' later fills that "" by matching MainCategoryCode.
                                        drowNTFSSubCat("Fin_Notes_MainCategory_Code") = sMainCatResultCode
                                        drowNTFSSubCat("MainCategoryCode") = Trim(.Rows(intRow).Item("MainCategoryCode"))
                                        drowNTFSSubCat("RptBlankColumn") = strSubRptBlank
                                        dtblNTFSSubCat.Rows.Add(drowNTFSSubCat)
                                    End If

                                    If sMainCatResultCode = "" Then
                                        Dim strMainCode, strMainDesc As String
                                        strMainCode = Trim(.Rows(intRow).Item("MainCategoryCode"))
                                        strMainCode = strMainCode.Replace("'", "''")

                                        strMainDesc = Trim(.Rows(intRow).Item("MainCategory"))
                                        strMainDesc = strMainDesc.Replace("'", "''")

                                        ' A main category shared by several rows is staged once,
                                        ' from the first of them. Later rows with the same code
                                        ' and description add nothing, so their alternate text,
                                        ' hide flag and category type do not change the staged
                                        ' row.
                                        Dim dt() As DataRow = dtblNTFSMainCat.Select("Code = '" & strMainCode & "' AND Description = '" & strMainDesc & "'")
                                        If dt.Length = 0 Then
                                            Dim drowMainCat As DataRow
                                            drowMainCat = dtblNTFSMainCat.NewRow
                                            drowMainCat("Code") = Trim(.Rows(intRow).Item("MainCategoryCode"))
                                            drowMainCat("Description") = Trim(.Rows(intRow).Item("MainCategory"))


                                            If sMainAlternateText = "" Then
                                                drowMainCat("IsAlternateText") = "No"
                                                drowMainCat("AlternateText") = Trim(.Rows(intRow).Item("MainCategory"))
                                            Else
                                                drowMainCat("IsAlternateText") = "Yes"
                                                drowMainCat("AlternateText") = sMainAlternateText
                                            End If

                                            ' The existing category type key, or "" to be filled
                                            ' by gf_SaveNTFSCatType through CategoryTypeCode.
                                            drowMainCat("Fin_Notes_CategoryType_Code") = sCatTypeResultCode
                                            drowMainCat("CategoryTypeCode") = Trim(.Rows(intRow).Item("CategoryTypeCode"))
                                            drowMainCat("RptBlankColumn") = strMainRptBlank
                                            dtblNTFSMainCat.Rows.Add(drowMainCat)
                                        End If

                                    End If
                                    If sCatTypeResultCode = "" Then
                                        Dim strNTFSCatTypeCode, strNTFSCatTypeDesc As String
                                        strNTFSCatTypeCode = Trim(.Rows(intRow).Item("CategoryTypeCode"))
                                        strNTFSCatTypeCode = strNTFSCatTypeCode.Replace("'", "''")
                                        strNTFSCatTypeDesc = Trim(.Rows(intRow).Item("CategoryType"))
                                        strNTFSCatTypeDesc = strNTFSCatTypeDesc.Replace("'", "''")

                                        ' Category types are likewise staged only once for each
                                        ' code and description pair.
                                        Dim dt() As DataRow = dtblNTFSCatType.Select("CategoryTypeCode = '" & strNTFSCatTypeCode & "' AND CategoryType = '" & strNTFSCatTypeDesc & "'")
                                        If dt.Length = 0 Then
                                            Dim drowTemp As DataRow
                                            drowTemp = dtblNTFSCatType.NewRow
                                            drowTemp("CategoryTypeCode") = Trim(.Rows(intRow).Item("CategoryTypeCode"))
                                            drowTemp("CategoryType") = Trim(.Rows(intRow).Item("CategoryType"))
                                            dtblNTFSCatType.Rows.Add(drowTemp)

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Exceptions, including those rethrown by the lookup helpers, are reported and end the
            ' pass with False; the rows after the failing one are not checked.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportNTFSCatExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a sub category in the current group by exact code and description, doubling quotes
    ''' for the SQL literals. On a hit it writes its Fin_Notes_SubCategory_Code into the third
    ''' argument and returns True. Without a hit the third argument keeps the value the caller
    ''' passed ("" in the second pass), and the caller decides by that string rather than by the
    ''' return value.
    ''' </summary>
    Private Function gf_ValidatedNTFSSub(ByRef sCode As String, _
                                    ByRef sDesc As String, _
                                    ByRef sFin_Notes_SubCategory_Code As String) As Boolean

        Try

            gf_ValidatedNTFSSub = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT Fin_Notes_SubCategory_Code" _
                & " FROM M_Notes_SubCategory WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code = '" & sReplaceCode & "'" _
                & " AND Description = '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If more than one row matched, the first row's key is used.
                            sFin_Notes_SubCategory_Code = .Rows(0).Item("Fin_Notes_SubCategory_Code")
                            gf_ValidatedNTFSSub = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' Errors are passed to the second pass, whose handler reports them and stops the loop.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' True when the group already holds this code with a different description; a single returned
    ''' row is enough. The query is limited to the current GroupCode, so the same code in another
    ''' group never counts.
    ''' </summary>
    Private Function gf_ValidatedNTFSSubDuplicated(ByRef sCode As String, _
                                           ByRef sDesc As String) As Boolean

        Try

            gf_ValidatedNTFSSubDuplicated = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT *" _
                & " FROM M_Notes_SubCategory WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code = '" & sReplaceCode & "' AND " _
                & "      Description <> '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSSubDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The reverse of the code clash check: True when another code in the group already uses
    ''' exactly this description.
    ''' </summary>
    Private Function gf_ValidatedNTFSSubDescDuplicated(ByRef sCode As String, _
                                       ByRef sDesc As String) As Boolean

        Try

            gf_ValidatedNTFSSubDescDuplicated = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT *" _
                & " FROM M_Notes_SubCategory WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code <> '" & sReplaceCode & "' AND " _
                & "      Description = '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSSubDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Main category counterpart of gf_ValidatedNTFSSub on M_Notes_MainCategory. It returns
    ''' Fin_Notes_MainCategory_Code through the third argument and leaves that argument unchanged
    ''' when nothing matches.
    ''' </summary>
    Private Function gf_ValidatedNTFSMainCat(ByRef sCode As String, _
                                  ByRef sDesc As String, _
                                  ByRef sFin_Notes_MainCategory_Code As String) As Boolean

        Try

            gf_ValidatedNTFSMainCat = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT Fin_Notes_MainCategory_Code" _
                & " FROM M_Notes_MainCategory WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code = '" & sReplaceCode & "'" _
                & " AND Description = '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_MainCategory_Code = .Rows(0).Item("Fin_Notes_MainCategory_Code")
                            gf_ValidatedNTFSMainCat = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' True when the group already holds this main category code with a different description.
    ''' </summary>
    Private Function gf_ValidatedNTFSMaincatDuplicated(ByRef sCode As String, _
                                     ByRef sDesc As String) As Boolean

        Try

            gf_ValidatedNTFSMaincatDuplicated = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT *" _
                & " FROM M_Notes_MainCategory WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code = '" & sReplaceCode & "' AND " _
                & "      Description <> '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSMaincatDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when a different main category code in the group already has this description.
    ''' </summary>
    Private Function gf_ValidatedNTFSMainCatDescDuplicated(ByRef sCode As String, _
                                     ByRef sDesc As String) As Boolean

        Try

            gf_ValidatedNTFSMainCatDescDuplicated = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT *" _
                & " FROM M_Notes_MainCategory WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code <> '" & sReplaceCode & "' AND " _
                & "      Description = '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSMainCatDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Confirms that the existing sub category key is stored with the given main category key. Both
    ''' values are keys read back from the database by the lookups above. Any error makes the method
    ''' return False, which the caller reports as SubCatNoMatchMainCat rather than as an exception.
    ''' </summary>
    Private Function gf_ValidatedNTFSSubMainData(ByRef sFin_Notes_SubCategory_Code As String, _
                                     ByRef sFin_Notes_MainCategory_Code As String)

        Try

            gf_ValidatedNTFSSubMainData = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet

            sSQL = "SELECT *" _
                & " FROM M_Notes_SubCategory A WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Fin_Notes_SubCategory_Code = '" & sFin_Notes_SubCategory_Code & "'" _
                & " AND       Fin_Notes_MainCategory_Code = '" & sFin_Notes_MainCategory_Code & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSSubMainData = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNTFSSubMainData = False
        End Try
    End Function

    ''' <summary>
    ''' Category type counterpart of gf_ValidatedNTFSSub on M_Notes_CategoryType, returning
    ''' Fin_Notes_CategoryType_Code through the third argument.
    ''' </summary>
    Private Function gf_ValidatedNTFSCatType(ByRef sCode As String, _
                                  ByRef sDesc As String, _
                                  ByRef sFin_Notes_CategoryType_Code As String) As Boolean

        Try

            gf_ValidatedNTFSCatType = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT Fin_Notes_CategoryType_Code" _
                & " FROM M_Notes_CategoryType WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code = '" & sReplaceCode & "'" _
                & " AND Description = '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_CategoryType_Code = .Rows(0).Item("Fin_Notes_CategoryType_Code")
                            gf_ValidatedNTFSCatType = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the group already holds this category type code with a different description.
    ''' </summary>
    Private Function gf_ValidatedNTFSTypeDuplicated(ByRef sCode As String, _
                                         ByRef sDesc As String) As Boolean

        Try

            gf_ValidatedNTFSTypeDuplicated = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT *" _
                & " FROM M_Notes_CategoryType WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code = '" & sReplaceCode & "' AND " _
                & "      Description <> '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSTypeDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when another category type code in the group already has this description.
    ''' </summary>
    Private Function gf_ValidatedNTFSTypeDescDuplicated(ByRef sCode As String, _
                                        ByRef sDesc As String) As Boolean

        Try

            gf_ValidatedNTFSTypeDescDuplicated = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet
            Dim sReplaceCode As String = sCode
            sReplaceCode = sReplaceCode.Replace("'", "''")
            Dim sReplaceDesc As String = sDesc
            sReplaceDesc = sReplaceDesc.Replace("'", "''")
            sSQL = "SELECT *" _
                & " FROM M_Notes_CategoryType WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Code <> '" & sReplaceCode & "' AND " _
                & "      Description = '" & sReplaceDesc & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSTypeDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Confirms that the existing main category key is stored with the given category type key.
    ''' Errors give False, which the caller reports as MainCatNoMatchCatType.
    ''' </summary>
    Private Function gf_ValidatedNTFSMainCatTypeData(ByRef sFin_Notes_MainCategory_Code As String, _
                                     ByRef sFin_Notes_CategoryType_Code As String)

        Try

            gf_ValidatedNTFSMainCatTypeData = False
            Dim sSQL As String = ""
            Dim lDSet As New DataSet

            sSQL = "SELECT *" _
                & " FROM M_Notes_MainCategory WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                & " AND Fin_Notes_MainCategory_Code = '" & sFin_Notes_MainCategory_Code & "'" _
                & " AND       Fin_Notes_CategoryType_Code = '" & sFin_Notes_CategoryType_Code & "'"
            lDSet = clsConnection.gf_ExecuteDataset(sSQL)
            With lDSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSMainCatTypeData = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedNTFSMainCatTypeData = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts each staged category type through Finproc_M_Notes_CategoryTypeInsert and writes an
    ''' audit record before each insert. It stops with False at the first audit or insert failure,
    ''' where a return of 0 counts as failure, so the caller can roll back. After each insert the
    ''' key returned in the output parameter is copied to every staged main category row still
    ''' waiting for it, matched by CategoryTypeCode. Example: staged mains M1 and M2 with type T1
    ''' and key ""; inserting T1 returns 41, so both rows hold 41 before gf_SaveNTFSMainCat reads
    ''' them.
    ''' </summary>
    Private Function gf_SaveNTFSCatType(ByRef dtblNTFSCatType As DataTable, _
                                       ByRef dtblNTFSMainCat As DataTable) As Boolean
        Try
            ' One set of parameter objects serves every row; only their values change inside the
            ' loop.
            Dim sparFin_Notes_CatType_Code As New SqlParameter("@Fin_Notes_CategoryType_Code", SqlDbType.Int)
            Dim sparCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sparDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sparFin_Notes_CatCode As New SqlParameter("@Fin_Notes_CategoryCodeReturn", SqlDbType.Int)
            Dim sparGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sparLoginID As New SqlParameter("@LoginID", SqlDbType.Int)

            Dim strProc As String

            gf_SaveNTFSCatType = True
            Dim intCtr As Integer
            strProc = "Finproc_M_Notes_CategoryTypeInsert"

            ' The new key comes back through this output parameter and is read after each call.
            sparFin_Notes_CatCode.Direction = ParameterDirection.Output
            sparFin_Notes_CatCode.Value = ""
            sparFin_Notes_CatType_Code.Value = 0

            With dtblNTFSCatType
                If .Rows.Count > 0 Then
                    For intCtr = 0 To .Rows.Count - 1
                        sparGroupCode.Value = GroupId
                        ' Code and description come from the staged type row, already trimmed by
                        ' the second pass.
                        sparCode.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("CategoryTypeCode"))
                        sparDesc.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("CategoryType"))
                        sparLoginID.Value = LoginId
                        'Audit Trial
                        If clsExtended.gf_AuditTrialInsert("M_NTFS_CategoryType", "", "", "", sparCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                            ' The audit record names the table and the code. If it fails, the save
                            ' stops before this row's insert runs.
                            gf_SaveNTFSCatType = False
                            Exit Function
                        End If
                        'End Audit Trial
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                      strProc, sparFin_Notes_CatType_Code, sparGroupCode, sparCode, _
                                              sparDesc, sparLoginID, sparFin_Notes_CatCode) = 0 Then
                            ' A return of 0 from gf_ExecuteStoredProcedure is treated as a failed
                            ' insert.
                            gf_SaveNTFSCatType = False
                            Exit Function
                        End If

                        ' A returned key is copied down only when it is not empty.
                        If clsExtended.IsDBStrNull(sparFin_Notes_CatCode.Value) <> "" Then

                            Dim sCatCode As String = CType(sparCode.Value, String)
                            ' Doubling quotes keeps a code that contains an apostrophe valid
                            ' inside the Select filter.
                            sCatCode = sCatCode.Replace("'", "''")

                            If Not dtblNTFSMainCat Is Nothing Then
                                If dtblNTFSMainCat.Rows.Count > 0 Then
                                    Dim dtrow() As DataRow
                                    ' Limiting the match to rows whose key is still "" leaves rows
                                    ' that already point at an existing type unchanged.
                                    dtrow = dtblNTFSMainCat.Select("Fin_Notes_CategoryType_Code = '' AND CategoryTypeCode = '" & sCatCode & "'")
                                    If dtrow.Length > 0 Then
                                        Dim intRow As Integer
                                        For intRow = 0 To dtrow.Length - 1
                                            dtrow(intRow).Item("Fin_Notes_CategoryType_Code") = sparFin_Notes_CatCode.Value
                                        Next
                                    End If
                                End If
                            End If

                        End If
                    Next
                End If
            End With

            Exit Function

        Catch ex As Exception
            ' Exceptions are reported and become False, which makes the caller roll back.
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveNTFSCatType = False
        End Try
    End Function

    ''' <summary>
    ''' The same pattern one level down. Each staged main category is inserted through
    ''' Finproc_M_Notes_MainCategoryInsert with its type key, either existing or filled in by
    ''' gf_SaveNTFSCatType. The returned key is then copied to staged sub category rows whose
    ''' Fin_Notes_MainCategory_Code is still "" and whose MainCategoryCode matches. It must run
    ''' after gf_SaveNTFSCatType and before gf_SaveNTFSSubCat.
    ''' </summary>
    Private Function gf_SaveNTFSMainCat(ByRef dtblNTFSMainCat As DataTable, _
                                       ByRef dtblNTFSSubCat As DataTable) As Boolean
        Try
            Dim sparFin_Notes_MainCat_Code As New SqlParameter("@Fin_Notes_MainCategory_Code", SqlDbType.Int)
            Dim sparCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sparDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sparIsAlternate As New SqlParameter("@IsAlternateText", SqlDbType.Bit)
            Dim sparAlternateText As New SqlParameter("@AlternateText", SqlDbType.NVarChar, 100)
            Dim sparCatTypeCode As New SqlParameter("@Fin_Notes_CategoryType_Code", SqlDbType.NVarChar, 20)
            Dim sparRptBlankColumn As New SqlParameter("@HideRptColumn", SqlDbType.Bit)
            Dim sparFin_Notes_CatCode As New SqlParameter("@Fin_Notes_MainCategoryCodeReturn", SqlDbType.Int)
            Dim sparGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sparLoginID As New SqlParameter("@LoginID", SqlDbType.Int)

            Dim strProc As String

            gf_SaveNTFSMainCat = True
            Dim intCtr As Integer
            strProc = "Finproc_M_Notes_MainCategoryInsert"

            sparFin_Notes_CatCode.Direction = ParameterDirection.Output
            sparFin_Notes_CatCode.Value = ""
            sparFin_Notes_MainCat_Code.Value = 0

            With dtblNTFSMainCat
                If .Rows.Count > 0 Then
                    For intCtr = 0 To .Rows.Count - 1
                        sparGroupCode.Value = GroupId
                        sparCode.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("Code"))
                        sparDesc.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("Description"))

                        ' The staged "Yes"/"No" strings become bits here: exactly "Yes" gives
                        ' True, anything else False.
                        If clsExtended.IsDBStrNull(.Rows(intCtr).Item("IsAlternateText")) = "Yes" Then
                            sparIsAlternate.Value = True
                        Else
                            sparIsAlternate.Value = False
                        End If

                        sparAlternateText.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("AlternateText"))
                        ' Filled either by the second pass with an existing key or by
                        ' gf_SaveNTFSCatType with a key created moments earlier in the same
                        ' transaction.
                        sparCatTypeCode.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("Fin_Notes_CategoryType_Code"))

                        ' RptBlankColumn "Yes", from a Y in the sheet, is sent as @HideRptColumn
                        ' True.
                        If clsExtended.IsDBStrNull(.Rows(intCtr).Item("RptBlankColumn")) = "Yes" Then
                            sparRptBlankColumn.Value = True
                        Else
                            sparRptBlankColumn.Value = False
                        End If

                        sparLoginID.Value = LoginId
                        'Audit Trial
                        If clsExtended.gf_AuditTrialInsert("M_NTFS_MainCategory", "", "", "", sparCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                            ' An audit failure stops the save before the main category's insert,
                            ' and the caller rolls back the types saved earlier.
                            gf_SaveNTFSMainCat = False
                            Exit Function
                        End If
                        'End Audit Trial
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                      strProc, sparFin_Notes_MainCat_Code, sparGroupCode, sparCode, _
                                              sparDesc, sparIsAlternate, sparAlternateText, sparCatTypeCode, _
                                              sparRptBlankColumn, sparLoginID, sparFin_Notes_CatCode) = 0 Then
                            gf_SaveNTFSMainCat = False
                            Exit Function
                        End If
                        ' Copying the key to the sub rows mirrors gf_SaveNTFSCatType. Example: a
                        ' new main category M9 returning key 88 fills every staged sub row with
                        ' MainCategoryCode M9 and an empty key.
                        If clsExtended.IsDBStrNull(sparFin_Notes_CatCode.Value) <> "" Then

                            Dim sMainCatCode As String = CType(sparCode.Value, String)
                            sMainCatCode = sMainCatCode.Replace("'", "''")

                            If Not dtblNTFSSubCat Is Nothing Then
                                If dtblNTFSSubCat.Rows.Count > 0 Then
                                    Dim dtrow() As DataRow
                                    ' The "" condition keeps sub rows that reference an existing
                                    ' main category out of the update.
                                    dtrow = dtblNTFSSubCat.Select("Fin_Notes_MainCategory_Code = '' AND MainCategoryCode = '" & sMainCatCode & "'")
                                    If dtrow.Length > 0 Then
                                        Dim intRow As Integer
                                        For intRow = 0 To dtrow.Length - 1
                                            dtrow(intRow).Item("Fin_Notes_MainCategory_Code") = sparFin_Notes_CatCode.Value
                                        Next
                                    End If
                                End If
                            End If

                        End If
                    Next
                End If
            End With

            Exit Function

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveNTFSMainCat = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts each staged sub category through Finproc_M_Notes_SubCategoryInsert with the main key
    ''' resolved earlier, writing an audit record before each one. Nothing is staged below this
    ''' level, so the returned key is not read. Any failure returns False and the caller rolls back
    ''' all three levels.
    ''' </summary>
    Private Function gf_SaveNTFSSubCat(ByRef dtblNTFSSubCat As DataTable) As Boolean
        Try
            Dim sparFin_Notes_SubCat_Code As New SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            Dim sparCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim sparDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sparIsAlternate As New SqlParameter("@IsAlternateText", SqlDbType.Bit)
            Dim sparAlternateText As New SqlParameter("@AlternateText", SqlDbType.NVarChar, 100)
            Dim sparMainCatCode As New SqlParameter("@Fin_Notes_MainCategory_Code", SqlDbType.NVarChar, 20)
            Dim sparRptBlankColumn As New SqlParameter("@HideRptColumn", SqlDbType.Bit)
            Dim sparFin_Notes_FinNodesSubCatCode As New SqlParameter("@Fin_NTFS_SubCategoryReturn", SqlDbType.Int)
            Dim sparGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sparLoginID As New SqlParameter("@LoginID", SqlDbType.Int)

            Dim strProc As String

            gf_SaveNTFSSubCat = True
            Dim intCtr As Integer
            strProc = "Finproc_M_Notes_SubCategoryInsert"

            sparFin_Notes_FinNodesSubCatCode.Direction = ParameterDirection.Output
            sparFin_Notes_FinNodesSubCatCode.Value = ""
            sparFin_Notes_SubCat_Code.Value = 0

            With dtblNTFSSubCat
                If .Rows.Count > 0 Then
                    For intCtr = 0 To .Rows.Count - 1
                        sparGroupCode.Value = GroupId
                        sparCode.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("Code"))
                        sparDesc.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("Description"))

                        ' Same Yes-to-True conversion as for main categories; any other text is
                        ' sent as False.
                        If clsExtended.IsDBStrNull(.Rows(intCtr).Item("IsAlternateText")) = "Yes" Then
                            sparIsAlternate.Value = True
                        Else
                            sparIsAlternate.Value = False
                        End If

                        sparAlternateText.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("AlternateText"))
                        ' The existing main key, or the key gf_SaveNTFSMainCat just created for
                        ' this row's main category.
                        sparMainCatCode.Value = clsExtended.IsDBStrNull(.Rows(intCtr).Item("Fin_Notes_MainCategory_Code"))

                        If clsExtended.IsDBStrNull(.Rows(intCtr).Item("RptBlankColumn")) = "Yes" Then
                            sparRptBlankColumn.Value = True
                        Else
                            sparRptBlankColumn.Value = False
                        End If

                        sparLoginID.Value = LoginId

                        'Audit Trial
                        If clsExtended.gf_AuditTrialInsert("M_NTFS_SubCategory", "", "", "", sparCode.Value, "", "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                            gf_SaveNTFSSubCat = False
                            Exit Function
                        End If
                        'End Audit Trial

                        If clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                                      strProc, sparFin_Notes_SubCat_Code, sparGroupCode, sparCode, _
                                              sparDesc, sparIsAlternate, sparAlternateText, sparMainCatCode, _
                                              sparRptBlankColumn, sparLoginID, sparFin_Notes_FinNodesSubCatCode) = 0 Then
                            gf_SaveNTFSSubCat = False
                            Exit Function
                        End If

                    Next

                End If
            End With

            Exit Function
        Catch ex As Exception
            ' The exception is reported, and the False result makes gf_ImportNTFSCategory roll
            ' back.
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveNTFSSubCat = False
        End Try
    End Function

#End Region

#Region "Export NTFS Category"
    ''' <summary>
    ''' Writes the group's current sub, main and type records to an .xls file in the chosen folder,
    ''' in the layout of the import template. The file name is either the default built from group,
    ''' year and period or the user's text, and in both cases goes through
    ''' gs_ReplaceFileNameNotAllowSpecialChar. An existing file is replaced only after the user
    ''' answers Yes. The data is loaded into dtExportMain and rendered by gf_ExecuteExcel, then the
    ''' sheet is renamed for import and the export is audited.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, _
                                     ByRef txtFileName As FMerge_TextBox, _
                                     ByRef chkDefaultName As System.Windows.Forms.CheckBox, _
                                     ByRef sFormName As String) As Boolean
        Try
            gf_ExportTemplate = True

            Dim strPath As String
            Dim strRDLCReport As String
            Dim strDataset As String
            Dim strWorksheet As String
            Dim strExcelFileName As String
            Dim strCompany As String
            Dim strTemp As String


            strPath = txtDefaultLoc.Text.Trim


            ' The default name is used when the box is ticked or the name box is blank. A
            ' one-character period gets a leading zero: period "3" gives a name ending in the year
            ' followed by "03", while "11" is kept as it is.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                strTemp = clsData.CurrentPeriod
                If strTemp.Length = 1 Then
                    strTemp = "0" + strTemp
                End If
                strExcelFileName = "NTFSCategory_AutomationTemplate_" + clsData.GroupName + "_" + clsData.CurrentYear + strTemp
            Else
                strExcelFileName = txtFileName.Text.Trim
            End If


            ' Runs before the existence check and the export, and both use strExcelFileName
            ' afterwards.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strExcelFileName)

            ' Only the .xls name in the chosen folder is checked. Any answer other than Yes
            ' cancels with NoOverWriteExcel and returns False.
            If System.IO.File.Exists(strPath & "\" & strExcelFileName & ".xls") = True Then
                Select Case gclsError.gf_DialogResult("OverWriteExcel")
                    Case DialogResult.Yes
                    Case Else
                        gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Information, False)
                        gf_ExportTemplate = False
                        Exit Function
                End Select
            End If

            ' The columns must be rebuilt before the fill, because dtExportMain is a class field
            ' that a second export reuses.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            strCompany = ""
            ' A ReportViewer created in code is passed to gf_ExecuteExcel together with the report
            ' name, the dataset name and the worksheet name.
            Dim rptInstance As New Microsoft.Reporting.WinForms.ReportViewer

            strRDLCReport = "NTFSCategoryAutomation.rdlc"
            strDataset = "DS_Temp_Rpt_QuanliyingSummary"
            strWorksheet = "NTFSAutomation"
            Dim strFS As String = "ABC"
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptInstance, lDSExport, strWorksheet, _
                strDataset, strRDLCReport, strExcelFileName, strFS, strCompany, strPath, "")

            ' Runs once the file exists. It renames the report's sheet to Add_NTFSCategory, so the
            ' file can go straight back into gf_ImportNTFSCategory.
            gf_ChangeWorksheetName(strPath, strExcelFileName)


            ' The export is audited with the form name, folder and file name. An audit failure
            ' returns False even though the file has already been written.
            If clsExtended.gf_AuditTrialInsert(sFormName, strPath, strExcelFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            Dim strError As String = ex.Message
            ' A "file in use" message is replaced by a shorter one saying the Excel file is
            ' already open; every other message is shown as it is.
            If strError.Contains("The process cannot access the file") = True And strError.Contains("because it is being used by another process") = True Then
                strError = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strError, _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Empties dtExportMain and adds its ten string columns again. Without clearing the columns
    ''' first, Columns.Add would throw on a second export because the names already exist. The
    ''' column names equal the internal names the import gives the sheet's columns after the header
    ''' check.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            With dtExportMain
                .Columns.Add("SubCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("SubCategory", System.Type.GetType("System.String"))
                .Columns.Add("SubAlternateText", System.Type.GetType("System.String"))
                .Columns.Add("SubRptBlankColumn", System.Type.GetType("System.String"))

                .Columns.Add("MainCategoryCode", System.Type.GetType("System.String"))
                .Columns.Add("MainCategory", System.Type.GetType("System.String"))
                .Columns.Add("MainAlternateText", System.Type.GetType("System.String"))
                .Columns.Add("MainRptBlankColumn", System.Type.GetType("System.String"))

                .Columns.Add("CategoryTypeCode", System.Type.GetType("System.String"))
                .Columns.Add("CategoryType", System.Type.GetType("System.String"))

            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads one row per sub category of the current group, with its main category and category
    ''' type, and copies it into dtExportMain. The query turns stored values back into sheet form.
    ''' Alternate text appears only when IsAlternateText is 1 and is blank otherwise, and hide flags
    ''' become 'Y' or blank, exactly what the import accepts. The inner joins drop any sub category
    ''' without a matching main category and type, and main categories or types without sub
    ''' categories are not exported.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean

        Try
            gf_InitializeExportDataTable = True

            Dim intRow As Integer
            Dim dsLoad As New DataSet
            Dim sSelectSQL As String = ""

            sSelectSQL = "SELECT A.Code AS SubCategoryCode, A.Description AS SubCategory, " _
                                   & "       CASE WHEN A.IsAlternateText = 1 THEN A.AlternateText ELSE '' END AS SubAlternateText, " _
                                   & "       CASE WHEN A.HideRptColumn = 1 THEN 'Y' ELSE '' END AS SubHideRptColumn, " _
                                   & "       B.Code AS MainCategoryCode, B.Description AS MainCategory, " _
                                   & "       CASE WHEN B.IsAlternateText = 1 THEN B.AlternateText ELSE '' END AS MainAlternateText, " _
                                   & "       CASE WHEN B.HideRptColumn = 1 THEN 'Y' ELSE '' END AS MainHideRptColumn, " _
                                   & "       C.Code AS CategoryTypeCode, C.Description AS CategoryType " _
                                   & "FROM M_Notes_SubCategory A WITH (NOLOCK) " _
                                   & "INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON " _
                                   & "     A.Fin_Notes_MainCategory_Code = B.Fin_Notes_MainCategory_Code " _
                                   & "     INNER JOIN M_Notes_CategoryType C WITH (NOLOCK) ON " _
                                   & "C.Fin_Notes_CategoryType_Code = B.Fin_Notes_CategoryType_Code " _
                                   & "WHERE A.GroupCode = '" & clsData.GroupId & "' " _
                                   & "ORDER BY A.Code, B.Code, C.Code"


            ' Only A.GroupCode is filtered in the query; the main category and type rows are
            ' reached through the key links of the joins.
            dsLoad = clsConnection.gf_ExecuteDataset(sSelectSQL)

            With dsLoad
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim drowNew As DataRow

                            For intRow = 0 To .Rows.Count - 1
                                drowNew = dtExportMain.NewRow
                                drowNew("SubCategoryCode") = .Rows(intRow).Item("SubCategoryCode")
                                drowNew("SubCategory") = .Rows(intRow).Item("SubCategory")
                                drowNew("SubAlternateText") = .Rows(intRow).Item("SubAlternateText")
                                ' The query aliases differ from the table's column names here:
                                ' SubHideRptColumn goes into SubRptBlankColumn, and
                                ' MainHideRptColumn into MainRptBlankColumn below.
                                drowNew("SubRptBlankColumn") = .Rows(intRow).Item("SubHideRptColumn")

                                drowNew("MainCategoryCode") = .Rows(intRow).Item("MainCategoryCode")
                                drowNew("MainCategory") = .Rows(intRow).Item("MainCategory")
                                drowNew("MainAlternateText") = .Rows(intRow).Item("MainAlternateText")
                                drowNew("MainRptBlankColumn") = .Rows(intRow).Item("MainHideRptColumn")

                                drowNew("CategoryTypeCode") = .Rows(intRow).Item("CategoryTypeCode")
                                drowNew("CategoryType") = .Rows(intRow).Item("CategoryType")


                                dtExportMain.Rows.Add(drowNew)
                            Next

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A load failure is reported and stops the export before any file is written.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the exported workbook in a new Excel instance and renames the NTFSCategoryAutomation
    ''' sheet to Add_NTFSCategory. It then colours that sheet's tab, turns gridlines on for every
    ''' sheet and passes C2 to gf_FreezePanel, saves, and closes Excel. Failures reach
    ''' gf_ExportTemplate as the exception rethrown by the catch.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim pExcelApp As New Excel.Application
        Dim pExcelWorkbook As Excel.Workbook
        Dim pExcelWorksheetImport As Excel.Worksheet
        Dim pWorksheet As Excel.Worksheet
        Try
            pExcelWorkbook = pExcelApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' The report writes its sheet under this name. A missing sheet throws, and the catch
            ' then closes Excel and passes the error on.
            pExcelWorksheetImport = DirectCast(pExcelWorkbook.Sheets.Item("NTFSCategoryAutomation"), Excel.Worksheet)
            pExcelWorksheetImport.Name = strAddNTFSCatName
            pExcelWorksheetImport.Tab.ColorIndex = CType(6, Excel.XlColorIndex)


            ' DisplayGridlines belongs to the window and applies to the active sheet, so each
            ' sheet is activated in turn before the flag is set.
            For Each pWorksheet In pExcelWorkbook.Worksheets
                pWorksheet.Activate()
                pExcelApp.ActiveWindow.DisplayGridlines = True
            Next
            ' Leaves the renamed sheet active with A1 selected before the panes are frozen and the
            ' file is saved.
            pExcelWorksheetImport.Select()
            pExcelWorksheetImport.Cells(1, 1).Select()


            Dim strRange As String

            strRange = "C2"
            clsExtended.gf_FreezePanel(strRange, pExcelWorksheetImport, pExcelApp, pExcelWorkbook)

            pExcelWorksheetImport.Select()
            ' Alerts are switched off so that Save does not stop on an Excel prompt in this
            ' unattended instance.
            pExcelApp.DisplayAlerts = False
            pExcelWorkbook.Save()
            clsExtended.gf_KillExcelProcess(pExcelApp, pExcelWorkbook)

        Catch ex As Exception
            ' Any failure while reshaping the template closes Excel and is passed on to the caller.
            pExcelApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(pExcelApp, pExcelWorkbook)
            Throw

        End Try
    End Function

#End Region
    ''' <summary>
    ''' Returns whether the current user group may run the ImpExpNTFSSetupTool process, as decided
    ''' by gf_ValidateAllowProcessForm. The initial True is overwritten by that result, and an
    ''' exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            'ImpExpNTFSSetupTool
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImpExpNTFSSetupTool", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
