' Moves subgroup export exclusion mappings between an Excel workbook and the database for the
' current group. On import, the named worksheet is read and every row is checked twice: first for
' format, then against the database and against rows already accepted. Accepted rows go into three
' working tables: main (one row per exclusion code and description), detail (one row per sheet
' row) and conversion rule. These are saved through the conversion helper, then through stored
' procedures, one transaction per main row. On export, the group's current setup is loaded into
' three class-level tables and rendered to an .xls file through a report viewer. The sheets are
' then renamed so that the first carries the name the import searches for.
Imports Microsoft.Office.Interop
Imports FMergeBusiness
''' <summary>
''' GroupId and intLoginId are used unqualified throughout and scope every lookup, save and audit
''' entry to the current group and user.
''' </summary>
Public Class clsAutomationNTFSSubGroupExportExcl
    Inherits clsData

#Region " Clase Level "
    ''' <summary>
    ''' Helper instances created with the object. pclsAutomationCOA supplies the sheet utilities:
    ''' last-row search, error-sheet removal and export, and the per-cell error logging.
    ''' pclsAutomationNTFSNotesCNVCommon supplies the conversion-rule lookups and the conversion
    ''' save.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    Private pclsAutomationNTFSNotesCNVCommon As New clsAutomationNTFSNotesCNVCommon
    ''' <summary>
    ''' Table-type key passed to gf_BuildDatatable to give the error log its layout; the same log is
    ''' later handed to gf_ExportErrorWorkSheet.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet that cell errors are written to. Any earlier copy is deleted at the
    ''' start of each import, so errors from a previous attempt do not remain.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' Worksheet name shared by import and export. The import accepts only a workbook with a sheet
    ''' of this name, matched in any case, and the export renames its first sheet to it.
    ''' </summary>
    Private strAddNTFSSubGrDataExclName As String = "Add_NTFS_SubGrData_Excl"
#End Region

    ''' <summary>
    ''' Export dataset kept for the life of the object and handed whole to the report renderer.
    ''' Before each export, gf_ClearDatatable empties its three tables and rebuilds their columns,
    ''' then gf_InitializeExportDataTable refills them.
    ''' </summary>
    Private lDSExport As DataSet = New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportCNVRule As DataTable = lDSExport.Tables.Add("dtExportCNVRule")
    Private dtExportTemplate As DataTable = lDSExport.Tables.Add("dtExportTemplate")
    ''' <summary>
    ''' Required overrides with no body. As functions they return the default value, False or
    ''' Nothing; the import and export paths below use their own overloads instead.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    ''' <summary>
    ''' The parameterless form has no body and returns False; the overload below does the actual
    ''' form checks.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Checks the form inputs before an import or export. The folder must be filled in; for an
    ''' export, a file name is also required unless the default-name box is ticked. Stops at the
    ''' first failure and marks that box through the ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, _
                                ByRef chkDefaultName As CheckBox, _
                                ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ' Clearing first removes markers left by an earlier attempt, so only the current
            ' failure is shown.
            ErrorProvider.Clear()
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, _
                    FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' The import reads the whole workbook path from txtDefaultLoc, while the export joins
            ' that folder with a file name, so the name rule applies only to exports.
            If Not blnImport Then
                ' The name is needed only when the default-name box is unticked and the text is
                ' blank; otherwise gf_ExportTemplate builds a name itself.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, _
                            FMergeBusiness.clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception counts as a failed check and is passed to the error handler.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole import for one workbook and returns True only when every step, up to the
    ''' detail save, succeeds. Order matters. The Excel instance is used only to find the sheet,
    ''' count rows and drop the old error sheet; it is closed before the data is read through
    ''' gf_ExcelConnection. Then come the format pass, the lookup pass, the reimport guard, the
    ''' audit entry, the conversion save and finally the main and detail save.
    ''' </summary>
    Public Function gf_ImportNTFSSubGroupExportExcl(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                       ByRef ErrorProvider As ErrorProvider, _
                       ByRef ProgressBar As ProgressBar, _
                       ByRef chkAllowReimport As CheckBox, _
                       ByRef sFormName As String) As Boolean

        ' The Excel instance starts at once, so each early exit before the data load releases it
        ' through gf_KillExcelProcess, and the catch does so again.
        Dim iExcel As New Excel.Application()
        Dim uWorkbook As Excel.Workbook
        Dim uWorksheet As Excel.Worksheet
        Dim blnLoadingOK As Boolean
        Dim blnIsExcelOK As Boolean
        Dim blnSheetFound As Boolean
        Dim dsExclNTFSSubGrDataExclImp As DataSet
        Dim intExcelLastRow As Integer
        Dim strFileName As String
        Dim intCharIndex As Integer
        Dim strActiveFileList As String
        Dim tblErrorLog As DataTable
        Dim dtblNTFSSubGrDataExclMain As DataTable
        Dim dtblNTFSSubGrDataExclDetail As DataTable
        Dim dtblNTFSConversionRule As DataTable
        Dim rows() As DataRow
        Dim rows1() As DataRow
        Dim batchCnt As Integer

        Try
            gf_ImportNTFSSubGroupExportExcl = True
            blnLoadingOK = True

            dsExclNTFSSubGrDataExclImp = New DataSet()
            blnSheetFound = False

            'Set table error type
            tblErrorLog = New DataTable()
            ' The three working tables are local to this call, so nothing from an earlier import
            ' carries over. Pass two fills them and both save steps read them.
            dtblNTFSSubGrDataExclMain = New DataTable()
            dtblNTFSSubGrDataExclDetail = New DataTable()
            dtblNTFSConversionRule = New DataTable()

            strFileName = txtDefaultLoc.Text.Trim
            strActiveFileList = ""
            ' The progress steps add up to 85 (10, 5, 30, 30, 5 and 5) before the final assignment
            ' sets the bar to 100.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' The error log loses its rows and columns and is rebuilt with the error layout, so
            ' both validation passes write into the same shape.
            tblErrorLog.Rows.Clear()
            tblErrorLog.Columns.Clear()
            pclsAutomationCFTranDesc.gf_BuildDatatable(tblErrorLog, strDataTableTypeError)

            'Build Import Datatable
            gf_BuildImportDataTable(dtblNTFSSubGrDataExclMain, dtblNTFSSubGrDataExclDetail, dtblNTFSConversionRule)

            intCharIndex = 0
            ' A path without '.xls' anywhere in it, in any case, gets the extension appended.
            ' 'C:\Exports\Rules' becomes 'C:\Exports\Rules.xls', while 'Rules.XLSX' is left alone
            ' because it already contains '.XLS'.
            intCharIndex = strFileName.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            If intCharIndex = -1 Then
                strFileName = strFileName & ".xls"
            End If

            ' Will not continue while the file is open elsewhere; the helper fills
            ' strActiveFileList with the text shown to the user.
            If clsExtended.gf_ValidateExcelFileIsOpen(strFileName, strActiveFileList) = False Then
                gclsError.gf_ErrorHandler(strActiveFileList, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(iExcel, uWorkbook)
                gf_ImportNTFSSubGroupExportExcl = False
                Exit Function
            End If

            ' Makes this Excel instance ignore requests from other applications while the workbook
            ' is open in it.
            iExcel.IgnoreRemoteRequests = True

            uWorkbook = iExcel.Workbooks.Open(strFileName)

            ' Case-insensitive search for the import sheet. After Exit For, uWorksheet still holds
            ' the matching sheet, which the row count and the error-sheet removal below rely on.
            For Each uWorksheet In uWorkbook.Worksheets
                If uWorksheet.Name.ToLower = strAddNTFSSubGrDataExclName.ToLower Then
                    blnSheetFound = True
                    Exit For
                End If
            Next

            If blnSheetFound = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(iExcel, uWorkbook)
                gf_ImportNTFSSubGroupExportExcl = False
                Exit Function
            End If

            'find out last row from excel
            intExcelLastRow = pclsAutomationCOA.gf_FindLastRow(iExcel, uWorkbook, uWorksheet, strAddNTFSSubGrDataExclName)

            'If total excel row count is zero, showing no data for user.
            If intExcelLastRow = 0 Then
                ' A sheet with no used rows ends the import here, before anything is removed from
                ' the workbook.
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportNTFSSubGroupExportExcl = False
                clsExtended.gf_KillExcelProcess(iExcel, uWorkbook)
                Exit Function
            End If

            'Delete previous error worksheet
            pclsAutomationCOA.gf_DeleteErrorWs(iExcel, uWorkbook, uWorksheet, strFileName, strErrorWsNme)
            ' The interop instance is closed here. From now on the sheet is read through
            ' gf_ExcelConnection, so later exits have no Excel process of their own to release.
            clsExtended.gf_KillExcelProcess(iExcel, uWorkbook)
            ProgressBar.Increment(10)
            Application.DoEvents()

            'required all record will be open including 1st row
            blnIsExcelOK = pclsAutomationCOA.gf_ExcelConnection(strFileName, strAddNTFSSubGrDataExclName & "$", dsExclNTFSSubGrDataExclImp, intExcelLastRow, "J")

            ' gf_ExcelConnection loaded the sheet, named with a trailing '$', bounded by the last
            ' row found above and by column J. Columns A to J are the ten that the header check
            ' and both passes use. When loading fails, this method only returns False, with no
            ' message of its own.
            If blnIsExcelOK Then
                'If Fail Excel Load, it will show error message                    
                If gf_ValidateExcelColumnName(dsExclNTFSSubGrDataExclImp) = False Then
                    ' A header mismatch in any of the ten columns rejects the file as a whole, and
                    ' no cell errors are written for it.
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportNTFSSubGroupExportExcl = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                ' Pass one checks only presence, length and spacing. Its errors are written to a
                ' new error worksheet in the same workbook and the import stops, so pass two never
                ' sees a row with an empty required cell.
                If Not pf_ImportNTFSSubGrDataExclExcelValidation(dsExclNTFSSubGrDataExclImp, tblErrorLog, strAddNTFSSubGrDataExclName) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(strFileName, tblErrorLog, _
                                                                                  strAddNTFSSubGrDataExclName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSSubGroupExportExcl = False
                    Exit Function
                End If

                ProgressBar.Increment(30)
                Application.DoEvents()

                ' Pass one leaves no rows when it succeeds. Clearing again keeps the log empty for
                ' pass two while keeping its columns.
                tblErrorLog.Rows.Clear()

                ' Pass two checks each row against the database and against the rows accepted so
                ' far. It fills the three working tables with accepted rows and reports through
                ' the same error worksheet.
                If Not gf_ValidatedImportNTFSSubGrDataExclExcel(dsExclNTFSSubGrDataExclImp, _
                                                                    tblErrorLog, _
                                                                    dtblNTFSSubGrDataExclMain, _
                                                                    dtblNTFSSubGrDataExclDetail, _
                                                                    dtblNTFSConversionRule, _
                                                                    strAddNTFSSubGrDataExclName) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(strFileName, tblErrorLog, _
                                                                                  strAddNTFSSubGrDataExclName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSSubGroupExportExcl = False
                    Exit Function
                End If

                ProgressBar.Increment(30)
                Application.DoEvents()


                ' Without the overwrite box, any row that matched an existing record blocks the
                ' whole import. A filled Fin_Notes_Export_Excl_Code or Fin_Notes_Conversion_Code
                ' means pass two found that record in the database. For example, three new
                ' exclusions plus one existing conversion rule give a count of 1, so nothing is
                ' saved.
                If Not chkAllowReimport.Checked Then
                    batchCnt = 0
                    rows = dtblNTFSSubGrDataExclMain.Select("Fin_Notes_Export_Excl_Code <> ''")
                    batchCnt = batchCnt + rows.Length
                    rows1 = dtblNTFSConversionRule.Select("Fin_Notes_Conversion_Code <> ''")
                    batchCnt = batchCnt + rows1.Length

                    If batchCnt > 0 Then
                        gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & Chr(13) & Chr(10) & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        gf_ImportNTFSSubGroupExportExcl = False
                        Exit Function
                    End If
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                'Audit Trail Insert
                If Not clsExtended.gf_AuditTrialInsert(sFormName, strFileName, "", "", "", "", "", "", "", "", "", "", "", "", "Import", False, "") Then
                    ' The import audit entry is written before anything is saved; if it fails, the
                    ' import stops with nothing stored.
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportNTFSSubGroupExportExcl = False
                    Exit Function
                End If

                ' Conversion rules are saved first, and the main and detail tables are passed
                ' along with them. Rows built for a conversion rule that pass two did not find
                ' were given an empty Fin_Notes_Conversion_Code. A failure here returns without a
                ' message from this method.
                If Not pclsAutomationNTFSNotesCNVCommon.gf_SaveConversionRecord(dtblNTFSConversionRule, dtblNTFSSubGrDataExclMain, dtblNTFSSubGrDataExclDetail) Then
                    ProgressBar.Value = 0
                    gf_ImportNTFSSubGroupExportExcl = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                Application.DoEvents()

                ' Saves each main row with its details. The save methods report their own errors,
                ' so only the bar is reset here.
                If Not gf_SaveRecord(dtblNTFSSubGrDataExclMain, dtblNTFSSubGrDataExclDetail) Then
                    ProgressBar.Value = 0
                    gf_ImportNTFSSubGroupExportExcl = False
                    Exit Function
                End If

                ProgressBar.Value = 100
                Application.DoEvents()
            Else
                ' Reached when the sheet could not be loaded through the connection helper.
                gf_ImportNTFSSubGroupExportExcl = False
            End If
        Catch ex As Exception
            ' Any exception shows its message and releases the Excel instance again, even if it
            ' was already closed before the data load.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(iExcel, uWorkbook)
            gf_ImportNTFSSubGroupExportExcl = False
        End Try
    End Function
    ''' <summary>
    ''' Gives the three working tables their columns, all typed as text. Fin_Notes_* columns hold
    ''' database keys and are empty for a record not yet stored; Code and Description hold the sheet
    ''' text. The detail table adds sub-category and sub-transaction keys and gets one row per
    ''' accepted sheet row. The main table keeps one row per exclusion code and description.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSSubGrDataExclMain As DataTable, _
                                        ByRef dtblNTFSSubGrDataExclDetail As DataTable, _
                                        ByRef dtblNTFSConversionRule As DataTable)

        With dtblNTFSSubGrDataExclMain
            .Columns.Add("Fin_Notes_Export_Excl_Code", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(System.String))
            .Columns.Add("ConversionCode", GetType(System.String))
            .Columns.Add("ConversionDesc", GetType(System.String))
            .Columns.Add("Fin_Notes_Code", GetType(System.String))
        End With

        With dtblNTFSSubGrDataExclDetail
            .Columns.Add("Fin_Notes_Export_Excl_Code", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(System.String))
            .Columns.Add("ConversionCode", GetType(System.String))
            .Columns.Add("ConversionDesc", GetType(System.String))
            .Columns.Add("Fin_Notes_Code", GetType(System.String))
            .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
            .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
        End With

        ' One row per distinct conversion code and description in the sheet, with the database key
        ' when the rule already exists.
        With dtblNTFSConversionRule
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
        End With
    End Sub

    ''' <summary>
    ''' Checks that the first ten columns carry the expected captions, compared in lower case. Each
    ''' matching column is renamed to the internal name the passes and tables use, e.g. 'conversion
    ''' rule code' to ConversionCode. All ten are checked even after a mismatch. A table with no
    ''' rows, or no table at all, returns True unchanged.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Position is fixed: the caption must sit in exactly this column, so a
                            ' sheet with the same headers in another order fails.
                            If Not .Columns(0).Caption.ToString.ToLower = "ntfs subgroup export exclusion code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = "Code"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "ntfs subgroup export exclusion description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If

                            If Not .Columns(2).Caption.ToString.ToLower = "conversion rule code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "ConversionCode"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "conversion rule description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "ConversionDesc"
                            End If

                            If Not .Columns(4).Caption.ToString.ToLower = "ntfs template code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "TemplateCode"
                            End If

                            If Not .Columns(5).Caption.ToString.ToLower = "ntfs template description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "Template"
                            End If

                            If Not .Columns(6).Caption.ToString.ToLower = "ntfs sub category code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = "SubCategoryCode"
                            End If

                            If Not .Columns(7).Caption.ToString.ToLower = "ntfs sub category description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = "SubCategory"
                            End If

                            If Not .Columns(8).Caption.ToString.ToLower = "ntfs sub transaction code" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = "SubTransactionCode"
                            End If

                            If Not .Columns(9).Caption.ToString.ToLower = "ntfs sub transaction description" Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = "SubTransaction"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Covers a table with fewer than ten columns and any other error, without a message;
            ' the caller shows the invalid-file message.
            gf_ValidateExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Pass one logs one error per broken rule, with the column letter and the row index plus one.
    ''' Checks run by column group: A-B, C-D, E-F, G-H, I-J. A row stops at the first group that has
    ''' an error, so a row missing both its code and its conversion rule reports only column A.
    ''' Every row is checked before the method returns.
    ''' </summary>
    Private Function pf_ImportNTFSSubGrDataExclExcelValidation(ByRef lExcelDataset As DataSet, _
                                                ByRef tblErrorLog As DataTable, _
                                                ByRef sOriWorksheetName As String) As Boolean
        Dim i As Integer
        Try
            pf_ImportNTFSSubGrDataExclExcelValidation = True
            Dim blnCheck As Boolean

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty sheet is reported here as no data; a dataset with no table at
                        ' all returns True.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportNTFSSubGrDataExclExcelValidation = False
                            Exit Function
                        End If

                        For i = 0 To .Rows.Count - 1
                            ' blnCheck is kept per row, while the overall result stays False once
                            ' any row fails.
                            blnCheck = True


                            'Validate NTFS Subgroup Export Exclusion Code
                            If clsExtended.IsDBStrNull(.Rows(i)("Code")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(i + 1), enumCOAValidation.IsMissing, "NTFS Subgroup Export Exclusion Code", sOriWorksheetName, "")
                                pf_ImportNTFSSubGrDataExclExcelValidation = False
                                blnCheck = False
                            End If

                            ' The length and space rules apply only to a filled code, and both can
                            ' fire on one cell. 'EXCL 0001' is nine characters and contains a
                            ' space, so it logs both the eight-character limit and the space
                            ' error.
                            If clsExtended.IsDBStrNull(.Rows(i)("Code")) <> "" Then
                                If clsExtended.IsDBStrNull(.Rows(i)("Code")).Length > 8 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(i + 1), enumCOAValidation.MaxNoFigures, "eight (8)", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                    blnCheck = False
                                End If

                                If clsExtended.IsDBStrNull(.Rows(i)("Code")).Length > 0 Then
                                    If .Rows(i).Item("Code").ToString.Contains(" ") Then
                                        ' Error type 9 is passed with a ready-made message from
                                        ' the error resources instead of an enumCOAValidation
                                        ' value.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(i + 1), 9, clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                        pf_ImportNTFSSubGrDataExclExcelValidation = False
                                        blnCheck = False
                                    End If
                                End If
                            End If
                            'End: Validate NTFS Subgroup Export Exclusion Code


                            'Validate NTFS Subgroup Export Exclusion Description
                            If clsExtended.IsDBStrNull(.Rows(i)("Description")).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(i + 1), enumCOAValidation.IsMissing, "NTFS Subgroup Export Exclusion Description", sOriWorksheetName, "")
                                pf_ImportNTFSSubGrDataExclExcelValidation = False
                                blnCheck = False
                            End If


                            ' Descriptions may contain inner spaces but no space at either end,
                            ' and at most 100 characters. ' Cash at bank' fails the leading check
                            ' and 'Cash at bank ' fails the trailing one; a description with
                            ' spaces at both ends logs two errors.
                            If clsExtended.IsDBStrNull(.Rows(i)("Description")) <> "" Then
                                If clsExtended.IsDBStrNull(.Rows(i)("Description")).Length > 100 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(i + 1), enumCOAValidation.MaxNoFigures, "hundred (100)", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                    blnCheck = False
                                End If

                                'Check leading/trailing space
                                If clsExtended.IsDBStrNull(.Rows(i)("Description")).Length > 0 Then
                                    ' The first and last characters are taken from the raw cell
                                    ' text.
                                    Dim SpChar As String = .Rows(i)("Description").ToString.Substring(0, 1)
                                    If SpChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(i + 1), enumCOAValidation.DectectSpacePrefix, "NTFS Subgroup Export Exclusion Description", sOriWorksheetName, "")
                                        pf_ImportNTFSSubGrDataExclExcelValidation = False
                                        blnCheck = False
                                    End If

                                    SpChar = .Rows(i)("Description").ToString.Substring(.Rows(i)("Description").ToString.Length - 1, 1)
                                    If SpChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(i + 1), enumCOAValidation.DectectSpacePostfix, "NTFS Subgroup Export Exclusion Description", sOriWorksheetName, "")
                                        pf_ImportNTFSSubGrDataExclExcelValidation = False
                                        blnCheck = False
                                    End If
                                End If
                                'End: Check leading/trailing space
                            End If
                            'End: Validate NTFS Subgroup Export Exclusion Description

                            If blnCheck Then
                                'Validate Conversion Rule Code
                                If clsExtended.IsDBStrNull(.Rows(i)("ConversionCode")).Length = 0 Then
                                    ' Columns C and D follow the same code and description rules
                                    ' as A and B, checked only when A and B passed.
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(i + 1), enumCOAValidation.IsMissing, "Conversion Rule Code", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                    blnCheck = False
                                End If


                                If clsExtended.IsDBStrNull(.Rows(i)("ConversionCode")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(i)("ConversionCode")).Length > 8 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(i + 1), enumCOAValidation.MaxNoFigures, "eight (8)", sOriWorksheetName, "")
                                        pf_ImportNTFSSubGrDataExclExcelValidation = False
                                        blnCheck = False
                                    End If

                                    If clsExtended.IsDBStrNull(.Rows(i)("ConversionCode")).Length > 0 Then
                                        If .Rows(i).Item("ConversionCode").ToString.Contains(" ") Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(i + 1), 9, clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                            pf_ImportNTFSSubGrDataExclExcelValidation = False
                                            blnCheck = False
                                        End If
                                    End If
                                End If
                                'End: Validate Conversion Rule Code

                                'Validate Conversion Rule Description
                                If clsExtended.IsDBStrNull(.Rows(i)("ConversionDesc")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CStr(i + 1), enumCOAValidation.IsMissing, "Conversion Rule Description", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                    blnCheck = False
                                End If


                                If clsExtended.IsDBStrNull(.Rows(i)("ConversionDesc")) <> "" Then
                                    If clsExtended.IsDBStrNull(.Rows(i)("ConversionDesc")).Length > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CStr(i + 1), enumCOAValidation.MaxNoFigures, "hundred (100)", sOriWorksheetName, "")
                                        pf_ImportNTFSSubGrDataExclExcelValidation = False
                                        blnCheck = False
                                    End If

                                    'Check leading/trailing space
                                    If clsExtended.IsDBStrNull(.Rows(i)("ConversionDesc")).Length > 0 Then
                                        Dim SpChar As String = .Rows(i)("ConversionDesc").ToString.Substring(0, 1)
                                        If SpChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CStr(i + 1), enumCOAValidation.DectectSpacePrefix, "Conversion Rule Description", sOriWorksheetName, "")
                                            pf_ImportNTFSSubGrDataExclExcelValidation = False
                                            blnCheck = False
                                        End If

                                        SpChar = .Rows(i)("ConversionDesc").ToString.Substring(.Rows(i)("ConversionDesc").ToString.Length - 1, 1)
                                        If SpChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CStr(i + 1), enumCOAValidation.DectectSpacePostfix, "Conversion Rule Description", sOriWorksheetName, "")
                                            pf_ImportNTFSSubGrDataExclExcelValidation = False
                                            blnCheck = False
                                        End If
                                    End If
                                    'End: Check leading/trailing space
                                End If
                                'End: Validate Conversion Rule Description
                            End If

                            ' Template, sub-category and sub-transaction columns are only checked
                            ' for presence here; pass two checks that each code and description
                            ' pair exists.
                            If blnCheck Then
                                'Validate NTFS Template code
                                If clsExtended.IsDBStrNull(.Rows(i)("TemplateCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(i + 1), enumCOAValidation.IsMissing, "NTFS Template Code", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                    blnCheck = False
                                End If


                                'Validate NTFS Template Description
                                If clsExtended.IsDBStrNull(.Rows(i)("Template")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CStr(i + 1), enumCOAValidation.IsMissing, "NTFS Template Description", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                    blnCheck = False
                                End If
                                'End: Validate NTFS Template code
                            End If

                            If blnCheck Then
                                'Validate NTFS Sub Category Code
                                If clsExtended.IsDBStrNull(.Rows(i)("SubCategoryCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CStr(i + 1), enumCOAValidation.IsMissing, "NTFS Sub Category Code", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                    blnCheck = False
                                End If


                                'Validate NTFS Sub Category Description
                                If clsExtended.IsDBStrNull(.Rows(i)("SubCategory")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", CStr(i + 1), enumCOAValidation.IsMissing, "NTFS Sub Category Description", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                    blnCheck = False
                                End If
                                'End: Validate NTFS Sub Category Code
                            End If

                            ' This last group does not clear blnCheck, since no later group
                            ' depends on it.
                            If blnCheck Then
                                'Validate NTFS Sub Transaction Code
                                If clsExtended.IsDBStrNull(.Rows(i)("SubTransactionCode")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(i + 1), enumCOAValidation.IsMissing, "NTFS Sub Transaction Code", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                End If

                                'Validate NTFS Sub Transaction Description
                                If clsExtended.IsDBStrNull(.Rows(i)("SubTransaction")).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "J", CStr(i + 1), enumCOAValidation.IsMissing, "NTFS Sub Transaction Description", sOriWorksheetName, "")
                                    pf_ImportNTFSSubGrDataExclExcelValidation = False
                                End If
                                'End: Validate NTFS Sub Transaction Code
                            End If
                        Next
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception marks the pass as failed without logging a cell error or showing a
            ' message.
            pf_ImportNTFSSubGrDataExclExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Pass two resolves each row's code and description pairs to database keys, rejects conflicts
    ''' with the database and with earlier accepted rows, and appends the row to the working tables.
    ''' The checks form a fixed chain, and a row's first failure ends its checks. So each row logs
    ''' one error, or one set of cells for the redundancy and duplicate cases. Failed rows are not
    ''' added, so later rows are compared only with accepted ones.
    ''' </summary>
    Private Function gf_ValidatedImportNTFSSubGrDataExclExcel(ByRef lExcelDataset As DataSet, _
                                                ByRef tblErrorLog As DataTable, _
                                                ByRef dtblNTFSSubGrDataExclMain As DataTable, _
                                                ByRef dtblNTFSSubGrDataExclDetail As DataTable, _
                                                ByRef dtblNTFSConversionRule As DataTable, _
                                                ByRef sOriWorksheetName As String) As Boolean
        Dim iCnt As Integer
        Try
            gf_ValidatedImportNTFSSubGrDataExclExcel = True
            Dim blnCheck As Boolean
            Dim sDataExclExpCode As String
            Dim sConversionRuleCode As String
            Dim sTemplateCode As String
            Dim sSubCategoryCode As String
            Dim sSubTranxCode As String
            Dim sConversionCode As String
            Dim sConversionDesc As String
            Dim sDescription As String
            Dim rows() As DataRow
            Dim sCode As String
            Dim rows1() As DataRow
            Dim rows2() As DataRow
            Dim rows3() As DataRow
            Dim rows4() As DataRow
            Dim rows7() As DataRow
            Dim sCodeNew As String
            Dim sDescriptionNew As String
            Dim sConversionRuleCodeNew As String
            Dim sConversionDescNew As String
            Dim drNewRowNTFSConversionRule As DataRow
            Dim sCodeConv As String
            Dim sDescriptionConv As String
            Dim drNewRowNTFSSubGrDataExclDetail As DataRow
            Dim sCodeMain As String
            Dim sDescriptionMain As String
            Dim rows8() As DataRow
            Dim drNewRowNTFSSubGrDataExclMain As DataRow

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                blnCheck = True

                                ' Keys are reset for each row. A key still empty after its lookup
                                ' means the record is new, and the conflict checks run only in
                                ' that case.
                                sDataExclExpCode = ""
                                sConversionRuleCode = ""
                                sTemplateCode = ""
                                sSubCategoryCode = ""
                                sSubTranxCode = ""

                                'NTFS Subgroup Export Exclusion
                                gf_ValidatedNTFSGrpExcl(Trim(.Rows(iCnt)("Code")), Trim(.Rows(iCnt)("Description")), sDataExclExpCode)
                                ' Trim is applied to the raw cells, which pass one has already
                                ' required to be filled in every column read here. An exact code
                                ' and description match fills sDataExclExpCode and skips the
                                ' conflict checks that follow.
                                If sDataExclExpCode = "" Then
                                    ' A new exclusion whose code already exists in the group with
                                    ' another description is rejected on column A. For example,
                                    ' 'EX1' with 'Bank' when the database holds 'EX1' with 'Cash'.
                                    If gf_ValidatedNTFSGrpExclDuplicated(Trim(.Rows(iCnt)("Code")), Trim(.Rows(iCnt)("Description"))) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(iCnt + 1), enumCOAValidation.UPDATEPROCESS, "NTFS Subgroup Export Exclusion", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                        blnCheck = False
                                    End If
                                End If


                                If blnCheck Then
                                    'check duplicate NTFS Subgroup Export Exclusion Code with diff desc
                                    If sDataExclExpCode = "" Then
                                        ' The reverse case, where another code already uses this
                                        ' description, is rejected on column B.
                                        If gf_ValidatedNTFSGrpExclDescDuplicated(Trim(.Rows(iCnt)("Code")), Trim(.Rows(iCnt)("Description"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(iCnt + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "NTFS Subgroup Export Exclusion", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                            blnCheck = False
                                        End If
                                    End If
                                End If

                                If blnCheck Then
                                    'Check duplicate record on Excel for NTFS Subgroup Export Exclusion
                                    If sDataExclExpCode = "" Then
                                        ' Within the sheet, accepted detail rows are searched for
                                        ' the same code with another description. Single quotes
                                        ' are doubled so the text fits inside the quoted literals
                                        ' of the Select filter. Example: row 1 'EX1'/'Cash'
                                        ' followed by row 2 'EX1'/'Bank' rejects row 2.
                                        If dtblNTFSSubGrDataExclDetail.Rows.Count > 0 Then 'duplicate on excel
                                            sCodeMain = Trim(.Rows(iCnt)("Code"))
                                            sCodeMain = sCodeMain.Replace("'", "''")
                                            sDescriptionMain = Trim(.Rows(iCnt)("Description"))
                                            sDescriptionMain = sDescriptionMain.Replace("'", "''")
                                            rows = dtblNTFSSubGrDataExclDetail.Select("Code = '" & sCodeMain & "' AND Description <> '" & sDescriptionMain & "'")

                                            If rows.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CStr(iCnt + 1), enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "NTFS Subgroup Export Exclusion", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                                blnCheck = False
                                            End If
                                        End If
                                    End If
                                    'End: Check duplicate record on Excel for NTFS Subgroup Export Exclusion
                                End If

                                If blnCheck Then
                                    'Duplicate description on excel
                                    If sDataExclExpCode = "" Then
                                        ' The same description under another code among accepted
                                        ' rows is rejected on column B.
                                        If dtblNTFSSubGrDataExclDetail.Rows.Count > 0 Then
                                            sCodeMain = Trim(.Rows(iCnt)("Code"))
                                            sCodeMain = sCodeMain.Replace("'", "''")
                                            sDescriptionMain = Trim(.Rows(iCnt)("Description"))
                                            sDescriptionMain = sDescriptionMain.Replace("'", "''")

                                            rows = dtblNTFSSubGrDataExclDetail.Select("Code <> '" & sCodeMain & "' AND Description = '" & sDescriptionMain & "'")

                                            If rows.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CStr(iCnt + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "NTFS Subgroup Export Exclusion", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                                blnCheck = False
                                            End If
                                        End If
                                    End If
                                End If


                                If blnCheck Then

                                    ' Conversion rules go through the same four checks, using the
                                    ' shared helpers and dtblNTFSConversionRule, and are reported
                                    ' on columns C and D. An empty sConversionRuleCode after this
                                    ' call is treated as a new rule.
                                    pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversion(Trim(.Rows(iCnt)("ConversionCode")), Trim(.Rows(iCnt)("ConversionDesc")), sConversionRuleCode)
                                    If sConversionRuleCode = "" Then
                                        If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDuplicated(Trim(.Rows(iCnt)("ConversionCode")), Trim(.Rows(iCnt)("ConversionDesc"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(iCnt + 1), enumCOAValidation.UPDATEPROCESS, "Conversion Rule Setup", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                            blnCheck = False
                                        End If
                                    End If
                                End If


                                If blnCheck Then
                                    'check duplicate Conversion Rule Code with diff desc
                                    If sConversionRuleCode = "" Then
                                        If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDescDuplicated(Trim(.Rows(iCnt)("ConversionCode")), Trim(.Rows(iCnt)("ConversionDesc"))) Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CStr(iCnt + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, "Conversion Rule Setup", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                            blnCheck = False
                                        End If
                                    End If
                                End If

                                If blnCheck Then
                                    'check if conversion code exist in conversion table,give error
                                    If sConversionRuleCode = "" Then
                                        ' Accepted rules are searched by code with another
                                        ' description (column C), then by description with another
                                        ' code (column D).
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then
                                            sCodeConv = Trim(.Rows(iCnt)("ConversionCode"))
                                            sCodeConv = sCodeConv.Replace("'", "''")
                                            sDescriptionConv = Trim(.Rows(iCnt)("ConversionDesc"))
                                            sDescriptionConv = sDescriptionConv.Replace("'", "''")
                                            rows1 = dtblNTFSConversionRule.Select("Code = '" & sCodeConv & "' AND Description <> '" & sDescriptionConv & "'")

                                            If rows1.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(iCnt + 1), enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, "Conversion Rule Setup", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                                blnCheck = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnCheck Then
                                    'check if conversion description exist in conversion table,give error
                                    If sConversionRuleCode = "" Then
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then
                                            sCodeConv = Trim(.Rows(iCnt)("ConversionCode"))
                                            sCodeConv = sCodeConv.Replace("'", "''")
                                            sDescriptionConv = Trim(.Rows(iCnt)("ConversionDesc"))
                                            sDescriptionConv = sDescriptionConv.Replace("'", "''")
                                            rows7 = dtblNTFSConversionRule.Select("Code <> '" & sCodeConv & "' AND Description = '" & sDescriptionConv & "'")

                                            If rows7.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CStr(iCnt + 1), enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, "Conversion Rule Setup", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                                blnCheck = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' The template must already exist with this exact code and
                                ' description. Its key in sTemplateCode is used by every later
                                ' check and stored on the detail and main rows.
                                If blnCheck Then
                                    'NTFS Template
                                    If Not gf_ValidatedNTFSTemplate(Trim(.Rows(iCnt)("TemplateCode")), Trim(.Rows(iCnt)("Template")), sTemplateCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(iCnt + 1), enumCOAValidation.RECORD_NOT_FOUND, "NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                        blnCheck = False
                                    End If
                                End If


                                ' If another database exclusion already pairs this conversion rule
                                ' with this template, the row is redundant; both the conversion
                                ' cell C and the template cell E are marked.
                                If blnCheck Then
                                    'check NTFS Template & Notes conversion
                                    If gf_ValidatedExclConversionNotes(Trim(.Rows(iCnt)("ConversionCode")), Trim(.Rows(iCnt)("ConversionDesc")), sTemplateCode, sDataExclExpCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(iCnt + 1), enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(iCnt + 1), enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                        blnCheck = False
                                    End If
                                End If

                                'validate duplicate on Excel for Template Conversion Map
                                If blnCheck Then
                                    ' The same redundancy within the sheet: an accepted main row
                                    ' with a different code and a different description but the
                                    ' same conversion rule and template. Example: 'EX1'/'Cash'
                                    ' with rule 'CR1' on template T, then 'EX2'/'Bank' with 'CR1'
                                    ' on T, rejects the second row. The template key goes into the
                                    ' filter as read from the database.
                                    If dtblNTFSSubGrDataExclMain.Rows.Count > 0 Then 'duplicate on excel
                                        sCode = Trim(.Rows(iCnt)("Code"))
                                        sCode = sCode.Replace("'", "''")
                                        sDescription = Trim(.Rows(iCnt)("Description"))
                                        sDescription = sDescription.Replace("'", "''")
                                        sConversionCode = Trim(.Rows(iCnt)("ConversionCode"))
                                        sConversionCode = sConversionCode.Replace("'", "''")
                                        sConversionDesc = Trim(.Rows(iCnt)("ConversionDesc"))
                                        sConversionDesc = sConversionDesc.Replace("'", "''")

                                        rows2 = dtblNTFSSubGrDataExclMain.Select("Code <> '" & sCode & "' AND Description <> '" & sDescription & "' AND ConversionCode = '" & sConversionCode & "' AND ConversionDesc = '" & sConversionDesc & "' AND Fin_Notes_Code = '" & sTemplateCode & "'")

                                        If rows2.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(iCnt + 1), enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(iCnt + 1), enumCOAValidation.ResourceErrorMessage, "RedundantTemplateConversion", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                            blnCheck = False
                                        End If
                                    End If
                                End If

                                ' The sub-category must exist by code and description and must
                                ' then be set up on the chosen template. The same two steps follow
                                ' for the sub-transaction on column I.
                                If blnCheck Then

                                    'NTFS Sub Category
                                    If Not gf_ValidatedNTFSSubCat(Trim(.Rows(iCnt)("SubCategoryCode")), Trim(.Rows(iCnt)("SubCategory")), sSubCategoryCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CStr(iCnt + 1), enumCOAValidation.RECORD_NOT_FOUND, "NTFS Sub Category", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                        blnCheck = False
                                    End If
                                End If

                                If blnCheck Then
                                    'Check user define of sub category for the notes
                                    If Not gf_ValidatedNTFSSubCatTemplate(sTemplateCode, sSubCategoryCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CStr(iCnt + 1), 9, "You didn't define this NTFS Sub Category on selected NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                        blnCheck = False
                                    End If
                                    'End: Check user define of sub category for the notes
                                End If

                                If blnCheck Then
                                    'NTFS Subtransaction
                                    If Not gf_ValidatedNTFSSubTranx(Trim(.Rows(iCnt)("SubTransactionCode")), Trim(.Rows(iCnt)("SubTransaction")), sSubTranxCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(iCnt + 1), enumCOAValidation.RECORD_NOT_FOUND, "NTFS Sub Transaction", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                        blnCheck = False
                                    End If
                                End If


                                If blnCheck Then
                                    'Check user define sub tranx for the notes
                                    If Not gf_ValidatedNTFSSubTranxTemplate(sTemplateCode, sSubTranxCode) Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(iCnt + 1), 9, "You didn't define this NTFS Sub Transaction on selected NTFS Template", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                        blnCheck = False
                                    End If
                                End If


                                'validate duplicate on Excel for NTFS Subgroup Export Exclusion Detail
                                If blnCheck Then
                                    If dtblNTFSSubGrDataExclDetail.Rows.Count > 0 Then 'dulicate on excel
                                        sConversionRuleCodeNew = Trim(.Rows(iCnt)("ConversionCode"))
                                        sConversionRuleCodeNew = sConversionRuleCodeNew.Replace("'", "''")

                                        sConversionDescNew = Trim(.Rows(iCnt)("ConversionDesc"))
                                        sConversionDescNew = sConversionDescNew.Replace("'", "''")

                                        rows3 = dtblNTFSSubGrDataExclDetail.Select("ConversionCode = '" & sConversionRuleCodeNew & "' AND ConversionDesc = '" & sConversionDescNew & "' AND Fin_Notes_Code = '" & sTemplateCode & "' AND Fin_Notes_SubCategory_Code = '" & sSubCategoryCode & "' AND Fin_Notes_SubTranx_Code = '" & sSubTranxCode & "'")

                                        If rows3.Length > 0 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CStr(iCnt + 1), 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CStr(iCnt + 1), 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CStr(iCnt + 1), 9, "Duplicate record detected", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "I", CStr(iCnt + 1), 9, "Duplicate record detected", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSSubGrDataExclExcel = False
                                            blnCheck = False
                                        End If
                                    End If
                                End If


                                ' From here the row is accepted. The conversion rule is added once
                                ' per code and description, carrying its key, or an empty string
                                ' when pass two did not find it.
                                If blnCheck Then
                                    'If New Insert Conversion Rule Code
                                    sCodeNew = Trim(.Rows(iCnt)("ConversionCode"))
                                    sCodeNew = sCodeNew.Replace("'", "''")

                                    sDescriptionNew = Trim(.Rows(iCnt)("ConversionDesc"))
                                    sDescriptionNew = sDescriptionNew.Replace("'", "''")

                                    rows4 = dtblNTFSConversionRule.Select("Code = '" & sCodeNew & "' AND Description = '" & sDescriptionNew & "'")

                                    If rows4.Length = 0 Then
                                        drNewRowNTFSConversionRule = dtblNTFSConversionRule.NewRow()
                                        drNewRowNTFSConversionRule("Fin_Notes_Conversion_Code") = sConversionRuleCode
                                        drNewRowNTFSConversionRule("Code") = Trim(.Rows(iCnt)("ConversionCode"))
                                        drNewRowNTFSConversionRule("Description") = Trim(.Rows(iCnt)("ConversionDesc"))
                                        dtblNTFSConversionRule.Rows.Add(drNewRowNTFSConversionRule)

                                    End If
                                    'End: If New Insert Conversion Rule Code


                                    'Insert NTFS Subgroup Export Exclusion Detail
                                    drNewRowNTFSSubGrDataExclDetail = dtblNTFSSubGrDataExclDetail.NewRow()
                                    ' Every accepted row adds one detail, carrying the exclusion
                                    ' key found above, or an empty string for a new exclusion. The
                                    ' detail save later writes the new key into rows that lack
                                    ' one.
                                    drNewRowNTFSSubGrDataExclDetail("Fin_Notes_Export_Excl_Code") = sDataExclExpCode
                                    drNewRowNTFSSubGrDataExclDetail("Code") = Trim(.Rows(iCnt)("Code"))
                                    drNewRowNTFSSubGrDataExclDetail("Description") = Trim(.Rows(iCnt)("Description"))
                                    drNewRowNTFSSubGrDataExclDetail("Fin_Notes_Conversion_Code") = sConversionRuleCode
                                    drNewRowNTFSSubGrDataExclDetail("ConversionCode") = Trim(.Rows(iCnt)("ConversionCode"))
                                    drNewRowNTFSSubGrDataExclDetail("ConversionDesc") = Trim(.Rows(iCnt)("ConversionDesc"))
                                    drNewRowNTFSSubGrDataExclDetail("Fin_Notes_Code") = sTemplateCode
                                    drNewRowNTFSSubGrDataExclDetail("Fin_Notes_SubCategory_Code") = sSubCategoryCode
                                    drNewRowNTFSSubGrDataExclDetail("Fin_Notes_SubTranx_Code") = sSubTranxCode
                                    dtblNTFSSubGrDataExclDetail.Rows.Add(drNewRowNTFSSubGrDataExclDetail)

                                    'If new insert NTFS Subgroup Export Exclusion Main
                                    sCodeMain = Trim(.Rows(iCnt)("Code"))
                                    sCodeMain = sCodeMain.Replace("'", "''")

                                    sDescriptionMain = Trim(.Rows(iCnt)("Description"))
                                    sDescriptionMain = sDescriptionMain.Replace("'", "''")

                                    ' The main table keeps one row per exclusion code and
                                    ' description. A second sheet row for 'EX1'/'Cash' with
                                    ' another sub-category adds only a detail, and the main row
                                    ' keeps the conversion rule and template of the first such
                                    ' row.
                                    rows8 = dtblNTFSSubGrDataExclMain.Select("Code = '" & sCodeMain & "' AND Description = '" & sDescriptionMain & "'")

                                    If rows8.Length = 0 Then
                                        drNewRowNTFSSubGrDataExclMain = dtblNTFSSubGrDataExclMain.NewRow()
                                        drNewRowNTFSSubGrDataExclMain("Fin_Notes_Export_Excl_Code") = sDataExclExpCode
                                        drNewRowNTFSSubGrDataExclMain("Code") = Trim(.Rows(iCnt)("Code"))
                                        drNewRowNTFSSubGrDataExclMain("Description") = Trim(.Rows(iCnt)("Description"))
                                        drNewRowNTFSSubGrDataExclMain("Fin_Notes_Conversion_Code") = sConversionRuleCode
                                        drNewRowNTFSSubGrDataExclMain("ConversionCode") = Trim(.Rows(iCnt)("ConversionCode"))
                                        drNewRowNTFSSubGrDataExclMain("ConversionDesc") = Trim(.Rows(iCnt)("ConversionDesc"))
                                        drNewRowNTFSSubGrDataExclMain("Fin_Notes_Code") = sTemplateCode
                                        dtblNTFSSubGrDataExclMain.Rows.Add(drNewRowNTFSSubGrDataExclMain)
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Exceptions rethrown by the exclusion lookups land here; they are reported and end
            ' the pass with False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportNTFSSubGrDataExclExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True and sets sFin_Notes_Export_Excl_Code when this group already has an exclusion
    ''' with exactly this code and description. When there is no match, it returns False and
    ''' leaves the output untouched; an error is passed on to the caller.
    ''' </summary>
    Private Function gf_ValidatedNTFSGrpExcl(ByRef sCode As String, ByRef sDesc As String, _
                                          ByRef sFin_Notes_Export_Excl_Code As String) As Boolean
        Try
            gf_ValidatedNTFSGrpExcl = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet
            Dim sTmpCode As String
            Dim sTmpDesc As String

            ' Single quotes are doubled so the text fits inside the quoted SQL literals, and the
            ' match is limited to the current group.
            sTmpCode = sCode
            sTmpCode = sTmpCode.Replace("'", "''")
            sTmpDesc = sDesc
            sTmpDesc = sTmpDesc.Replace("'", "''")

            sSQLwhere = "SELECT Fin_Notes_Export_Excl_Code FROM M_NotesV2_SubGroupExport_Excl_Main WITH (NOLOCK) " & _
                                      "WHERE GroupCode = '" & GroupId & "' " & _
                                      "AND Code = '" & sTmpCode & "' " & _
                                      "AND Description = '" & sTmpDesc & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row's key is used.
                            sFin_Notes_Export_Excl_Code = .Rows(0).Item("Fin_Notes_Export_Excl_Code")
                            gf_ValidatedNTFSGrpExcl = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' Rethrown so the pass-two catch reports it. The template and sub-record lookups
            ' instead turn errors into False.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the group already has this code with any other description. Pass two calls
    ''' it only when no exact match was found.
    ''' </summary>
    Private Function gf_ValidatedNTFSGrpExclDuplicated(ByRef sCode As String, _
                                                  ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedNTFSGrpExclDuplicated = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet
            Dim sTmpCode As String
            Dim sTmpDesc As String

            sTmpCode = sCode
            sTmpCode = sTmpCode.Replace("'", "''")
            sTmpDesc = sDesc
            sTmpDesc = sTmpDesc.Replace("'", "''")

            sSQLwhere = "SELECT * FROM M_NotesV2_SubGroupExport_Excl_Main WITH (NOLOCK) " & _
                                      "WHERE GroupCode = '" & GroupId & "' " & _
                                      "AND Code = '" & sTmpCode & "' " & _
                                      "AND       Description <> '" & sTmpDesc & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSGrpExclDuplicated = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when another code in the group already uses this description; errors are
    ''' rethrown to pass two.
    ''' </summary>
    Private Function gf_ValidatedNTFSGrpExclDescDuplicated(ByRef sCode As String, _
                                                  ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedNTFSGrpExclDescDuplicated = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet
            Dim sTmpCode As String
            Dim sTmpDesc As String

            sTmpCode = sCode
            sTmpCode = sTmpCode.Replace("'", "''")
            sTmpDesc = sDesc
            sTmpDesc = sTmpDesc.Replace("'", "''")

            sSQLwhere = "SELECT * FROM M_NotesV2_SubGroupExport_Excl_Main WITH (NOLOCK) " & _
                                      "WHERE GroupCode = '" & GroupId & "' " & _
                                      "AND Code <> '" & sTmpCode & "' " & _
                                      "AND       Description = '" & sTmpDesc & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSGrpExclDescDuplicated = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks up a template by main code and description in M_NotesV2_Setup_Main for the group and
    ''' writes its key to sFin_Notes_Code. Returns False on no match and also on any error, so a
    ''' database failure shows in the import as a template not found.
    ''' </summary>
    Public Function gf_ValidatedNTFSTemplate(ByRef sCode As String, ByRef sDesc As String, _
                                         ByRef sFin_Notes_Code As String) As Boolean
        Try
            gf_ValidatedNTFSTemplate = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet
            Dim sTmpCode As String
            Dim sTmpDesc As String

            sTmpCode = sCode
            sTmpCode = sTmpCode.Replace("'", "''")
            sTmpDesc = sDesc
            sTmpDesc = sTmpDesc.Replace("'", "''")

            sSQLwhere = "SELECT Fin_Notes_Code FROM M_NotesV2_Setup_Main WITH (NOLOCK) " & _
                                      "WHERE GroupCode = '" & GroupId & "' " & _
                                      "AND Notes_Main_Code = '" & sTmpCode & "' " & _
                                      "AND       Notes_Main_Description = '" & sTmpDesc & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_Code = .Rows(0).Item("Fin_Notes_Code")
                            gf_ValidatedNTFSTemplate = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gf_ValidatedNTFSTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the group already has an exclusion joined to a conversion rule with this
    ''' code and description on this template. When the exclusion's own key is known, that record is
    ''' left out, so re-importing an existing pairing passes. Example: exclusion 15 holds rule 'CR1'
    ''' on template 7. Exclusion 15 again passes, while a new 'EX9' with 'CR1' on template 7 is
    ''' flagged. Errors return False, which reads as no conflict.
    ''' </summary>
    Private Function gf_ValidatedExclConversionNotes(ByRef sConversionRuleCode As String, _
                                                    ByRef sConversionDesc As String, _
                                                    ByRef sFin_Notes_Code As String, _
                                                    ByRef sFin_Notes_Export_Excl_Code As String) As Boolean
        Try
            gf_ValidatedExclConversionNotes = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet
            Dim sTmpConvRuleCode As String
            Dim sTmpConvRuleDesc As String

            sTmpConvRuleCode = sConversionRuleCode
            sTmpConvRuleCode = sTmpConvRuleCode.Replace("'", "''")
            sTmpConvRuleDesc = sConversionDesc
            sTmpConvRuleDesc = sTmpConvRuleDesc.Replace("'", "''")

            sSQLwhere = "SELECT * FROM M_NotesV2_SubGroupExport_Excl_Main A WITH (NOLOCK) " & _
                                      "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON      A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                                      "WHERE A.GroupCode = '" & GroupId & "' " & _
                                      "AND B.Code = '" & sTmpConvRuleCode & "' " & _
                                      "AND       B.Description = '" & sTmpConvRuleDesc & "' " & _
                                      "AND Fin_Notes_Code = '" & sFin_Notes_Code & "'"

            If sFin_Notes_Export_Excl_Code <> "" Then
                sSQLwhere &= " AND Fin_Notes_Export_Excl_Code <> '" & sFin_Notes_Export_Excl_Code & "'"
            End If

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedExclConversionNotes = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gf_ValidatedExclConversionNotes = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a sub-category by code and description within the group and writes its key; no
    ''' match or any error returns False.
    ''' </summary>
    Public Function gf_ValidatedNTFSSubCat(ByRef sCode As String, ByRef sDesc As String, _
                                         ByRef sFin_Notes_SubCategory_Code As String) As Boolean
        Try
            gf_ValidatedNTFSSubCat = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet
            Dim sTmpCode As String
            Dim sTmpDesc As String

            sTmpCode = sCode
            sTmpCode = sTmpCode.Replace("'", "''")
            sTmpDesc = sDesc
            sTmpDesc = sTmpDesc.Replace("'", "''")

            sSQLwhere = "SELECT Fin_Notes_SubCategory_Code FROM M_Notes_SubCategory WITH (NOLOCK) " & _
                                      "WHERE GroupCode = '" & GroupId & "' " & _
                                      "AND Code = '" & sTmpCode & "' " & _
                                      "AND Description = '" & sTmpDesc & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_SubCategory_Code = .Rows(0).Item("Fin_Notes_SubCategory_Code")
                            gf_ValidatedNTFSSubCat = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedNTFSSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the sub-category key is set up on the template key, filtering only by those two
    ''' keys from the lookups above. Errors return False, which pass two reports as not defined on
    ''' the template.
    ''' </summary>
    Public Function gf_ValidatedNTFSSubCatTemplate(ByRef sFin_Notes_Code As String, ByRef sFin_Notes_SubCategory_Code As String) As Boolean
        Try
            gf_ValidatedNTFSSubCatTemplate = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet

            sSQLwhere = "SELECT * FROM M_NotesV2_Setup_SubCategory WITH (NOLOCK) " & _
                                      "WHERE Fin_Notes_Code = '" & sFin_Notes_Code & "' " & _
                                      "AND Fin_Notes_SubCategory_Code = '" & sFin_Notes_SubCategory_Code & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSSubCatTemplate = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedNTFSSubCatTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a sub-transaction by code and description within the group and writes its key; no
    ''' match or any error returns False.
    ''' </summary>
    Public Function gf_ValidatedNTFSSubTranx(ByRef sCode As String, ByRef sDesc As String, _
                                             ByRef sFin_Notes_SubTranx_Code As String) As Boolean
        Try
            gf_ValidatedNTFSSubTranx = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet
            Dim sTmpCode As String
            Dim sTmpDesc As String

            sTmpCode = sCode
            sTmpCode = sTmpCode.Replace("'", "''")
            sTmpDesc = sDesc
            sTmpDesc = sTmpDesc.Replace("'", "''")

            sSQLwhere = "SELECT Fin_Notes_SubTranx_Code FROM M_Notes_SubTranx WITH (NOLOCK) " & _
                                      "WHERE GroupCode = '" & GroupId & "' " & _
                                      "AND Code = '" & sTmpCode & "' " & _
                                      "AND Description = '" & sTmpDesc & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_Notes_SubTranx_Code = .Rows(0).Item("Fin_Notes_SubTranx_Code")
                            gf_ValidatedNTFSSubTranx = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedNTFSSubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the sub-transaction key is set up on the template key, filtering only by the two
    ''' keys; errors return False.
    ''' </summary>
    Public Function gf_ValidatedNTFSSubTranxTemplate(ByRef sFin_Notes_Code As String, ByRef sFin_Notes_SubTranx_Code As String) As Boolean
        Try
            gf_ValidatedNTFSSubTranxTemplate = False
            Dim sSQLwhere As String = ""
            Dim dsDataset As New DataSet

            sSQLwhere = "SELECT * FROM M_NotesV2_Setup_SubTranx WITH (NOLOCK) " & _
                                      "WHERE Fin_Notes_Code = '" & sFin_Notes_Code & "' " & _
                                      "AND Fin_Notes_SubTranx_Code = '" & sFin_Notes_SubTranx_Code & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSSubTranxTemplate = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedNTFSSubTranxTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Saves each main row in turn through the per-exclusion overload, which runs its own
    ''' transaction. It stops at the first failure; main rows saved before that failure stay
    ''' committed.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblNTFSSubGrDataExclMain As DataTable, ByRef dtblNTFSSubGrDataExclDetail As DataTable) As Boolean
        Dim i As Integer

        Try
            gf_SaveRecord = True

            With dtblNTFSSubGrDataExclMain
                For i = 0 To .Rows.Count - 1
                    If Not gf_SaveRecord( _
                                              Trim(clsExtended.IsDBStrNull(.Rows(i)("Fin_Notes_Export_Excl_Code"))), _
                                              Trim(clsExtended.IsDBStrNull(.Rows(i)("Code"))), _
                                              Trim(clsExtended.IsDBStrNull(.Rows(i)("Description"))), _
                                              Trim(clsExtended.IsDBStrNull(.Rows(i)("Fin_Notes_Conversion_Code"))), _
                                              Trim(clsExtended.IsDBStrNull(.Rows(i)("Fin_Notes_Code"))), _
                                              dtblNTFSSubGrDataExclDetail) Then

                        gf_SaveRecord = False
                        Exit For
                    End If
                Next i
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Saves one exclusion and its details in one transaction. An empty key means an insert, and
    ''' the new key is read back from an output parameter. Otherwise the delete procedure runs for
    ''' the key and the update procedure follows. After the audit entry and the main procedure, the
    ''' detail overload inserts the sheet's details under the key. The transaction is committed only
    ''' when every step succeeds.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFin_Notes_Export_Excl_Code As String, _
                                   ByRef sExclCode As String, ByRef sDescription As String, _
                                   ByRef sFin_Notes_Conversion_Code As String, _
                                   ByRef sFin_Notes_Code As String, _
                                   ByRef dtblNTFSSubGrDataExclDetail As DataTable) As Boolean
        Dim sparGroupCode As SqlClient.SqlParameter
        Dim sparCode As SqlClient.SqlParameter
        Dim sparDesc As SqlClient.SqlParameter
        Dim sparFin_Notes_Code As SqlClient.SqlParameter
        Dim sCurrentCode As String
        Dim sStoreProcedureName As String
        Dim sparLoginId As SqlClient.SqlParameter
        Dim spar_Fin_Notes_Conversion_Code As SqlClient.SqlParameter
        Dim spar_Fin_Notes_Export_Excl_Code As SqlClient.SqlParameter
        Dim sFinnotesExportExclCode As String
        Dim sAction As String
        Dim sDataOld As String
        Try
            gf_SaveRecord = True
            sAction = ""
            sDataOld = ""
            sCurrentCode = ""

            'Initialize parameter for store procedure 
            sparGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' @Code is sized 20 and @Description 100, while pass one limits codes to 8 characters
            ' and descriptions to 100.
            sparCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            sparDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sparFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            sparLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            spar_Fin_Notes_Conversion_Code = New SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            spar_Fin_Notes_Export_Excl_Code = New SqlClient.SqlParameter("@Fin_Notes_Export_Excl_CodeReturn", SqlDbType.Int)

            ' Begun before the delete, so a failure in the audit entry, the main procedure or the
            ' detail inserts rolls the delete back too.
            clsConnection.gf_BeginTrans()

            If sFin_Notes_Export_Excl_Code = "" Then
                sStoreProcedureName = "Finproc_M_NotesV2_SubGroupExport_Excl_MainInsert"
                ' On insert, the key parameter is an output, named with a Return suffix. It is
                ' read after the procedure call.
                spar_Fin_Notes_Export_Excl_Code.Direction = ParameterDirection.Output
                spar_Fin_Notes_Export_Excl_Code.Value = ""
                spar_Fin_Notes_Export_Excl_Code.Value = 0
                sAction = "Insert"
            Else
                ' The stored code is read so a code change can be written into the audit text; the
                ' comparison uses trimmed values.
                sCurrentCode = gf_RetrieveRecord(sFin_Notes_Export_Excl_Code)
                If sCurrentCode <> Trim(sExclCode) Then
                    sDataOld = "Code has been change from " & """" & _
                            sCurrentCode & """" & " to " & """" & _
                            Trim(sExclCode) & """"
                End If
                sStoreProcedureName = "Finproc_M_NotesV2_SubGroupExport_Excl_MainUpdate"
                ' On update, the key parameter is replaced by an input carrying the existing key,
                ' under the name the update procedure takes.
                spar_Fin_Notes_Export_Excl_Code = New SqlClient.SqlParameter("@Fin_Notes_Export_Excl_Code", SqlDbType.Int)
                spar_Fin_Notes_Export_Excl_Code.Value = sFin_Notes_Export_Excl_Code
                ' The delete procedure is called with this key and bAll False inside the
                ' transaction; a failure rolls back and stops the save.
                If gf_DeleteRecord(sFin_Notes_Export_Excl_Code, False) = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                sAction = "Update"
            End If

            sparGroupCode.Value = GroupId
            sparCode.Value = Trim(sExclCode)
            sparDesc.Value = Trim(sDescription)
            sparFin_Notes_Code.Value = sFin_Notes_Code
            sparLoginId.Value = intLoginId
            spar_Fin_Notes_Conversion_Code.Value = sFin_Notes_Conversion_Code


            'Audit Trial
            If Not clsExtended.gf_AuditTrialInsert("M_NTFS_SubGroupExport_Excl", "", "", "", sparCode.Value, _
                                                            "", "", "", "", "", "", "", "", sDataOld, sAction, True, _
                                                            "") Then
                ' A failed audit entry undoes the transaction, including the delete on the update
                ' path.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedureName, _
                                                    sparGroupCode, sparCode, sparDesc, sparFin_Notes_Code, sparLoginId, spar_Fin_Notes_Conversion_Code, spar_Fin_Notes_Export_Excl_Code)

            ' The key for the detail inserts is the output value on insert, or the existing key on
            ' update.
            If sFin_Notes_Export_Excl_Code = "" Then
                sFinnotesExportExclCode = spar_Fin_Notes_Export_Excl_Code.Value
            Else
                sFinnotesExportExclCode = sFin_Notes_Export_Excl_Code
            End If


            ' Details are matched to this exclusion by its sheet code sExclCode, not by key.
            If Not gf_SaveRecord(sFinnotesExportExclCode, _
                                                     dtblNTFSSubGrDataExclDetail, _
                                                     sExclCode) Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' Any error rolls back the whole exclusion, is reported and returns False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored code for an exclusion key within the group, trimmed. No row, or any
    ''' error, gives an empty string.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim sSQLwhere As String
        Dim dsDataset As DataSet

        Try
            gf_RetrieveRecord = ""
            dsDataset = New DataSet

            sSQLwhere = "SELECT Code FROM M_NotesV2_SubGroupExport_Excl_Main WITH (NOLOCK) " & _
                                      "WHERE GroupCode = '" & GroupId & "' " & _
                                      "AND Fin_Notes_Export_Excl_Code = '" & sFinCode & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(sSQLwhere)

            With dsDataset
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
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean) As Boolean
        Dim sSQL As String
        Dim sparFin_Notes_Export_Excl_Code As SqlClient.SqlParameter
        Dim sparFin_Notes_Code As SqlClient.SqlParameter
        Dim sparAll As SqlClient.SqlParameter
        Dim sStoreProcedureName As String

        Try
            If sFinCode = "" Then
                Exit Function
            End If

            sSQL = ""
            sStoreProcedureName = "Finproc_M_NotesV2_SubGroupExport_Excl_Delete"

            sparFin_Notes_Export_Excl_Code = New SqlClient.SqlParameter("@Fin_Notes_Export_Excl_Code", SqlDbType.Int)
            sparFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            sparAll = New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)

            sparFin_Notes_Export_Excl_Code.Value = sFinCode
            sparFin_Notes_Code.Value = 0
            sparAll.Value = bAll

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedureName, _
                                                 sparFin_Notes_Export_Excl_Code, sparFin_Notes_Code, sparAll)

            gf_DeleteRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dtblNTFSSubGrDataExclDetail As DataTable, _
                                   ByRef sExclCode As String) As Boolean
        Dim sparFinNotesExportExclCode As SqlClient.SqlParameter
        Dim sparFinNotesSubCategoryCode As SqlClient.SqlParameter
        Dim sparFinNotesSubTranxCode As SqlClient.SqlParameter
        Dim sStoreProcedureName As String
        Dim rows() As DataRow
        Dim sExclTmpCode As String
        Dim j As Integer

        Try
            gf_SaveRecord = True

            'Insert record into NTFS Subgroup Export Exclusion detail
            sStoreProcedureName = "Finproc_M_NotesV2_SubGroupExport_Excl_DetailInsert"

            ' The three parameter objects are reused for every row; only the two sub-record values
            ' change between calls.
            sparFinNotesExportExclCode = New SqlClient.SqlParameter("@Fin_Notes_Export_Excl_Code", SqlDbType.Int)
            sparFinNotesSubCategoryCode = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            sparFinNotesSubTranxCode = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)

            sparFinNotesExportExclCode.Value = sFinCode

            If dtblNTFSSubGrDataExclDetail.Rows.Count > 0 Then
                sExclTmpCode = sExclCode
                sExclTmpCode = sExclTmpCode.Replace("'", "''")

                rows = dtblNTFSSubGrDataExclDetail.Select("Code = '" & sExclTmpCode & "'")
                If rows.Length > 0 Then
                    For j = 0 To rows.Length - 1
                        ' The new key is written back into rows that had none, so the in-memory
                        ' detail table carries the saved key.
                        If clsExtended.IsDBStrNull(rows(j)("Fin_Notes_Export_Excl_Code")) = "" Then
                            rows(j)("Fin_Notes_Export_Excl_Code") = sFinCode
                        End If

                        sparFinNotesSubCategoryCode.Value = clsExtended.IsDBStrNull(rows(j)("Fin_Notes_SubCategory_Code"))
                        sparFinNotesSubTranxCode.Value = clsExtended.IsDBStrNull(rows(j)("Fin_Notes_SubTranx_Code"))

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedureName, _
                                                                sparFinNotesExportExclCode, sparFinNotesSubCategoryCode, sparFinNotesSubTranxCode)

                    Next j
                End If
            End If

        Catch ex As Exception
            ' Errors are reported and return False, and the caller then rolls back the
            ' transaction.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Exports the current setup to an .xls file in the chosen folder. It builds the file name,
    ''' asks before overwriting and reloads the three export tables. It then renders them through
    ''' the report viewer, renames and titles the sheets, and writes an export audit entry. Returns
    ''' False when the user declines to overwrite, or when the data load or the audit entry fails.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                       ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                       ByRef chkDefaultName As CheckBox, _
                                        ByRef sFormName As String) As Boolean
        Dim strFileName As String
        Dim strExportPath As String
        Dim dlgResult As DialogResult
        Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
        Dim strReportFile As String
        Dim strDSName As String
        Dim strWorksheetName As String
        Dim strReportTitle As String
        Dim strCompanyName As String
        Dim expMsg As String
        Dim strTmpPeriod As String

        Try
            gf_ExportTemplate = True

            'Store as local
            strExportPath = txtDefaultLoc.Text.Trim
            'Build filename
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                ' The default name joins group name, year and a two-digit period: a period of '3'
                ' becomes '03', and '11' stays as it is. A blank custom name also falls back to
                ' this default.
                strTmpPeriod = clsData.CurrentPeriod
                If strTmpPeriod.Length = 1 Then
                    strTmpPeriod = "0" & strTmpPeriod
                End If
                strFileName = "NTFSSubGroupExportExcl_Automation_" & clsData.GroupName & "_" & _
                               clsData.CurrentYear & strTmpPeriod
            Else
                strFileName = txtFileName.Text.Trim
            End If

            ' The name goes through the special-character helper before the existence check and
            ' the export use it.
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' Only the .xls name is checked. Declining the overwrite prompt shows an information
            ' message and returns False.
            If System.IO.File.Exists(strExportPath & "\" & strFileName & ".xls") Then
                dlgResult = gclsError.gf_DialogResult("OverWriteExcel")
                If dlgResult <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' The export tables are class fields reused across exports, so their columns are reset
            ' before gf_InitializeExportDataTable adds rows.
            Call gf_ClearDatatable()

            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            strCompanyName = ""

            ' A new ReportViewer is created for each export and used only as the renderer handed
            ' to gf_ExecuteExcel.
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer()
            strReportFile = "NTFSSubGroupExportExclAutomation.rdlc"
            strDSName = "DS_Temp_Rpt_QuanliyingSummary"
            strWorksheetName = "NTFSSubGroupExportExclAutomation"
            strReportTitle = "ABC"


            ' Renders lDSExport through the report file into the workbook at the export path.
            ' gf_ChangeWorksheetName then opens the sheets by the names Sheet1 to Sheet3.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, rptViewer, lDSExport, strWorksheetName, strDSName, strReportFile, strFileName, strReportTitle, strCompanyName, strExportPath, "")

            'change the worksheet name
            Call gf_ChangeWorksheetName(strExportPath, strFileName)

            ' The export audit entry is written only after the file has been renamed and saved.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, strExportPath, strFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' To catch if user press printing and exporting to file at the same time
            expMsg = ex.Message
            ' A file-in-use error, for example when the workbook is already open, is replaced with
            ' a shorter message; other errors are shown as they are.
            If expMsg.Contains("The process cannot access the file") = True And expMsg.Contains("because it is being used by another process") = True Then
                expMsg = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(expMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
        End Try

    End Function
    ''' <summary>
    ''' Empties the three export tables and gives them their columns again. Columns are removed
    ''' first because adding a column whose name is already in the table throws. The listing columns
    ''' are followed by CellType, ColumnCode and RowNo, filled from the procedure result. Errors are
    ''' ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportCNVRule.Rows.Clear()
            dtExportCNVRule.Columns.Clear()

            dtExportTemplate.Rows.Clear()
            dtExportTemplate.Columns.Clear()

            With dtExportMain
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("ConversionCode", Type.GetType("System.String"))
                .Columns.Add("ConversionDesc", Type.GetType("System.String"))

                .Columns.Add("TemplateCode", Type.GetType("System.String"))
                .Columns.Add("Template", Type.GetType("System.String"))
                .Columns.Add("SubCategoryCode", Type.GetType("System.String"))
                .Columns.Add("SubCategory", Type.GetType("System.String"))
                .Columns.Add("SubTransactionCode", Type.GetType("System.String"))
                .Columns.Add("SubTransaction", Type.GetType("System.String"))

                .Columns.Add("CellType", Type.GetType("System.String"))
                .Columns.Add("ColumnCode", Type.GetType("System.String"))
                .Columns.Add("RowNo", Type.GetType("System.Int32"))
            End With

            With dtExportCNVRule
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportTemplate
                .Columns.Add("TemplateCode", Type.GetType("System.String"))
                .Columns.Add("Template", Type.GetType("System.String"))
                .Columns.Add("SubCategoryCode", Type.GetType("System.String"))
                .Columns.Add("SubCategory", Type.GetType("System.String"))
                .Columns.Add("SubTransactionCode", Type.GetType("System.String"))
                .Columns.Add("SubTransaction", Type.GetType("System.String"))

                .Columns.Add("CellType", Type.GetType("System.String"))
                .Columns.Add("ColumnCode", Type.GetType("System.String"))
                .Columns.Add("RowNo", Type.GetType("System.Int32"))
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the group's export data from the template procedure, which must return exactly three
    ''' tables; any other count returns False without a message. Rows are copied into the class
    ''' export tables, renaming procedure columns to sheet names, e.g. ConversionRuleCode to
    ''' ConversionCode and Notes_Main_Code to TemplateCode.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Dim i As Integer
        Dim dsDataset As DataSet
        Dim spar_GroupCode As System.Data.SqlClient.SqlParameter
        Dim drNewRowMain As DataRow
        Dim drNewRowCNVRule As DataRow
        Dim drNewRowTemp As DataRow

        Try
            gf_InitializeExportDataTable = True

            dsDataset = New DataSet
            spar_GroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            spar_GroupCode.Value = clsData.GroupId

            dsDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_NTFSSubGroupExportExclTemplate", spar_GroupCode)

            With dsDataset
                If .Tables.Count > 0 Then
                    ' The names set here apply only to the procedure result; the class tables keep
                    ' their own names.
                    If .Tables.Count = 3 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then
                                .Tables(i).TableName = "dtExportMain"
                            End If

                            If i = 1 Then
                                .Tables(i).TableName = "dtExportConversionRule"
                            End If

                            If i = 2 Then
                                .Tables(i).TableName = "dtExportTemplate"
                            End If
                        Next
                    Else
                        gf_InitializeExportDataTable = False
                        Exit Function
                    End If
                Else
                    gf_InitializeExportDataTable = False
                    Exit Function
                End If
            End With

            ' Table 0 feeds the main listing, table 1 the conversion rules and table 2 the
            ' template listing. An empty result table leaves its export table without rows.
            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drNewRowMain = dtExportMain.NewRow

                                drNewRowMain("Code") = .Rows(i).Item("Code")
                                drNewRowMain("Description") = .Rows(i).Item("Description")
                                drNewRowMain("ConversionCode") = .Rows(i).Item("ConversionRuleCode")
                                drNewRowMain("ConversionDesc") = .Rows(i).Item("ConversionRule")
                                drNewRowMain("TemplateCode") = .Rows(i).Item("Notes_Main_Code")
                                drNewRowMain("Template") = .Rows(i).Item("Notes_Main_Description")
                                drNewRowMain("SubCategoryCode") = .Rows(i).Item("SubCatCode")
                                drNewRowMain("SubCategory") = .Rows(i).Item("SubCat")
                                drNewRowMain("SubTransactionCode") = .Rows(i).Item("SubTranxCode")
                                drNewRowMain("SubTransaction") = .Rows(i).Item("SubTranx")
                                drNewRowMain("CellType") = .Rows(i).Item("CellType")
                                drNewRowMain("ColumnCode") = .Rows(i).Item("ColumnCode")
                                drNewRowMain("RowNo") = .Rows(i).Item("RowNo")

                                dtExportMain.Rows.Add(drNewRowMain)
                            Next
                        End If
                    End With

                    With .Tables(1)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drNewRowCNVRule = dtExportCNVRule.NewRow

                                drNewRowCNVRule("Code") = .Rows(i).Item("Code")
                                drNewRowCNVRule("Description") = .Rows(i).Item("Description")

                                dtExportCNVRule.Rows.Add(drNewRowCNVRule)
                            Next
                        End If
                    End With

                    With .Tables(2)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                drNewRowTemp = dtExportTemplate.NewRow

                                drNewRowTemp("TemplateCode") = .Rows(i).Item("Notes_Main_Code")
                                drNewRowTemp("Template") = .Rows(i).Item("Notes_Main_Description")
                                drNewRowTemp("SubCategoryCode") = .Rows(i).Item("SubCatCode")
                                drNewRowTemp("SubCategory") = .Rows(i).Item("SubCat")
                                drNewRowTemp("SubTransactionCode") = .Rows(i).Item("SubTranxCode")
                                drNewRowTemp("SubTransaction") = .Rows(i).Item("SubTranx")
                                drNewRowTemp("CellType") = .Rows(i).Item("CellType")
                                drNewRowTemp("ColumnCode") = .Rows(i).Item("ColumnCode")
                                drNewRowTemp("RowNo") = .Rows(i).Item("RowNo")

                                dtExportTemplate.Rows.Add(drNewRowTemp)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are reported and return False, which stops the export before anything is
            ' rendered.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function
    ''' <summary>
    ''' Opens the exported file in a separate Excel instance. It renames the three sheets, puts a
    ''' title above each listing and saves. Errors release the workbook and are passed on to the
    ''' caller.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        ' A new Excel instance, separate from the report export. It is released after saving, and
        ' also in the catch before rethrowing.
        Dim iExcel As New Excel.Application()
        Dim uWorkbook As Excel.Workbook
        Dim uWorksheet As Excel.Worksheet
        Try

            uWorkbook = iExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            ' Sheet1 gets the import sheet name, so gf_ImportNTFSSubGroupExportExcl's sheet search
            ' can find it in a file produced here.
            Dim MySheet1 As Excel.Worksheet = CType(uWorkbook.Sheets("Sheet1"), Excel.Worksheet)
            MySheet1.Name = strAddNTFSSubGrDataExclName
            MySheet1.Tab.ColorIndex = CType(6, Excel.XlColorIndex)

            Dim MySheet2 As Excel.Worksheet = CType(uWorkbook.Sheets("Sheet2"), Excel.Worksheet)
            With MySheet2
                ' One row is deleted and two are inserted: the old row 2 ends up in row 3, under
                ' the bold title in row 1 and a blank row 2.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSCNVRule_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "NTFS Conversion Rule Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            Dim MySheet3 As Excel.Worksheet = CType(uWorkbook.Sheets("Sheet3"), Excel.Worksheet)
            With MySheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSTemplate_Listing"
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "NTFS Template Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Gridlines are a window setting, so each sheet is activated in turn before they are
            ' switched on.
            For Each uWorksheet In uWorkbook.Worksheets
                uWorksheet.Activate()
                iExcel.ActiveWindow.DisplayGridlines = True
            Next

            ' The first sheet is selected before saving, and alerts are turned off so the save
            ' does not prompt.
            MySheet1.Select()
            iExcel.DisplayAlerts = False

            ' The function result is never set and the caller ignores it. Success shows as the
            ' absence of an exception, which otherwise reaches gf_ExportTemplate's catch.
            uWorkbook.Save()
            clsExtended.gf_KillExcelProcess(iExcel, uWorkbook)

        Catch ex As Exception
            iExcel.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(iExcel, uWorkbook)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns whether the user's group may run the 'ImpExpNTFSSetupTool' process form. The initial
    ''' True is replaced by the check's result, and any error returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImpExpNTFSSetupTool", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False

        End Try

    End Function


End Class
