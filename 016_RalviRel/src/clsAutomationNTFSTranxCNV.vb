' Moves NTFS sub transaction conversion rules for the current group between the database and an
' Excel workbook. Export fills the three tables of the shared lDSExport dataset from the database,
' passes them with a report definition to an Excel export routine, and renames the sheets so the
' first carries the sheet name the import searches for. Import finds that sheet through Excel
' automation and reads it into a DataSet. It then checks the headers, each cell, and each row
' against the database and against rows accepted earlier in the sheet, building a rule table and a
' sub transaction table as it goes. When a validation pass fails, its error log is written back
' into the workbook as an error worksheet and nothing is saved; otherwise an audit entry is
' written and rule records are saved before sub transaction records.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Inherits clsData; the database helpers, GroupId, LoginId, UserGroupId, CurrentYear,
''' CurrentPeriod and GroupName used below are reached without qualification. The helper objects and
''' the export dataset are instance fields, so they live as long as this object and each export on
''' it reuses the same export tables.
''' </summary>
Public Class clsAutomationNTFSTranxCNV
    Inherits clsData

    ''' <summary>
    ''' Its gf_ExecuteExcel receives lDSExport together with the report file, dataset name, file
    ''' name and path during export.
    ''' </summary>
    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    ''' <summary>
    ''' Supplies the shared Excel steps of the import: finding the last row, removing and writing
    ''' the error worksheet, and reading a sheet into a DataSet. It also supplies
    ''' ps_ImportCOAExcelValidation, which records a cell finding in the error log from a column
    ''' letter, the row position i + 1, a code string and a text.
    ''' </summary>
    Private pclsAutomationCOA As New clsAutomationCOA
    ''' <summary>
    ''' Used here only to give tblErrorLog the layout selected by the "Error" type string.
    ''' </summary>
    Private pclsAutomationCFTranDesc As New clsAutomationCFTranDesc
    Private pclsAutomationNTFSNotesCNV As New clsAutomationNTFSNotesCNV
    ''' <summary>
    ''' Used for gf_ValidatedNTFSSubTranx, which checks a sheet row's sub transaction code and
    ''' description; its third argument supplies strSubTranxCode, the stored code used by the
    ''' lookups, in-memory checks and saved row that follow.
    ''' </summary>
    Private pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl
    ''' <summary>
    ''' Provides the rule-level lookup and the database duplicate checks run in the second
    ''' validation pass, and gf_SaveConversionRecord, which saves the rule table before
    ''' gf_SaveRecordConversionSubTranx runs.
    ''' </summary>
    Private pclsAutomationNTFSNotesCNVCommon As New clsAutomationNTFSNotesCNVCommon

    '------------------------------------------------------------------------
    ' Process: Import Add NTFS Sub Transaction CNV
    '------------------------------------------------------------------------
    Private strDataTableTypeError As String = "Error"
    ''' <summary>
    ''' Name of the worksheet holding the error list. It is removed from the workbook before each
    ''' import reads the data, and written back by gf_ExportErrorWorkSheet when a validation pass
    ''' fails; the failure messages quote it so the user knows which sheet to open.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    ''' <summary>
    ''' The import looks for this sheet with a case-insensitive comparison, and
    ''' gf_ChangeWorksheetName gives the first sheet of an exported template this name, so an
    ''' exported template can be filled in and imported without renaming.
    ''' </summary>
    Private strAddNTFSSubTranxCNVName As String = "Add_NTFS_SubTranx_CNV"

    ''' <summary>
    ''' Export dataset shared by gf_ClearDatatable, gf_InitializeExportDataTable and
    ''' gf_ExecuteExcel; its three tables are added once, when the object is built, and have their
    ''' columns rebuilt before each export.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    ''' <summary>
    ''' Existing sub transaction conversions, using the same column names that
    ''' gf_ValidateExcelColumnName gives an imported sheet.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    ''' <summary>
    ''' Conversion rule codes and descriptions of the group, for the rule listing sheet.
    ''' </summary>
    Private dtExportCNVRule As DataTable = lDSExport.Tables.Add("dtExportCNVRule")
    ''' <summary>
    ''' Sub transactions with their section and main transaction, for the sub transaction listing
    ''' sheet.
    ''' </summary>
    Private dtExportSubTranx As DataTable = lDSExport.Tables.Add("dtExportSubTranx")

#Region "Implement functions from abstract class"
    ''' <summary>
    ''' These overrides of the abstract members have empty bodies, so each returns its type's
    ''' default: False for the Boolean functions and Nothing for gf_RetrieveRecord. The work of this
    ''' class is in the named functions below.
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

#End Region

#Region "NTFS Conversion Rule Setup CNV"
#Region "Standard functions used in other function"
    ''' <summary>
    ''' Checks the form inputs for import or export, flagging the first offending control through
    ''' the ErrorProvider and returning False. The provider is cleared first, so an icon left by an
    ''' earlier call disappears once the input is valid. A blank location fails in both modes. For
    ''' example, an export with the default-name box unticked and a name of "   " fails, because the
    ''' trimmed name is empty.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As FMerge_TextBox, _
        ByRef blnImport As Boolean, ByRef chkDefaultName As CheckBox, ByRef txtFileName As FMerge_TextBox) As Boolean
        '------------------------------------------------------------------------
        ' Process: Validation
        '------------------------------------------------------------------------
        Try
            ' Starts True; each failing check below sets False and leaves at once, so at most one
            ' control is flagged per call.
            gf_Validate = True

            'clear error provider
            ErrorProvider.Clear()

            ' Validation for Saving Folder Path
            If txtDefaultLoc.Text.Trim = "" Then
                ' The location check runs first and exits, so a blank location hides any file name
                ' problem until it is corrected.
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' Import reads the path from the location box alone, so the file name rule applies
            ' only to export. There, a blank name is accepted when the default-name box is ticked,
            ' because gf_ExportTemplate builds a name in that case.
            If blnImport = False Then
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Any exception is passed to gf_ErrorHandler and counts as a failed validation, so the
            ' caller stops as it would for blank input.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Imports the Add_NTFS_SubTranx_CNV sheet of the workbook named in txtDefaultLoc and returns
    ''' True only when every step succeeds. The order is fixed. Excel automation finds the sheet and
    ''' its last row and removes the old error sheet, and Excel is released. The sheet is then read
    ''' through gf_ExcelConnection, headers are checked and renamed, cells are checked, and rows are
    ''' checked against the database while the two import tables are built. The reimport rule, the
    ''' audit trail and the two saves follow. Each failing step resets the progress bar and exits
    ''' with False.
    ''' </summary>
    Public Function gf_ImportNTFSSubTranxCNV(ByRef txtDefaultLoc As FMerge_TextBox, ByRef ErrorProvider As ErrorProvider, _
        ByRef ProgressBar As ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean
        '------------------------------------------------------------------------
        ' Process: Import Add NTFS Sub Transaction CNV
        '------------------------------------------------------------------------
        Dim AppXL As Excel.Application = New Excel.ApplicationClass
        ' AppXL is started above, outside the Try, so the Catch can release it. Each exit before
        ' the sheet is read into a dataset releases it through gf_KillExcelProcess, and the normal
        ' path releases it right after the error sheet is removed.
        Dim WbXL As Excel.Workbook
        Dim WshXL As Excel.Worksheet

        Try
            ' The result starts True and every exit that stops the import sets it to False first,
            ' so reaching the end of the method means success.
            gf_ImportNTFSSubTranxCNV = True

            Dim blnValidate As Boolean = True
            Dim intCol As Integer = 0
            Dim intExtOpen As Integer

            Dim strDefaultLoc As Object
            Dim strDefaultLocTemp As String
            Dim strErrMsg As String

            ' Initialize datatable for worksheet in Excel file
            Dim lExcelDataset As New DataSet
            ' Set when a worksheet with the template name is found; without it the file is
            ' rejected as the wrong file.
            Dim blnIsSheetExist As Boolean = False
            Dim tblErrorLog As New DataTable

            ' Initialize Datatable for Import
            Dim dtblNTFSConversionRule As New DataTable
            Dim dtblNTFSSubTranxConversion As New DataTable

            ' Held as Object, so IndexOf and the concatenation below are resolved late-bound under
            ' Option Strict Off.
            strDefaultLoc = txtDefaultLoc.Text.Trim
            strErrMsg = ""
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            ' Validate Error Log Exists
            tblErrorLog.Rows.Clear()
            ' The error log gets its layout from gf_BuildDatatable. The same table is used by both
            ' validation passes and is cleared between them.
            tblErrorLog.Columns.Clear()
            pclsAutomationCFTranDesc.gf_BuildDatatable(tblErrorLog, strDataTableTypeError)

            ' Both import tables start empty here and are filled by
            ' gf_ValidatedImportNTFSSubTranxCNVExcel, which the save steps later read.
            gf_BuildImportDataTable(dtblNTFSConversionRule, dtblNTFSSubTranxConversion)
            'End of Initialize Datatable for Import
            '---------------------------------------------------------------------------------------------------------

            ' Validate Excel file to be imported
            intExtOpen = 0
            ' Appends ".xls" only when the path contains no ".xls" anywhere, ignoring case. For
            ' example "Rules" becomes "Rules.xls", while "Rules.XLS" and "Rules.xlsx" are left as
            ' typed because both contain the text.
            intExtOpen = strDefaultLoc.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If intExtOpen = -1 Then
                strDefaultLoc = strDefaultLoc & ".xls"
            End If
            strDefaultLocTemp = strDefaultLoc

            ' The path goes through a temporary and is copied back afterwards, so the rest of the
            ' import uses whatever strDefaultLocTemp holds once gf_ValidateExcelFileIsOpen
            ' returns. On False, its message is shown, Excel is released and the import stops.
            If gf_ValidateExcelFileIsOpen(strDefaultLocTemp, strErrMsg) = False Then
                gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gclsExtended.gf_KillExcelProcess(AppXL, WbXL)
                gf_ImportNTFSSubTranxCNV = False
                Exit Function
            End If
            strDefaultLoc = strDefaultLocTemp

            ' To eliminate security setting
            AppXL.IgnoreRemoteRequests = True
            ' The workbook is opened through automation only to inspect the sheets, find the last
            ' row and delete the error sheet; the rows themselves are loaded later through
            ' gf_ExcelConnection, after Excel has been released.
            WbXL = AppXL.Workbooks.Open(CStr(strDefaultLoc))

            ' The comparison lowercases both names, so a sheet named "ADD_NTFS_SUBTRANX_CNV" also
            ' matches. After Exit For, WshXL still refers to the matching sheet and is the one
            ' gf_FindLastRow inspects.
            For Each WshXL In WbXL.Worksheets
                If WshXL.Name.ToLower = strAddNTFSSubTranxCNVName.ToLower Then
                    blnIsSheetExist = True
                    Exit For
                End If
            Next

            If blnIsSheetExist = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gclsExtended.gf_KillExcelProcess(AppXL, WbXL)
                gf_ImportNTFSSubTranxCNV = False
                Exit Function
            Else
                ' Get last row of Excel worksheet
                intCol = pclsAutomationCOA.gf_FindLastRow(AppXL, WbXL, WshXL, strAddNTFSSubTranxCNVName)

                ' Validate Empty Template
                If intCol = 0 Then
                    ' A result of zero from gf_FindLastRow means the template holds no data, and
                    ' the import stops before the error sheet is touched.
                    gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    gf_ImportNTFSSubTranxCNV = False
                    gclsExtended.gf_KillExcelProcess(AppXL, WbXL)
                    Exit Function
                End If
                ' Removing the old error sheet here means the list left by an earlier failed
                ' import is gone before this import may write a new one.
                pclsAutomationCOA.gf_DeleteErrorWs(AppXL, WbXL, WshXL, strDefaultLoc, strErrorWsNme)
                ' Excel is released before the workbook is read as a data source, and later
                ' failure exits no longer need to release it. The read below receives intCol, the
                ' value from gf_FindLastRow, and the column letter "F", matching the six template
                ' columns A to F that the validators report against.
                gclsExtended.gf_KillExcelProcess(AppXL, WbXL)

                ' Progress runs 10 here, then 5, 30, 30, 5 and 5, reaching 85 before it is set to
                ' 100 after the last save. DoEvents lets the form repaint the bar between the
                ' blocking steps.
                ProgressBar.Increment(10)
                Application.DoEvents()

                ' Import Excel file to dataset
                If pclsAutomationCOA.gf_ExcelConnection(strDefaultLoc, strAddNTFSSubTranxCNVName & "$", lExcelDataset, intCol, "F") = True Then

                    '-----------------------------------------------------------------------------------------------------
                    ' Start of Validation process
                    ' 1. Validate excel column name
                    ' 2. Validate the existing data in template.
                    '-----------------------------------------------------------------------------------------------------
                    ' Build column name in Excel if match with standard template
                    If gf_ValidateExcelColumnName(lExcelDataset) = False Then
                        ' A failed header check is reported as the wrong file, and unlike the cell
                        ' checks it writes no error worksheet.
                        gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        ProgressBar.Value = 0
                        gf_ImportNTFSSubTranxCNV = False
                        Exit Function
                    End If

                    ProgressBar.Increment(5)
                    Application.DoEvents()

                    'Validate Data in Each element
                    If pf_ImportNTFSSubTranxCNVExcelValidation(lExcelDataset, tblErrorLog, strAddNTFSSubTranxCNVName) = False Then
                        ' The first pass checks each cell on its own; its findings are written
                        ' into the workbook as the error sheet and nothing is saved. The second
                        ' pass is not attempted, so database and duplicate errors appear only once
                        ' the cell errors are fixed.
                        pclsAutomationCOA.gf_ExportErrorWorkSheet(strDefaultLoc, tblErrorLog, strAddNTFSSubTranxCNVName, strErrorWsNme, False)
                        gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                 "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        gf_ImportNTFSSubTranxCNV = False
                        Exit Function
                    Else
                        ProgressBar.Increment(30)
                        Application.DoEvents()

                        ' Validation for potential duplicate in Excel and Database
                        tblErrorLog.Rows.Clear()
                        ' The log is cleared so the error sheet from this pass lists only its own
                        ' findings. This pass both validates and fills dtblNTFSConversionRule and
                        ' dtblNTFSSubTranxConversion; if it fails, the partly filled tables are
                        ' not saved.
                        If gf_ValidatedImportNTFSSubTranxCNVExcel(lExcelDataset, tblErrorLog, dtblNTFSConversionRule, _
                            dtblNTFSSubTranxConversion, strAddNTFSSubTranxCNVName) = False Then
                            pclsAutomationCOA.gf_ExportErrorWorkSheet(strDefaultLoc, tblErrorLog, strAddNTFSSubTranxCNVName, strErrorWsNme, False)
                            gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbCrLf & vbCrLf & _
                                     "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of cells with errors.)", _
                                     MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            ProgressBar.Value = 0
                            gf_ImportNTFSSubTranxCNV = False
                            Exit Function
                        Else
                            ProgressBar.Increment(30)
                            Application.DoEvents()

                            ' Validation for duplicate record
                            If chkAllowReimport.Checked = False Then
                                ' Without the overwrite box, any row that matched an existing
                                ' record blocks the whole import. A non-empty
                                ' Fin_Notes_Conversion_Code marks a rule row whose code came back
                                ' from the rule lookup, and a non-empty
                                ' Fin_Notes_ConversionSubCat_Code marks a sub transaction row
                                ' found by gf_ValidatedConversionSubTranx. For example, five sheet
                                ' rows where one reuses an existing rule give a count of at least
                                ' 1, and nothing is imported.
                                Dim intTotCount As Integer = 0
                                Dim drNTFSRule As DataRow()
                                Dim drNTFSSubTranx As DataRow()
                                ' Both filters compare with an empty string; the second pass
                                ' writes "" into these columns for new records, so those rows are
                                ' not counted.
                                drNTFSRule = dtblNTFSConversionRule.Select("Fin_Notes_Conversion_Code <> ''")
                                intTotCount = intTotCount + drNTFSRule.Length

                                drNTFSSubTranx = dtblNTFSSubTranxConversion.Select("Fin_Notes_ConversionSubCat_Code <> ''")
                                intTotCount = intTotCount + drNTFSSubTranx.Length

                                If intTotCount > 0 Then
                                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf & _
                                        "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                    ProgressBar.Value = 0
                                    gf_ImportNTFSSubTranxCNV = False
                                    Exit Function
                                End If
                            End If
                            ProgressBar.Increment(5)
                            Application.DoEvents()

                            ' One audit entry for the whole import, naming the form and the file,
                            ' is written before any record is saved; if it fails, nothing is
                            ' saved.
                            If gclsExtended.gf_AuditTrialInsert(sFormName, strDefaultLoc, "", "", "", "", "", "", "", "", "", "", "", "", "Import", False, "") = False Then
                                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                                ProgressBar.Value = 0
                                gf_ImportNTFSSubTranxCNV = False
                                Exit Function
                            End If

                            'Import Add Conversion Record
                            If pclsAutomationNTFSNotesCNVCommon.gf_SaveConversionRecord(dtblNTFSConversionRule, dtblNTFSSubTranxConversion, Nothing) = False Then
                                ' The rule save runs first and receives both tables. The sub
                                ' transaction save that follows reads Fin_Notes_Conversion_Code
                                ' from the second table, so this order has to be kept. A failure
                                ' here returns False without a message from this method.
                                ProgressBar.Value = 0
                                gf_ImportNTFSSubTranxCNV = False
                                Exit Function
                            Else
                                ProgressBar.Increment(5)
                                Application.DoEvents()

                                'Import Subtrxn Conversion
                                If gf_SaveRecordConversionSubTranx(dtblNTFSSubTranxConversion) = False Then
                                    ' On failure the import returns False; the rule records saved
                                    ' in the previous step are not undone here.
                                    ProgressBar.Value = 0
                                    gf_ImportNTFSSubTranxCNV = False
                                    Exit Function
                                Else
                                    ' The bar is set to 100 directly because the increments above
                                    ' add up to 85.
                                    ProgressBar.Value = 100
                                    Application.DoEvents()
                                End If
                            End If
                        End If
                    End If
                    'End of If pf_ImportNTFSSubTranxCNVExcelValidation(lExcelDataset, tblErrorLog, strAddNTFSSubTranxCNVName) = False Then
                Else
                    ' When gf_ExcelConnection returns False, the import ends without a message
                    ' from this method.
                    gf_ImportNTFSSubTranxCNV = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Exceptions from any step are shown with their message, Excel is released again and
            ' False is returned.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            gclsExtended.gf_KillExcelProcess(AppXL, WbXL)
            gf_ImportNTFSSubTranxCNV = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the two import tables. The rule table holds one row per distinct rule code and
    ''' description, and the sub transaction table one row per accepted sheet row. Its
    ''' ConversionCode, ConversionDesc, Code and Description columns use the same names as the
    ''' renamed sheet columns, which lets the second pass filter it with sheet values. An empty
    ''' Fin_Notes_Conversion_Code or Fin_Notes_ConversionSubCat_Code means the lookup returned no
    ''' existing record.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblNTFSConversionRule As DataTable, _
            ByRef dtblNTFSSubTranxConversion As DataTable)
        '------------------------------------------------------------------------
        ' Process: Build the table format
        '------------------------------------------------------------------------
        With dtblNTFSConversionRule
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With

        ' Every column is a string, including the code columns that
        ' gf_SaveRecordConversionSubTranx later places into Int parameters.
        With dtblNTFSSubTranxConversion
            .Columns.Add("Fin_Notes_ConversionSubCat_Code", GetType(String))
            .Columns.Add("Fin_Notes_Conversion_Code", GetType(String))
            .Columns.Add("ConversionCode", GetType(String))
            .Columns.Add("ConversionDesc", GetType(String))
            .Columns.Add("Fin_Notes_SubTranx_Code", GetType(String))
            .Columns.Add("Code", GetType(String))
            .Columns.Add("Description", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Checks the six header captions of the first table against the template headers, ignoring
    ''' case, and renames each matching column to the name later methods look it up by, such as
    ''' "conversion rule code" to ConversionCode. Every header is checked even after a mismatch, and
    ''' one mismatch makes the result False. With no rows, nothing is checked or renamed and True is
    ''' returned; the cell pass then stops on NoData. A sheet with fewer than six columns raises an
    ''' index error, which is caught and returns False.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        '------------------------------------------------------------------------
        ' Process: Validate Excel column name
        '------------------------------------------------------------------------

        Try
            ' Starts True; each mismatch below sets False without leaving, so the remaining
            ' headers are still compared.
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Validate only when there is data
                        If .Rows.Count > 0 Then
                            ' A DataColumn's Caption is its ColumnName unless set otherwise, so
                            ' this compares the header text the reader produced. For example
                            ' "Conversion Rule Code" and "CONVERSION RULE CODE" both pass, while a
                            ' caption with a trailing space fails.
                            If .Columns(0).Caption.ToString.ToLower <> "conversion rule code".ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                ' Renaming happens only on a match, so a mismatched column keeps
                                ' its read name and the import stops before any method looks it
                                ' up.
                                .Columns(0).ColumnName = "ConversionCode"
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> "conversion rule description".ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = "ConversionDesc"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "ntfs sub transaction code".ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubTranxCode"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "ntfs sub transaction description".ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubTranx"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "sub transaction conversion code".ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = "Code"
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> "sub transaction conversion description".ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = "Description"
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
    ''' First validation pass. It checks each cell of each row on its own and calls
    ''' ps_ImportCOAExcelValidation for each broken rule, carrying on to the last row so the error
    ''' sheet lists the cell problems of the whole sheet at once. Returns False if any finding was
    ''' made, on an empty table, or on an exception.
    ''' </summary>
    Private Function pf_ImportNTFSSubTranxCNVExcelValidation(ByRef lExcelDataset As DataSet, _
            ByRef tblErrorLog As DataTable, ByRef sOriWorksheetName As String) As Boolean
        '------------------------------------------------------------------------
        'Process  : To import new NTFS Transaction from Excel file
        '------------------------------------------------------------------------
        Dim i As Integer
        Dim sConvRateDecimal As String
        Dim sConvDecind As String
        Dim sCRILastChar As String
        Dim sCRDLastChar As String

        Try
            pf_ImportNTFSSubTranxCNVExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Zero rows here also means gf_ValidateExcelColumnName skipped its checks,
                        ' so NoData is reported from this point instead.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportNTFSSubTranxCNVExcelValidation = False
                            Exit Function
                        Else
                            ' blnContinueValidate gates the later column groups. C and D are
                            ' checked only when A and B passed, and E and F only when C and D
                            ' passed as well, so a row with a bad rule code gets findings for A or
                            ' B alone.
                            For i = 0 To .Rows.Count - 1
                                Dim blnContinueValidate As Boolean

                                blnContinueValidate = True

                                ' Column A, the rule code, must be present, at most 8 characters
                                ' and free of spaces; the length and space checks run only for a
                                ' non-empty value. For example "RC 01" passes the length check but
                                ' is logged for its space, and "RULECODE9" is logged for its 9
                                ' characters.
                                If IsDBStrNull(.Rows(i).Item("ConversionCode")).Length() = 0 Then
                                    ' Checking: Please enter Conversion Rule Code
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, _
                                        "0", "Conversion Rule Code", sOriWorksheetName, "")
                                    pf_ImportNTFSSubTranxCNVExcelValidation = False
                                    blnContinueValidate = False
                                End If

                                'NTFS Conversion Rule Code cannot be more than 8 characters
                                If IsDBStrNull(.Rows(i).Item("ConversionCode")) <> "" Then
                                    If IsDBStrNull(.Rows(i).Item("ConversionCode")).Length() > 8 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, _
                                            "2", "eight (8)", sOriWorksheetName, "")
                                        pf_ImportNTFSSubTranxCNVExcelValidation = False
                                        blnContinueValidate = False
                                    End If

                                    'NTFS Conversion Rule Code cannot contain space
                                    If IsDBStrNull(.Rows(i).Item("ConversionCode")).Length() > 0 Then
                                        sConvDecind = .Rows(i).Item("ConversionCode").ToString
                                        If sConvDecind.Contains(" ") = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, _
                                            "9", clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                            pf_ImportNTFSSubTranxCNVExcelValidation = False
                                            blnContinueValidate = False
                                        End If
                                    End If
                                End If

                                ' Column B, the rule description, must be present, at most 100
                                ' characters, and must not start or end with a space. The first
                                ' and last characters are taken with Substring only once the
                                ' length is known to be above zero, so a one-character description
                                ' is checked as both.
                                If IsDBStrNull(.Rows(i).Item("ConversionDesc")).Length() = 0 Then
                                    ' Checking: Please enter Conversion Rule Decription
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", i + 1, _
                                        "0", "Conversion Rule Description", sOriWorksheetName, "")
                                    pf_ImportNTFSSubTranxCNVExcelValidation = False
                                    blnContinueValidate = False
                                End If

                                'NTFS Conversion Rule Description cannot be more than 100 characters
                                If IsDBStrNull(.Rows(i).Item("ConversionDesc")) <> "" Then
                                    If IsDBStrNull(.Rows(i).Item("ConversionDesc")).Length() > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", i + 1, _
                                            "2", "hundred (100)", sOriWorksheetName, "")
                                        pf_ImportNTFSSubTranxCNVExcelValidation = False
                                        blnContinueValidate = False
                                    End If

                                    If IsDBStrNull(.Rows(i).Item("ConversionDesc")).Length() > 0 Then
                                        ' For " Sales" the first character is a space and the cell
                                        ' is logged with code "4"; for "Sales " the last-character
                                        ' check below logs it with code "26". Both findings are
                                        ' logged for " Sales ".
                                        sConvRateDecimal = .Rows(i).Item("ConversionDesc").ToString.Substring(0, 1)
                                        If sConvRateDecimal = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", i + 1, _
                                                "4", "Conversion Rule Description", sOriWorksheetName, "")
                                            pf_ImportNTFSSubTranxCNVExcelValidation = False
                                            blnContinueValidate = False
                                        End If
                                        sConvRateDecimal = .Rows(i).Item("ConversionDesc").ToString.Substring(.Rows(i).Item("ConversionDesc").ToString.Length - 1, 1)
                                        If sConvRateDecimal = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", i + 1, _
                                                "26", "Conversion Rule Description", sOriWorksheetName, "")
                                            pf_ImportNTFSSubTranxCNVExcelValidation = False
                                            blnContinueValidate = False
                                        End If
                                    End If
                                End If

                                ' Columns C and D only need to be present in this pass; whether
                                ' the sub transaction exists is checked in the second pass through
                                ' gf_ValidatedNTFSSubTranx.
                                If blnContinueValidate = True Then
                                    If IsDBStrNull(.Rows(i).Item("SubTranxCode")).Length() = 0 Then
                                        ' Checking: Please enter NTFS Sub Transaction Code
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", i + 1, _
                                            "0", "NTFS Sub Transaction Code", sOriWorksheetName, "")
                                        pf_ImportNTFSSubTranxCNVExcelValidation = False
                                        blnContinueValidate = False
                                    End If

                                    If IsDBStrNull(.Rows(i).Item("SubTranx")).Length() = 0 Then
                                        ' Checking: Please enter NTFS Sub Transaction Decription
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", i + 1, _
                                            "0", "NTFS Sub Transaction Description", sOriWorksheetName, "")
                                        pf_ImportNTFSSubTranxCNVExcelValidation = False
                                        blnContinueValidate = False
                                    End If
                                End If

                                ' Columns E and F follow the same rules as A and B, except that
                                ' the description limit is 200 characters. For example, a
                                ' 150-character conversion description passes here, while the same
                                ' text in column B would be logged.
                                If blnContinueValidate = True Then
                                    If IsDBStrNull(.Rows(i).Item("Code")).Length() = 0 Then
                                        ' Checking: Please enter Sub Transaction Conversion Rule Code
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", i + 1, _
                                            "0", "Sub Transaction Conversion Code", sOriWorksheetName, "")
                                        pf_ImportNTFSSubTranxCNVExcelValidation = False
                                        blnContinueValidate = False
                                    End If

                                    'NTFS Sub Transaction Conversion Rule Code cannot be more than 8 characters
                                    If IsDBStrNull(.Rows(i).Item("Code")) <> "" Then

                                        If IsDBStrNull(.Rows(i).Item("Code")).Length() > 8 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", i + 1, _
                                                "2", "eight (8)", sOriWorksheetName, "")
                                            pf_ImportNTFSSubTranxCNVExcelValidation = False
                                            blnContinueValidate = False
                                        End If

                                        'NTFS Sub Transaction Conversion Rule Code cannot contain space
                                        If IsDBStrNull(.Rows(i).Item("Code")).Length() > 0 Then
                                            ' A code with a space anywhere, such as "AB CD", is
                                            ' logged even when it fits in 8 characters; a code
                                            ' that is both too long and contains a space gets two
                                            ' findings.
                                            sCRILastChar = .Rows(i).Item("Code").ToString
                                            If sCRILastChar.Contains(" ") = True Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", i + 1, _
                                                    "9", clsError.resourcesError.GetString("CodeWithSpace"), sOriWorksheetName, "")
                                                pf_ImportNTFSSubTranxCNVExcelValidation = False
                                                blnContinueValidate = False
                                            End If
                                        End If
                                    End If

                                    If IsDBStrNull(.Rows(i).Item("Description")).Length() = 0 Then
                                        ' Checking: Please enter Sub Transaction Conversion Rule Decription
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", i + 1, _
                                            "0", "Sub Transaction Conversion Description", sOriWorksheetName, "")
                                        pf_ImportNTFSSubTranxCNVExcelValidation = False
                                        blnContinueValidate = False
                                    End If

                                    'NTFS Sub Transaction Conversion Rule Description cannot be more than 200 characters
                                    If IsDBStrNull(.Rows(i).Item("Description")) <> "" Then

                                        If IsDBStrNull(.Rows(i).Item("Description")).Length() > 200 Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", i + 1, _
                                                "2", "two hundred (200)", sOriWorksheetName, "")
                                            pf_ImportNTFSSubTranxCNVExcelValidation = False
                                            blnContinueValidate = False
                                        End If

                                        If IsDBStrNull(.Rows(i).Item("Description")).Length() > 0 Then
                                            sCRDLastChar = .Rows(i).Item("Description").ToString.Substring(0, 1)
                                            If sCRDLastChar = " " Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", i + 1, _
                                                    "4", "Sub Transaction Conversion Description", sOriWorksheetName, "")
                                                pf_ImportNTFSSubTranxCNVExcelValidation = False
                                                blnContinueValidate = False
                                            End If
                                            sCRDLastChar = .Rows(i).Item("Description").ToString.Substring(.Rows(i).Item("Description").ToString.Length - 1, 1)
                                            If sCRDLastChar = " " Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", i + 1, _
                                                    "26", "Sub Transaction Conversion Description", sOriWorksheetName, "")
                                                pf_ImportNTFSSubTranxCNVExcelValidation = False
                                                blnContinueValidate = False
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
            ' An exception returns False without adding a finding, so the error sheet the caller
            ' writes lists only the findings made before it.
            pf_ImportNTFSSubTranxCNVExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Second validation pass, called only after the cell pass succeeds. For each row it resolves
    ''' the rule and sub transaction to existing database codes, checks for clashes with the
    ''' database and with rows accepted earlier in the sheet, and appends each row that passes to
    ''' the two import tables. Because the tables grow as rows are accepted, every in-memory check
    ''' compares a row only with earlier accepted rows. Findings make the result False, but the
    ''' remaining rows are still processed.
    ''' </summary>
    Private Function gf_ValidatedImportNTFSSubTranxCNVExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, _
        ByRef dtblNTFSConversionRule As DataTable, ByRef dtblNTFSSubTranxConversion As DataTable, _
        ByRef sOriWorksheetName As String) As Boolean
        '------------------------------------------------------------------------
        'Process  : To effect data after the validation, then trigger import
        '------------------------------------------------------------------------
        Dim i As Integer
        Dim strConversionCode As String
        Dim strConversionSubTranxCode As String
        Dim strSubTranxCode As String
        Dim drQry() As DataRow
        Dim strSQL As String
        Dim strConversionCodeTemp As String
        Dim strConversionDescTemp As String
        Dim strCodeTemp As String
        Dim strDescTemp As String
        Dim drqrNew As DataRow
        Dim dtrNew As DataRow

        Try
            gf_ValidatedImportNTFSSubTranxCNVExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'Disabled Validation for empty checking
                        If .Rows.Count <> 0 Then
                            For i = 0 To .Rows.Count - 1
                                Dim blnContinueValidate As Boolean

                                blnContinueValidate = True
                                ' The three codes are reset for each row, so a code found for one
                                ' row never carries into the next; an empty code after the lookups
                                ' means no existing record was returned.
                                strConversionCode = ""
                                strConversionSubTranxCode = ""
                                strSubTranxCode = ""
                                '------------------------------------------------------------------------------------------------------------
                                ' Validation for Saving NTFS Conversion Rule
                                '------------------------------------------------------------------------------------------------------------
                                pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversion(Trim(.Rows(i).Item("ConversionCode")), Trim(.Rows(i).Item("ConversionDesc")), _
                                    strConversionCode)
                                ' The duplicate and clash checks for the rule apply only when the
                                ' lookup returned no stored rule with this exact code and
                                ' description; a rule found by the lookup is reused and skips
                                ' them.
                                If strConversionCode = "" Then
                                    ' Checking: The Conversion Rule Code has been duplicated in Database.
                                    If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDuplicated(Trim(.Rows(i).Item("ConversionCode")), _
                                        Trim(.Rows(i).Item("ConversionDesc"))) = True Then
                                        ' After this finding, blnContinueValidate skips the later
                                        ' rule checks and the sub transaction check, but the sub
                                        ' transaction conversion lookup and its first duplicate
                                        ' check below still run.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, _
                                            "7", "Conversion Rule Setup", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                        blnContinueValidate = False
                                    End If
                                End If

                                If blnContinueValidate = True Then
                                    If strConversionCode = "" Then
                                        ' Checking: The Conversion Rule Description has been duplicated in Database.
                                        If pclsAutomationNTFSNotesCNVCommon.gf_ValidatedNTFSConversionDescDuplicated( _
                                                Trim(.Rows(i).Item("ConversionCode")), Trim(.Rows(i).Item("ConversionDesc"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", i + 1, _
                                                "13", "Conversion Rule Setup", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                            blnContinueValidate = False
                                        End If
                                    End If
                                End If

                                If blnContinueValidate = True Then
                                    ' Checking: The Conversion Rule Code has been duplicated in Excel and Database.
                                    If strConversionCode = "" Then
                                        ' The in-memory checks are skipped while the rule table is
                                        ' empty, as it is for the first accepted row.
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then
                                            ' Single quotes are doubled so the value can sit
                                            ' inside a quoted literal of a DataTable.Select
                                            ' expression; "A'B" becomes "A''B" and still matches a
                                            ' stored "A'B".
                                            strConversionCodeTemp = Trim(.Rows(i).Item("ConversionCode"))
                                            strConversionCodeTemp = strConversionCodeTemp.Replace("'", "''")
                                            strConversionDescTemp = Trim(.Rows(i).Item("ConversionDesc"))
                                            strConversionDescTemp = strConversionDescTemp.Replace("'", "''")
                                            ' Finds an earlier accepted row with the same rule
                                            ' code but a different description, logged against
                                            ' column A. For example, after ("R1", "Sales") is
                                            ' accepted, a later ("R1", "Revenue") is logged here.
                                            drQry = dtblNTFSConversionRule.Select("Code = '" & strConversionCodeTemp & "' AND " & _
                                                "Description <> '" & strConversionDescTemp & "'")

                                            If drQry.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, _
                                                    "11", "Conversion Rule Setup", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                                blnContinueValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnContinueValidate = True Then
                                    ' Checking: The Conversion Rule Description has been duplicated in Excel and Database.
                                    If strConversionCode = "" Then
                                        If dtblNTFSConversionRule.Rows.Count > 0 Then
                                            strConversionCodeTemp = Trim(.Rows(i).Item("ConversionCode"))
                                            strConversionCodeTemp = strConversionCodeTemp.Replace("'", "''")
                                            strConversionDescTemp = Trim(.Rows(i).Item("ConversionDesc"))
                                            strConversionDescTemp = strConversionDescTemp.Replace("'", "''")
                                            ' The mirror check: a different rule code with the
                                            ' same description, logged against column B. After
                                            ' ("R1", "Sales"), a later ("R2", "Sales") is logged
                                            ' here.
                                            drQry = dtblNTFSConversionRule.Select("Code <> '" & strConversionCodeTemp & "' AND " & _
                                                "Description = '" & strConversionDescTemp & "'")

                                            If drQry.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", i + 1, _
                                                    "14", "Conversion Rule Setup", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                                blnContinueValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                '------------------------------------------------------------------------------------------------------------
                                ' Validation for Saving NTFS Sub Tranx
                                '------------------------------------------------------------------------------------------------------------
                                If blnContinueValidate = True Then
                                    ' Validate NTFS Sub Tranx Code and Desc
                                    If pclsAutomationNTFSSubGroupExportExcl.gf_ValidatedNTFSSubTranx(Trim(.Rows(i).Item("SubTranxCode")), _
                                            Trim(.Rows(i).Item("SubTranx")), strSubTranxCode) = False Then
                                        ' A sub transaction code and description rejected by
                                        ' gf_ValidatedNTFSSubTranx are logged against column C;
                                        ' strSubTranxCode keeps whatever that call left in it for
                                        ' the lookups below.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", i + 1, _
                                            "19", "NTFS Sub Transaction", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                        blnContinueValidate = False
                                    End If
                                End If

                                '------------------------------------------------------------------------------------------------------------
                                ' Validation for Saving NTFS Conversion Sub Tranx
                                '------------------------------------------------------------------------------------------------------------
                                Call gf_ValidatedConversionSubTranx( _
                                    Trim(.Rows(i).Item("ConversionCode")), Trim(.Rows(i).Item("ConversionDesc")), strSubTranxCode, _
                                    Trim(.Rows(i).Item("Code")), Trim(.Rows(i).Item("Description")), _
                                    strConversionSubTranxCode)

                                ' gf_ValidatedConversionSubTranx is called for every row, whatever
                                ' the earlier checks found, and leaves strConversionSubTranxCode
                                ' empty unless the database already holds this rule, sub
                                ' transaction, code and description together. In that case the row
                                ' is an existing record: every duplicate check below is skipped
                                ' and the saved row becomes an update. The check right here also
                                ' runs regardless of earlier findings.
                                If strConversionSubTranxCode = "" Then
                                    ' Checking: The conversion code has been duplicated.
                                    If gf_ValidatedConversionSubTranxDuplicated(Trim(.Rows(i).Item("ConversionCode")), _
                                            Trim(.Rows(i).Item("ConversionDesc")), Trim(.Rows(i).Item("Code")), _
                                            Trim(.Rows(i).Item("Description"))) = True Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", i + 1, _
                                            "7", "Sub Transaction Conversion", sOriWorksheetName, "")
                                        gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                        blnContinueValidate = False
                                    End If
                                End If

                                If blnContinueValidate = True Then
                                    If strConversionSubTranxCode = "" Then
                                        ' Checking: The conversion desc has been duplicated.
                                        If gf_ValidatedConversionSubTranxDescDuplicated(Trim(.Rows(i).Item("ConversionCode")), _
                                                Trim(.Rows(i).Item("ConversionDesc")), Trim(.Rows(i).Item("Code")), _
                                                Trim(.Rows(i).Item("Description"))) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", i + 1, _
                                                "13", "Sub Transaction Conversion", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                            blnContinueValidate = False
                                        End If
                                    End If
                                End If

                                ' Checking: The conversion code has been duplicated in Excel and Database.
                                If blnContinueValidate = True Then
                                    ' In-memory counterpart of the two database checks above.
                                    ' Within the same rule, an earlier accepted row with the same
                                    ' conversion code and a different description is logged
                                    ' against column E; the next block logs one with a different
                                    ' code and the same description against column F.
                                    If strConversionSubTranxCode = "" Then
                                        If dtblNTFSSubTranxConversion.Rows.Count > 0 Then
                                            strConversionCodeTemp = Trim(.Rows(i).Item("ConversionCode"))
                                            strConversionCodeTemp = strConversionCodeTemp.Replace("'", "''")
                                            strConversionDescTemp = Trim(.Rows(i).Item("ConversionDesc"))
                                            strConversionDescTemp = strConversionDescTemp.Replace("'", "''")
                                            strCodeTemp = Trim(.Rows(i).Item("Code"))
                                            strCodeTemp = strCodeTemp.Replace("'", "''")
                                            strDescTemp = Trim(.Rows(i).Item("Description"))
                                            strDescTemp = strDescTemp.Replace("'", "''")
                                            strSQL = "ConversionCode = '" & strConversionCodeTemp & "' AND " & _
                                                "ConversionDesc = '" & strConversionDescTemp & "' AND " & _
                                                "Code = '" & strCodeTemp & "' AND " & _
                                                "Description <> '" & strDescTemp & "'"

                                            drQry = dtblNTFSSubTranxConversion.Select(strSQL)
                                            If drQry.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", i + 1, _
                                                    "11", "Sub Transaction Conversion", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                                blnContinueValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnContinueValidate = True Then
                                    ' Checking: The conversion description has been duplicated in Excel and Database.
                                    If strConversionSubTranxCode = "" Then
                                        If dtblNTFSSubTranxConversion.Rows.Count > 0 Then
                                            strConversionCodeTemp = Trim(.Rows(i).Item("ConversionCode"))
                                            strConversionCodeTemp = strConversionCodeTemp.Replace("'", "''")
                                            strConversionDescTemp = Trim(.Rows(i).Item("ConversionDesc"))
                                            strConversionDescTemp = strConversionDescTemp.Replace("'", "''")
                                            strCodeTemp = Trim(.Rows(i).Item("Code"))
                                            strCodeTemp = strCodeTemp.Replace("'", "''")
                                            strDescTemp = Trim(.Rows(i).Item("Description"))
                                            strDescTemp = strDescTemp.Replace("'", "''")
                                            ' For example, under rule ("R1", "Sales"), rows ("C1",
                                            ' "Cash") then ("C2", "Cash") log the second against
                                            ' column F, while the same pair under a different rule
                                            ' does not clash.
                                            strSQL = "ConversionCode = '" & strConversionCodeTemp & "' AND " & _
                                                "ConversionDesc = '" & strConversionDescTemp & "' AND " & _
                                                "Code <> '" & strCodeTemp & "' AND " & _
                                                "Description = '" & strDescTemp & "'"

                                            drQry = dtblNTFSSubTranxConversion.Select(strSQL)
                                            If drQry.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", i + 1, _
                                                    "14", "Sub Transaction Conversion", sOriWorksheetName, "")
                                                gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                                blnContinueValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                '------------------------------------------------------------------------------------------------------------
                                ' Validation for Redundant in-correct datain CNV Table
                                '------------------------------------------------------------------------------------------------------------
                                ' Checking: The sub transaction has already been converted under this rule in Database.
                                If blnContinueValidate = True Then
                                    ' A sub transaction may be converted once per rule: if the
                                    ' database already links this rule to strSubTranxCode, both
                                    ' the rule cell in column A and the sub transaction cell in
                                    ' column C are logged.
                                    If strConversionSubTranxCode = "" Then
                                        If gf_ValidatedConversionNotesSubTranx( _
                                                Trim(.Rows(i).Item("ConversionCode")), Trim(.Rows(i).Item("ConversionDesc")), _
                                                strSubTranxCode) = True Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, _
                                                "16", "RedundantNTFSSubTranxConversion", sOriWorksheetName, "")
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", i + 1, _
                                                "16", "RedundantNTFSSubTranxConversion", sOriWorksheetName, "")
                                            gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                            blnContinueValidate = False
                                        End If
                                    End If
                                End If

                                If blnContinueValidate = True Then
                                    ' The same once-per-rule check against earlier accepted rows,
                                    ' comparing the stored sub transaction code rather than the
                                    ' sheet text; two rows naming the same sub transaction under
                                    ' one rule log the second against A and C.
                                    If strConversionSubTranxCode = "" Then
                                        ' Checking: Excel validation for potential duplicate
                                        If dtblNTFSSubTranxConversion.Rows.Count > 0 Then
                                            strConversionCodeTemp = Trim(.Rows(i).Item("ConversionCode"))
                                            strConversionCodeTemp = strConversionCodeTemp.Replace("'", "''")
                                            strConversionDescTemp = Trim(.Rows(i).Item("ConversionDesc"))
                                            strConversionDescTemp = strConversionDescTemp.Replace("'", "''")
                                            strSQL = "ConversionCode = '" & strConversionCodeTemp & "' AND " & _
                                                "ConversionDesc = '" & strConversionDescTemp & "' AND " & _
                                                "Fin_Notes_SubTranx_Code = '" & strSubTranxCode & "'"

                                            drQry = dtblNTFSSubTranxConversion.Select(strSQL)
                                            If drQry.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", i + 1, _
                                                    "16", "RedundantNTFSSubTranxConversion", sOriWorksheetName, "")
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", i + 1, _
                                                    "16", "RedundantNTFSSubTranxConversion", sOriWorksheetName, "")

                                                gf_ValidatedImportNTFSSubTranxCNVExcel = False
                                                blnContinueValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                '------------------------------------------------------------------------------------------------------------
                                ' Building datatable to be imported
                                '------------------------------------------------------------------------------------------------------------
                                ' Build Import Rule Table information
                                If blnContinueValidate = True Then
                                    ' Accepted rows are added to the import tables here. A rule
                                    ' row is added only for the first occurrence of its code and
                                    ' description, so ten accepted sheet rows under one rule give
                                    ' one rule row and ten sub transaction rows. The code columns
                                    ' carry the database codes found above, or empty strings for
                                    ' new records, which the reimport check and the save steps
                                    ' read.
                                    strConversionCodeTemp = Trim(.Rows(i).Item("ConversionCode"))
                                    strConversionCodeTemp = strConversionCodeTemp.Replace("'", "''")
                                    strConversionDescTemp = Trim(.Rows(i).Item("ConversionDesc"))
                                    strConversionDescTemp = strConversionDescTemp.Replace("'", "''")
                                    drQry = dtblNTFSConversionRule.Select("Code = '" & strConversionCodeTemp & "' AND " & _
                                            "Description = '" & strConversionDescTemp & "'")

                                    If drQry.Length = 0 Then
                                        drqrNew = dtblNTFSConversionRule.NewRow

                                        drqrNew.Item("Fin_Notes_Conversion_Code") = strConversionCode
                                        drqrNew.Item("Code") = Trim(.Rows(i).Item("ConversionCode"))
                                        drqrNew.Item("Description") = Trim(.Rows(i).Item("ConversionDesc"))

                                        dtblNTFSConversionRule.Rows.Add(drqrNew)
                                    End If

                                    ' Build Sub Tranxation Conversion Table
                                    dtrNew = dtblNTFSSubTranxConversion.NewRow

                                    ' An empty value makes gf_SaveRecordConversionSubTranx call
                                    ' the insert procedure for this row; a found code makes it
                                    ' call the update procedure with that code.
                                    dtrNew.Item("Fin_Notes_ConversionSubCat_Code") = strConversionSubTranxCode
                                    dtrNew.Item("Fin_Notes_Conversion_Code") = strConversionCode
                                    dtrNew.Item("ConversionCode") = Trim(.Rows(i).Item("ConversionCode"))
                                    dtrNew.Item("ConversionDesc") = Trim(.Rows(i).Item("ConversionDesc"))
                                    dtrNew.Item("Fin_Notes_SubTranx_Code") = strSubTranxCode
                                    dtrNew.Item("Code") = Trim(.Rows(i).Item("Code"))
                                    dtrNew.Item("Description") = Trim(.Rows(i).Item("Description"))

                                    dtblNTFSSubTranxConversion.Rows.Add(dtrNew)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Unlike the cell pass, an exception here is reported through gf_ErrorHandler as well
            ' as returning False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportNTFSSubTranxCNVExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up an existing sub transaction conversion for the group matching all five values: rule
    ''' code and description, stored sub transaction code, conversion code and description. On a
    ''' match it writes the first row's Fin_Notes_ConversionSubCat_Code into the last argument and
    ''' returns True; with no match or an exception, that argument is left as passed. The caller
    ''' uses only the argument, which decides whether the row is saved as an insert or an update.
    ''' </summary>
    Private Function gf_ValidatedConversionSubTranx(ByRef sConversionRuleCode As String, ByRef sConversionDesc As String, _
            ByRef sFin_Notes_SubTranx_Code As String, ByRef sCode As String, ByRef sDesc As String, ByRef sFin_Notes_ConversionSubCat_Code As String) As Boolean
        '------------------------------------------------------------------------
        'Process  : To validate Sub Transaction Conversion record
        '------------------------------------------------------------------------
        Dim strSQL As String
        Dim dsExecSQL As New DataSet
        Dim sConversionRuleCodeTemp As String
        Dim sConversionDescTemp As String
        Dim sCodeTemp As String
        Dim sDescTemp As String

        Try
            gf_ValidatedConversionSubTranx = False

            ' Look if same set of data exists in db, read for existing fields
            strSQL = ""
            ' Quotes in the four text values are doubled so that a value such as "A'B" stays
            ' inside its SQL string literal.
            sConversionRuleCodeTemp = sConversionRuleCode
            sConversionRuleCodeTemp = sConversionRuleCodeTemp.Replace("'", "''")
            sConversionDescTemp = sConversionDesc
            sConversionDescTemp = sConversionDescTemp.Replace("'", "''")
            sCodeTemp = sCode
            sCodeTemp = sCodeTemp.Replace("'", "''")
            sDescTemp = sDesc
            sDescTemp = sDescTemp.Replace("'", "''")

            ' Joining to M_Notes_Conversion lets the rule be matched by its code and description
            ' rather than its internal key; the NOLOCK hints read both tables without taking
            ' shared locks.
            strSQL = "SELECT Fin_Notes_ConversionSubCat_Code FROM M_Notes_ConversionSubTranx A WITH (NOLOCK) " & _
                "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code" & _
                " WHERE A.GroupCode = '" & GroupId & "' AND B.Code = '" & (sConversionRuleCodeTemp) & "' AND " & _
                "      B.Description = '" & (sConversionDescTemp) & "' AND Fin_Notes_SubTranx_Code  = '" & (sFin_Notes_SubTranx_Code) & "' AND " & _
                "      A.Code = '" & (sCodeTemp) & "' AND A.Description = '" & (sDescTemp) & "'"

            ' A result with no table or no rows leaves the output argument untouched and the
            ' result False.
            dsExecSQL = gf_ExecuteDataset(strSQL)
            With dsExecSQL
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is read; further matches are ignored.
                            sFin_Notes_ConversionSubCat_Code = .Rows(0).Item("Fin_Notes_ConversionSubCat_Code")
                            gf_ValidatedConversionSubTranx = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedConversionSubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the group already holds, under this rule, a conversion with the same code
    ''' and a different description; the caller then logs column E. An exception returns False,
    ''' which the caller treats as no clash.
    ''' </summary>
    Private Function gf_ValidatedConversionSubTranxDuplicated(ByRef sConversionRuleCode As String, ByRef sConversionDesc As String, _
            ByRef sCode As String, ByRef sDesc As String) As Boolean
        '------------------------------------------------------------------------
        'Process  : To validate Sub Transaction Conversion record has been duplicated in Database.
        '------------------------------------------------------------------------
        Dim strSQL As String
        Dim dsExecSQL As New DataSet
        Dim sConversionRuleCodeTemp As String
        Dim sConversionDescTemp As String
        Dim sCodeTemp As String
        Dim sDescTemp As String

        Try
            gf_ValidatedConversionSubTranxDuplicated = False

            ' Look if same set of data exists in db, read for existing fields
            strSQL = ""
            sConversionRuleCodeTemp = sConversionRuleCode
            sConversionRuleCodeTemp = sConversionRuleCodeTemp.Replace("'", "''")
            sConversionDescTemp = sConversionDesc
            sConversionDescTemp = sConversionDescTemp.Replace("'", "''")
            sCodeTemp = sCode
            sCodeTemp = sCodeTemp.Replace("'", "''")
            sDescTemp = sDesc
            sDescTemp = sDescTemp.Replace("'", "''")

            ' Only whether any row comes back matters, so the selected columns are not read.
            strSQL = "SELECT * FROM M_Notes_ConversionSubTranx A WITH (NOLOCK) " & _
                "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code" & _
                " WHERE A.GroupCode = '" & GroupId & "' AND B.Code = '" & (sConversionRuleCodeTemp) & "' AND " & _
                "      B.Description = '" & (sConversionDescTemp) & "' AND A.Code = '" & (sCodeTemp) & "' AND " & _
                "      A.Description <> '" & (sDescTemp) & "'"

            dsExecSQL = gf_ExecuteDataset(strSQL)
            With dsExecSQL
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedConversionSubTranxDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedConversionSubTranxDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' The mirror of gf_ValidatedConversionSubTranxDuplicated: True when the group already holds,
    ''' under this rule, a different conversion code with the same description. For example, if rule
    ''' R1 stores ("C1", "Cash"), a sheet row ("C2", "Cash") under R1 returns True and is logged
    ''' against column F.
    ''' </summary>
    Private Function gf_ValidatedConversionSubTranxDescDuplicated(ByRef sConversionRuleCode As String, ByRef sConversionDesc As String, _
            ByRef sCode As String, ByRef sDesc As String) As Boolean
        '------------------------------------------------------------------------
        'Process  : To validate Sub Transaction Conversion record has been duplicated in Database.
        '------------------------------------------------------------------------
        Dim strSQL As String
        Dim dsExecSQL As New DataSet
        Dim sConversionRuleCodeTemp As String
        Dim sConversionDescTemp As String
        Dim sCodeTemp As String
        Dim sDescTemp As String

        Try
            gf_ValidatedConversionSubTranxDescDuplicated = False

            ' Look if same set of data exists in db, read for existing fields
            strSQL = ""
            sConversionRuleCodeTemp = sConversionRuleCode
            sConversionRuleCodeTemp = sConversionRuleCodeTemp.Replace("'", "''")
            sConversionDescTemp = sConversionDesc
            sConversionDescTemp = sConversionDescTemp.Replace("'", "''")
            sCodeTemp = sCode
            sCodeTemp = sCodeTemp.Replace("'", "''")
            sDescTemp = sDesc
            sDescTemp = sDescTemp.Replace("'", "''")

            ' The pair A.Code <> and A.Description = is what separates this query from the one in
            ' gf_ValidatedConversionSubTranxDuplicated, which swaps the two comparisons.
            strSQL = "SELECT * FROM M_Notes_ConversionSubTranx A WITH (NOLOCK) " & _
                "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code" & _
                " WHERE A.GroupCode = '" & GroupId & "' AND B.Code = '" & (sConversionRuleCodeTemp) & "' AND " & _
                "      B.Description = '" & (sConversionDescTemp) & "' AND A.Code <> '" & (sCodeTemp) & "' AND " & _
                "      A.Description = '" & (sDescTemp) & "'"

            dsExecSQL = gf_ExecuteDataset(strSQL)
            With dsExecSQL
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedConversionSubTranxDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedConversionSubTranxDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' True when the group already links this rule, by code and description, to the given stored
    ''' sub transaction code. The caller reaches it only for rows without an exact existing match,
    ''' so a row repeating a stored record exactly is treated as an update instead.
    ''' </summary>
    Private Function gf_ValidatedConversionNotesSubTranx(ByRef sConversionRuleCode As String, ByRef sConversionDesc As String, _
            ByRef sFin_Notes_SubTranx_Code As String) As Boolean
        '------------------------------------------------------------------------
        'Process  : To validate Sub Transaction Conversion record has been duplicated in Database.
        '------------------------------------------------------------------------
        Dim strSQL As String
        Dim dsExecSQL As New DataSet
        Dim sConversionRuleCodeTemp As String
        Dim sConversionDescTemp As String

        Try
            gf_ValidatedConversionNotesSubTranx = False

            ' Look if same set of data exists in db, read for existing fields
            strSQL = ""
            sConversionRuleCodeTemp = sConversionRuleCode
            sConversionRuleCodeTemp = sConversionRuleCodeTemp.Replace("'", "''")
            sConversionDescTemp = sConversionDesc
            sConversionDescTemp = sConversionDescTemp.Replace("'", "''")

            ' The conversion code and description are not part of this filter, so an existing
            ' conversion under the rule for that sub transaction counts whatever its code.
            strSQL = "SELECT * FROM M_Notes_ConversionSubTranx A WITH (NOLOCK) " & _
                "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code" & _
                " WHERE A.GroupCode = '" & GroupId & "' AND B.Code = '" & (sConversionRuleCodeTemp) & "' AND " & _
                "      B.Description = '" & (sConversionDescTemp) & "' AND Fin_Notes_SubTranx_Code  = '" & (sFin_Notes_SubTranx_Code) & "'"

            dsExecSQL = gf_ExecuteDataset(strSQL)
            With dsExecSQL
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedConversionNotesSubTranx = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedConversionNotesSubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Saves each row of the sub transaction table through a stored procedure: rows with an empty
    ''' Fin_Notes_ConversionSubCat_Code go to the insert procedure, the others to the update
    ''' procedure with that code. An audit entry is written before each call; if one fails, the
    ''' method returns False and the remaining rows are not sent, while rows already sent are not
    ''' undone here. An empty table saves nothing and returns True.
    ''' </summary>
    Private Function gf_SaveRecordConversionSubTranx(ByRef dtblNTFSSubTranxConversion As DataTable) As Boolean
        '------------------------------------------------------------------------
        ' Process: Save NTFS Sub Tranx Conversion Record
        '------------------------------------------------------------------------

        Try
            Dim i As Integer
            Dim strCmdType As String = ""
            Dim sFin_Notes_ConversionSubCat_Code As String = ""
            Dim strProc_Name As String
            Dim sReturnParam As String = ""
            Dim strLog As String = ""

            gf_SaveRecordConversionSubTranx = True

            ' Update ConversionCode as Int for storage
            '------------------------------------------------------------------------------------------------------------
            ' Insert & Update M_Notes_ConversionSubTranx Table
            '------------------------------------------------------------------------------------------------------------
            Dim oParamFin_Notes_ConversionSubCat_Code As New SqlParameter("@Fin_Notes_ConversionSubCat_Code", SqlDbType.Int)
            ' The parameter objects are created once and reused for every row, so each value is
            ' set again per row; the code parameters are Int and receive the table's string
            ' values.
            Dim oParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim oParamFin_Notes_Conversion_Code As New SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            Dim oParamFin_Notes_SubTranx_Code As New SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            Dim oParamCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim oParamDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 200)
            Dim oParamLoginId As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim oParamFin_Notes_ConversionSubCat_ReturnCode As New SqlParameter("@Fin_Notes_ConversionSubCat_ReturnCode", SqlDbType.Int)

            With dtblNTFSSubTranxConversion
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        sFin_Notes_ConversionSubCat_Code = IsDBStrNull((.Rows(i).Item("Fin_Notes_ConversionSubCat_Code")))

                        If sFin_Notes_ConversionSubCat_Code = "" Then
                            strProc_Name = "Finproc_M_Notes_ConversionSubTranxInsert"
                            ' For an insert, the key parameter is sent as 0 and the return-code
                            ' parameter is made an output; its direction stays Output on later
                            ' rows because the same object is reused.
                            oParamFin_Notes_ConversionSubCat_ReturnCode.Direction = ParameterDirection.Output
                            oParamFin_Notes_ConversionSubCat_ReturnCode.Value = ""
                            oParamFin_Notes_ConversionSubCat_Code.Value = 0
                            strCmdType = "Insert"
                        Else
                            strProc_Name = "Finproc_M_Notes_ConversionSubTranxUpdate"
                            oParamFin_Notes_ConversionSubCat_Code.Value = sFin_Notes_ConversionSubCat_Code
                            strCmdType = "Update"
                        End If

                        ' GroupId and LoginId are read for each row, so every row is saved under
                        ' the same group and login.
                        oParamGroupCode.Value = GroupId
                        oParamFin_Notes_Conversion_Code.Value = Trim(IsDBStrNull(.Rows(i).Item("Fin_Notes_Conversion_Code")))
                        oParamFin_Notes_SubTranx_Code.Value = Trim(IsDBStrNull(.Rows(i).Item("Fin_Notes_SubTranx_Code")))
                        oParamCode.Value = Trim(IsDBStrNull(.Rows(i).Item("Code")))
                        oParamDesc.Value = Trim(IsDBStrNull(.Rows(i).Item("Description")))
                        oParamLoginId.Value = LoginId

                        ' Audit Trail
                        If gf_AuditTrialInsert("M_NTFS_ConversionSubTranx", "", "", "", oParamCode.Value, "", "", "", "", _
                                    strLog, "", "", "", sReturnParam, strCmdType, False, "") = False Then
                            ' The audit entry names the table, the conversion code and whether the
                            ' row is an insert or an update; when it fails, the stored procedure
                            ' for that row is not called.
                            gf_SaveRecordConversionSubTranx = False
                            Exit Function
                        End If

                        ' The last element of the parameter array is the return-code parameter on
                        ' inserts and Nothing on updates; the procedure's result is not read back
                        ' here.
                        Call gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                            (strProc_Name), New SqlParameter() {oParamFin_Notes_ConversionSubCat_Code, _
                            oParamGroupCode, oParamFin_Notes_Conversion_Code, _
                            oParamFin_Notes_SubTranx_Code, oParamCode, oParamDesc, _
                            oParamLoginId, IIf(sFin_Notes_ConversionSubCat_Code = "", _
                            oParamFin_Notes_ConversionSubCat_ReturnCode, Nothing)})
                    Next
                End If
            End With

        Catch ex As Exception
            gf_SaveRecordConversionSubTranx = False
            ' An exception is reported and returns False; rows sent before it are not undone here.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Export Template"
    ''' <summary>
    ''' Exports the template workbook to txtDefaultLoc. It builds the file name, asks before
    ''' overwriting, fills the export tables from the database, and hands them with the
    ''' NTFSSubTranxCNVAutomation.rdlc report to gf_ExecuteExcel. It then renames and titles the
    ''' sheets and writes an audit entry. Returns False if the user declines the overwrite, if
    ''' loading the data or writing the audit fails, or on an exception, whose message is shown.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, ByRef txtFileName As FMerge_TextBox, _
        ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        '--------------------------------------------------------------------------------------------
        'Purpose    :   Export Add NTFS Sub Tranx template
        '--------------------------------------------------------------------------------------------

        Try
            ' Initializes the value
            gf_ExportTemplate = True

            Dim strExportPath As String = txtDefaultLoc.Text.Trim
            Dim strFileName As String = ""
            Dim strTempPeriod As String

            ' Validation for Filename if default filename is unchecked
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                ' A default name is built when the default-name box is ticked or the name box is
                ' blank: "NTFSSubTranxCNV_Automation_", the group name, "_", the current year and
                ' the period padded to two digits, so period "3" becomes "03" and "12" is kept.
                strTempPeriod = CurrentPeriod
                ' Pad the period to 2 digits
                If strTempPeriod.Length = 1 Then
                    strTempPeriod = "0" & strTempPeriod
                End If
                strFileName = "NTFSSubTranxCNV_Automation_" & GroupName & "_" & CurrentYear & strTempPeriod
            Else
                strFileName = txtFileName.Text.Trim
            End If
            ' The name goes through gs_ReplaceFileNameNotAllowSpecialChar before the existence
            ' check and the export, so both use the name as that call leaves it.
            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ' The check looks for the name with ".xls" appended; declining the overwrite ends the
            ' export with an information message rather than an error.
            If System.IO.File.Exists(strExportPath & "\" & strFileName & ".xls") = True Then
                If gclsError.gf_DialogResult("OverWriteExcel") <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If
            ' End of Validation for Filename if default filename is unchecked

            ' Create datatable to store Data
            gf_ClearDatatable()
            ' gf_ClearDatatable rebuilds the columns first, because gf_InitializeExportDataTable
            ' fills rows by column name into the same tables.
            If gf_InitializeExportDataTable() = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            'Export process
            Dim strConditions As String = ""
            ' gf_ExecuteExcel receives a new ReportViewer, lDSExport, the report file, dataset and
            ' sheet names, the file name and the path. gf_ChangeWorksheetName then reopens
            ' strExportPath\strFileName.xls, so that file has to exist once this call returns.
            Dim objReportViewer As New ReportViewer
            Dim strrdlcname As String = "NTFSSubTranxCNVAutomation.rdlc"
            Dim strDataSetName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strSheetName As String = "NTFSSubTranxCNV_Automation"
            ' gf_ChangeWorksheetName later looks the sheets up as Sheet1, Sheet2 and Sheet3,
            ' whatever sheet name is passed here.
            Dim strNA As String = "ABC"

            ' Export the template in Excel file
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, objReportViewer, lDSExport, strSheetName, strDataSetName, _
                strrdlcname, strFileName, strNA, strConditions, strExportPath, "")

            '-----------------------------------------------------------------------
            ' 1st worksheet: Add_NTFS_SubTranx_CNV
            ' 2nd worksheet: NTFS CNV Rule (Name - NTFSCNVRule_Listing)
            ' 3rd worksheet: NTFS Tranx (Name - NTFSSubTranx_Listing)
            '-----------------------------------------------------------------------
            gf_ChangeWorksheetName(strExportPath, strFileName)

            ' Write audit trail
            If gclsExtended.gf_AuditTrialInsert(sFormName, strExportPath, strFileName, "", "", "", "", "", "", _
                        "", "", "", "", "", "Export", False, "") = False Then
                ' The audit entry is written after the file is saved, so a failure here returns
                ' False while the exported file stays on disk.
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            Dim strErrMsg As String
            strErrMsg = ex.Message

            ' A file-in-use error is recognised by two fragments of the exception text and
            ' replaced with a shorter message; other messages are shown as they are.
            If strErrMsg.Contains("The process cannot access the file") And strErrMsg.Contains("because it is being used by another process") Then
                strErrMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Empties the three export tables and recreates their columns, so each export starts from
    ''' empty tables even when the same object has exported before. Exceptions are caught and
    ''' ignored, so gf_ExportTemplate carries on regardless.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        '--------------------------------------------------------------------------------------------
        'Purpose    :   Clear data and remove column
        '--------------------------------------------------------------------------------------------
        Try
            ' Clear existing Group Dataset
            dtExportMain.Rows.Clear()
            ' Columns are cleared as well as rows, so adding the same column names again below
            ' does not raise a duplicate-column error on a second export.
            dtExportMain.Columns.Clear()

            dtExportCNVRule.Rows.Clear()
            dtExportCNVRule.Columns.Clear()

            dtExportSubTranx.Rows.Clear()
            dtExportSubTranx.Columns.Clear()

            ' Add column for dtExportMain
            With dtExportMain
                ' These names match the ones gf_ValidateExcelColumnName gives an imported sheet.
                .Columns.Add("ConversionCode", Type.GetType("System.String"))
                .Columns.Add("ConversionDesc", Type.GetType("System.String"))
                .Columns.Add("SubTranxCode", Type.GetType("System.String"))
                .Columns.Add("SubTranx", Type.GetType("System.String"))
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            ' Add column for dtExportCNVRule
            With dtExportCNVRule
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            ' Add column for dtExportSubTranx
            With dtExportSubTranx
                ' The section and main transaction columns give each listed sub transaction its
                ' place in the hierarchy.
                .Columns.Add("SectionCode", Type.GetType("System.String"))
                .Columns.Add("Section", Type.GetType("System.String"))
                .Columns.Add("MainTranxCode", Type.GetType("System.String"))
                .Columns.Add("MainTranx", Type.GetType("System.String"))
                .Columns.Add("SubTranxCode", Type.GetType("System.String"))
                .Columns.Add("SubTranx", Type.GetType("System.String"))
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the three export tables for the current group: existing sub transaction conversions
    ''' with their rule and sub transaction text, the rule list, and the sub transaction list with
    ''' section and main transaction. Each query result is copied row by row into the matching
    ''' table; an empty result leaves that table without rows and the export goes on. An exception
    ''' is reported and returns False, which stops the export.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        '--------------------------------------------------------------------------------------------
        'Purpose    :   Initialize data for export
        '--------------------------------------------------------------------------------------------
        Try
            ' Initializes the value
            gf_InitializeExportDataTable = True

            ' Add Table for savinng
            Dim ds As New DataSet
            Dim dt As DataTable
            Dim dtRow As DataRow
            Dim strSQL As String
            Dim i As Integer

            '---------------------------------------------------------------------------------------
            ' dtExportMain data
            '---------------------------------------------------------------------------------------
            strSQL = "SELECT B.Code AS ConversionRuleCode, B.Description AS ConversionRule, C.Code AS SubTranxCode, C.Description AS SubTranx," & _
                "        A.Code, A.Description" & _
                " FROM M_Notes_ConversionSubTranx A WITH (NOLOCK) " & _
                "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code" & _
                "      INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON A.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code" & _
                " WHERE A.GroupCode = '" & GroupId & "' ORDER BY B.Code, C.Code, A.Code"

            ' The query aliases the rule and sub transaction columns and the copy below maps them
            ' onto dtExportMain's names, so ConversionRuleCode lands in ConversionCode and
            ' ConversionRule in ConversionDesc; rows come ordered by rule code, sub transaction
            ' code and conversion code.
            ds = gf_NewExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        For i = 0 To dt.Rows.Count - 1
                            dtRow = dtExportMain.NewRow
                            dtRow.Item("ConversionCode") = dt.Rows(i).Item("ConversionRuleCode")
                            dtRow.Item("ConversionDesc") = dt.Rows(i).Item("ConversionRule")
                            dtRow.Item("SubTranxCode") = dt.Rows(i).Item("SubTranxCode")
                            dtRow.Item("SubTranx") = dt.Rows(i).Item("SubTranx")
                            dtRow.Item("Code") = dt.Rows(i).Item("Code")
                            dtRow.Item("Description") = dt.Rows(i).Item("Description")

                            dtExportMain.Rows.Add(dtRow)
                        Next
                    End If
                    dt = Nothing
                End If
            End With

            '---------------------------------------------------------------------------------------
            ' dtExportCNVRule
            '---------------------------------------------------------------------------------------
            strSQL = "SELECT Code, Description FROM M_Notes_Conversion WITH (NOLOCK)" & _
                " WHERE GroupCode = '" & GroupId & "" & _
                "' ORDER BY Code"

            ' The empty string joined after GroupId adds nothing, so the filter closes its quote
            ' right before ORDER BY Code.
            ds = gf_NewExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        For i = 0 To dt.Rows.Count - 1
                            dtRow = dtExportCNVRule.NewRow
                            dtRow.Item("Code") = dt.Rows(i).Item("Code")
                            dtRow.Item("Description") = dt.Rows(i).Item("Description")

                            dtExportCNVRule.Rows.Add(dtRow)
                        Next
                    End If
                    dt = Nothing
                End If
            End With

            '---------------------------------------------------------------------------------------
            ' dtExportSubTranx
            '---------------------------------------------------------------------------------------
            strSQL = "SELECT A.Code AS SectionCode, A.Description AS Section, B.Code AS MainTranxCode, B.Description AS MainTranx," & _
                "        C.Code AS SubTranxCode, C.Description AS SubTranx" & _
                " FROM M_Notes_Section A WITH (NOLOCK) " & _
                "INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON " & _
                "     A.Fin_Notes_Section_Code = B.Fin_Notes_Section_Code" & _
                "      INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code" & _
                " WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code, B.Code, C.Code"

            ' Joins section, main transaction and sub transaction through their key columns and
            ' keeps only the group's sections, ordered by section code, then main transaction
            ' code, then sub transaction code.
            ds = gf_NewExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        For i = 0 To dt.Rows.Count - 1
                            dtRow = dtExportSubTranx.NewRow
                            dtRow.Item("SectionCode") = dt.Rows(i).Item("SectionCode")
                            dtRow.Item("Section") = dt.Rows(i).Item("Section")
                            dtRow.Item("MainTranxCode") = dt.Rows(i).Item("MainTranxCode")
                            dtRow.Item("MainTranx") = dt.Rows(i).Item("MainTranx")
                            dtRow.Item("SubTranxCode") = dt.Rows(i).Item("SubTranxCode")
                            dtRow.Item("SubTranx") = dt.Rows(i).Item("SubTranx")

                            dtExportSubTranx.Rows.Add(dtRow)
                        Next
                    End If
                    dt = Nothing
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Reopens the exported file through Excel automation and turns the report output into the
    ''' template layout. Sheet1 is renamed to the import sheet name and its tab coloured; Sheet2 and
    ''' Sheet3 become the rule and sub transaction listings with a bold title. It then shows
    ''' gridlines on every sheet, selects the first sheet, saves without prompts and releases Excel.
    ''' On an exception, Excel is released and the exception is rethrown. The return value is never
    ''' set, so a normal return gives False, and the caller ignores it.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        '-----------------------------------------------------------------------------------
        ' Process: To change the worksheet name with standard name. As excel is a report,
        '               we need to rename the name of file.
        '-----------------------------------------------------------------------------------
        Dim objApp As Excel.Application = New Excel.ApplicationClass
        Dim objWb As Excel.Workbook
        Dim objWsheet1 As Excel.Worksheet
        Dim objWsheet2 As Excel.Worksheet
        Dim objWsheet3 As Excel.Worksheet

        Try
            ' 1st worksheet: Conversion Rule
            objWb = objApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            ' The sheets are looked up by the names Sheet1, Sheet2 and Sheet3; a missing one
            ' raises an error that the Catch rethrows.
            objWsheet1 = objWb.Sheets("Sheet1")
            objWsheet1.Name = strAddNTFSSubTranxCNVName
            objWsheet1.Tab.ColorIndex = 6 'yellow
            objWsheet2 = objWb.Sheets("Sheet2")
            With objWsheet2
                ' On each listing sheet, the first row of the report output is deleted, a title
                ' row is inserted at row 1 and a blank row at row 2, so data that started at row 2
                ' ends up starting at row 3.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSCNVRule_Listing"

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "NTFS Conversion Rule Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            objWsheet3 = objWb.Sheets("Sheet3")
            With objWsheet3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = "NTFSSubTranx_Listing"

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False

                .Cells(1, 1) = "NTFS Sub Transaction Listing"
                .Cells(1, 1).Font.Bold = True

                .Range("A2").EntireRow.Insert()
            End With

            ' Show gridlines on every worksheet
            Dim oWorkSheet As Excel.Worksheet
            ' DisplayGridlines belongs to the window rather than the sheet, so each sheet is
            ' activated in turn before the setting is applied to the active window.
            For Each oWorkSheet In objWb.Worksheets
                oWorkSheet.Activate()
                objApp.ActiveWindow.DisplayGridlines = True
            Next

            'Select 1st worksheet
            objWsheet1.Select()

            ' DisplayAlerts is turned off so saving does not stop on an Excel prompt.
            objApp.DisplayAlerts = False
            objWb.Save()
            gclsExtended.gf_KillExcelProcess(objApp, objWb)
        Catch ex As Exception
            ' Alerts are turned off and Excel is released before rethrowing, so Excel is released
            ' even when renaming fails; the exception then reaches the Catch of gf_ExportTemplate,
            ' which shows its message.
            objApp.DisplayAlerts = False
            gclsExtended.gf_KillExcelProcess(objApp, objWb)
            Throw
        End Try
    End Function
#End Region

#End Region

#Region "Batch Processing - Specific to NTFS Conversion"
    ''' <summary>
    ''' Asks gf_ValidateAllowProcessForm whether the current user group may use the form key
    ''' "ImpExpNTFSSetupTool" and returns that answer; an exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        '--------------------------------------------------------------------------------------
        'Purpose    :   To validate user security for batch processing
        '--------------------------------------------------------------------------------------

        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' The True set above is replaced by this call's result, and an exception sets False,
            ' so True is returned only when this call says so.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm( _
                "ImpExpNTFSSetupTool", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

End Class
