' Imports cash flow transaction descriptions from the Add_CFDesc worksheet of an Excel workbook,
' and exports a template workbook for preparing them. An import uses Excel interop only to find
' the sheet and its last row. It then reads the cells into a DataSet, renames the columns, and
' runs a cell-format pass followed by a database and cross-row pass that fill two in-memory
' tables. Form checkboxes decide whether new or existing records may be written, and the audit
' row, sub categories and transaction headers are saved in one transaction. Export fills the six
' tables of a shared DataSet, renders them through a report viewer and renames the sheets.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient
Imports FMergeBusiness

''' <summary>
''' Works against a form's controls. gf_Validate checks the inputs, gf_ImportCFTranDesc and
''' gf_ExportTemplate do the work, and gf_ValidateBatchProcessUserSecurities checks access. Instance
''' fields hold the helper objects and the export DataSet, so every export made through one instance
''' reuses the same export tables.
''' </summary>
Public Class clsAutomationCFTranDesc
    Inherits FMergeBusiness.clsData

#Region "Variables Declarations"
    ''' <summary>
    ''' Import and export call pclsAutomationCOA for gf_FindLastRow, gf_DeleteErrorWs,
    ''' gf_ExcelConnection, gf_ExportErrorWorkSheet, ps_ImportCOAExcelValidation (used for every
    ''' logged cell error), gf_SaveSubCategory and three of the export tables.
    ''' pclsConvertingRuleSetupBatch renders the export. pclsTransactionHeader supplies the stored
    ''' code used in the audit text of updates.
    ''' </summary>
    Dim pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Dim pclsAutomationCOA As New clsAutomationCOA
    Dim pclsTransactionHeader As New FMergeBusiness.clsTransactionHeader

    ''' <summary>
    ''' Keys compared by gf_BuildDatatable and gf_InitializeExportDataTable to pick a column layout;
    ''' "MainCat" and "NewCat" are only handed to pclsAutomationCOA. On import, strAddCFDescName is
    ''' the worksheet name matched case-insensitively, and with "$" appended it is the range read
    ''' into the DataSet. strErrorWsNme names the worksheet that receives cell errors.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    Private strDataTableTypeMainCat As String = "MainCat"
    Private strDataTableTypeSubCat As String = "SubCat"
    Private strDataTableTypeNewCat As String = "NewCat"
    Private strDataTableTypeCFTran As String = "CFTran"
    Private strErrorWsNme As String = "ErrorList"
    Private strAddCFDescName As String = "Add_CFDesc"
    Private strDataTableIntercoCF As String = "IntercoCF"

    ''' <summary>
    ''' gf_ValidateExcelColumnName gives the first eight DataSet columns these names in order,
    ''' Header for column A through IntercoCFSetting for column H. Both validation passes read cells
    ''' only by these names, so the rename must come first, and the order must agree with the column
    ''' letters used in error reports.
    ''' </summary>
    Private strDSCol1 As String = "Header"
    Private strDSCol2 As String = "Code"
    Private strDSCol3 As String = "Description"
    Private strDSCol4 As String = "MainCategoryCode"
    Private strDSCol5 As String = "MainCategoryDesc"
    Private strDSCol6 As String = "SubCategoryCode"
    Private strDSCol7 As String = "SubCategoryDesc"
    Private strDSCol8 As String = "IntercoCFSetting"

#Region "Export related variables"

    ''' <summary>
    ''' All six export tables live in one DataSet so the whole set reaches the report renderer in a
    ''' single call. They are created once with the instance and refilled on each export.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportOld As DataTable = lDSExport.Tables.Add("dtExportOld")
    Private dtExportNewCat As DataTable = lDSExport.Tables.Add("dtExportNewCat")
    Private dtExportMainCat As DataTable = lDSExport.Tables.Add("dtExportMainCat")
    Private dtExportSubCat As DataTable = lDSExport.Tables.Add("dtExportSubCat")
    Private dtExportIntercoCF As DataTable = lDSExport.Tables.Add("dtExportIntercoCF")

#End Region

#End Region

#Region "Inherit functions from clsData"
    ''' <summary>
    ''' The record-level overrides have empty bodies, so the Boolean ones return False, the Boolean
    ''' default, and gf_RetrieveRecord returns Nothing.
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

#End Region

#Region "Validation"
    ''' <summary>
    ''' Checks the form inputs for an import (blnImport True) or an export (False). The checks run
    ''' in order, and the first failure sets one ErrorProvider message and returns False, so at most
    ''' one control is flagged per call. A blank location is checked first. On import at least one
    ''' of the three option boxes must be ticked; on export the default-name box must be ticked or a
    ''' file name typed. An exception is reported and also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef chkCFTranDesc As System.Windows.Forms.CheckBox, ByRef chkSubCat As System.Windows.Forms.CheckBox, ByRef chkAsignSubCat As System.Windows.Forms.CheckBox, ByRef blnImport As Boolean, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True

            ' Clearing first removes marks left by an earlier call, so a control that has since
            ' been corrected no longer shows its old message.
            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDefaultLoc, FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            If blnImport = True Then
                ' Example: an import with all three boxes unticked flags chkCFTranDesc, while
                ' ticking any single one of them passes this check.
                If chkCFTranDesc.Checked = False And chkSubCat.Checked = False And chkAsignSubCat.Checked = False Then
                    ErrorProvider.SetError(chkCFTranDesc, FMergeBusiness.clsError.resourcesError.GetString("ImportCheckBoxBlank"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If blnImport = False Then
                ' Example: with the default-name box unticked and a file name of only spaces, the
                ' trimmed text is empty and the name box is flagged. With the box ticked any text
                ' passes, because gf_ExportTemplate then builds the name itself.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim() = "" Then
                    ErrorProvider.SetError(txtFileName, FMergeBusiness.clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            gf_Validate = False
            Call gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region

#Region "Check Interaction of All and Selected Radio Button"

#End Region

#Region "Import"

    ''' <summary>
    ''' Runs one import from start to finish and returns True only after the commit. The steps are:
    ''' resolve the path, stop on a file reported as open, confirm the Add_CFDesc sheet and a last
    ''' row through interop, call gf_DeleteErrorWs, read the cells, check the captions, run both
    ''' validation passes, apply the checkbox gates, then save. Nothing is written to the database
    ''' before gf_BeginTrans; validation failures are written back into the workbook instead.
    ''' </summary>
    Public Function gf_ImportCFTranDesc(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef chkCFTranDesc As System.Windows.Forms.CheckBox, ByRef chkSubCat As System.Windows.Forms.CheckBox, _
                                        ByRef ErrorProvider As ErrorProvider, ByRef ProgressBar As ProgressBar, ByRef sFormName As String, _
                                        ByRef chkAsignSubCat As System.Windows.Forms.CheckBox) As Boolean
        ' The Excel application is created with its declaration, outside the Try, so the Catch
        ' always has an instance to pass to gf_KillExcelProcess; ExcelWorkBook may still be
        ' Nothing at that point.
        Dim ExcelApp As New Microsoft.Office.Interop.Excel.Application
        Dim ExcelWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Try
            gf_ImportCFTranDesc = True
            Dim blnExecute As Boolean = True
            Dim lIsSheetFound As Boolean
            Dim Ds As DataSet
            Dim strError As String = ""
            Dim dtErrorLog As DataTable
            Dim dtblCFTranDesc As DataTable
            Dim dtblSubCategory As DataTable
            Dim iLastRow As Integer
            Dim strFilePath As String = ""
            ' The location box is read as the workbook path itself here, whereas gf_ExportTemplate
            ' reads the same kind of box as a folder and adds the file name.
            strFilePath = CType(txtDefaultLoc.Text.Trim(), String)
            Ds = New DataSet
            lIsSheetFound = False

            dtErrorLog = New DataTable
            dtblCFTranDesc = New DataTable
            dtblSubCategory = New DataTable

            ' Progress grows by 10, 5, 30, 30, 5 and 5 along the way, 85 in all, and is set to 100
            ' only after the commit. Failure paths from the caption check onward put it back to 0.
            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            dtErrorLog.Rows.Clear()
            dtErrorLog.Columns.Clear()

            ' Set DataTable Structure
            gf_BuildDatatable(dtErrorLog, strDataTableTypeError)
            ' Both working tables get their columns before any validation, since the second pass
            ' appends to them and the save reads them.
            gf_BuildImportDataTable(dtblCFTranDesc, dtblSubCategory)
            Dim iPos As Integer = 0
            ' The match ignores case and can occur anywhere in the path, so ".xlsx" also
            ' counts as found. Only paths without it get ".xls" appended, for example "C:\T\book"
            ' becomes "C:\T\book.xls".
            iPos = strFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)
            If iPos = -1 Then
                strFilePath = strFilePath & ".xls"
            End If
            ' When gf_ValidateExcelFileIsOpen returns False, its strError text is shown and the
            ' import stops. No workbook has been opened yet, so ExcelWorkBook is still Nothing
            ' when it is passed to gf_KillExcelProcess.
            If FMergeBusiness.clsExtended.gf_ValidateExcelFileIsOpen(strFilePath, strError) = False Then
                gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(ExcelApp, ExcelWorkBook)
                gf_ImportCFTranDesc = False
                Exit Function
            End If

            ExcelApp.IgnoreRemoteRequests = True
            ExcelWorkBook = ExcelApp.Workbooks.Open(strFilePath)
            ' The name match ignores case, so a sheet called "add_cfdesc" is accepted. After Exit
            ' For, ExcelWorksheet still refers to the matched sheet, and it is passed on to
            ' gf_FindLastRow.
            For Each ExcelWorksheet In ExcelWorkBook.Worksheets
                If ExcelWorksheet.Name.ToLower = strAddCFDescName.ToLower Then
                    lIsSheetFound = True
                    Exit For
                End If
            Next

            ' A workbook without the sheet is rejected with InvalidIncorrectFile before anything
            ' is read from it or removed from it.
            If lIsSheetFound = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                FMergeBusiness.clsExtended.gf_KillExcelProcess(ExcelApp, ExcelWorkBook)
                gf_ImportCFTranDesc = False
                Exit Function
            End If

            ' A last row of 0 means an empty sheet and stops the import. Any other value bounds
            ' the rows that gf_ExcelConnection reads below.
            iLastRow = pclsAutomationCOA.gf_FindLastRow(ExcelApp, ExcelWorkBook, ExcelWorksheet, strAddCFDescName)
            If iLastRow = 0 Then
                gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_ImportCFTranDesc = False
                FMergeBusiness.clsExtended.gf_KillExcelProcess(ExcelApp, ExcelWorkBook)
                Exit Function
            End If

            ' Interop is done with the workbook right after gf_DeleteErrorWs, before any cell is
            ' read. From here on the file is reached only by path, through gf_ExcelConnection and
            ' gf_ExportErrorWorkSheet.
            pclsAutomationCOA.gf_DeleteErrorWs(ExcelApp, ExcelWorkBook, ExcelWorksheet, strFilePath, strErrorWsNme)
            FMergeBusiness.clsExtended.gf_KillExcelProcess(ExcelApp, ExcelWorkBook)
            ProgressBar.Increment(10)
            System.Windows.Forms.Application.DoEvents()

            ' Import EXCEL data
            If (pclsAutomationCOA.gf_ExcelConnection(strFilePath, strAddCFDescName & "$", Ds, iLastRow, "H")) Then
                'check excel column name 
                If Not gf_ValidateExcelColumnName(Ds) Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    gf_ImportCFTranDesc = False
                    Exit Function
                End If

                ProgressBar.Increment(5)
                System.Windows.Forms.Application.DoEvents()

                'Key in field validation
                If Not pf_ImportCFExcelValidation(Ds, dtErrorLog) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(strFilePath, dtErrorLog, strAddCFDescName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                                               "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of " _
                                               & "cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportCFTranDesc = False
                    Exit Function
                End If

                ProgressBar.Increment(30)
                System.Windows.Forms.Application.DoEvents()

                'Other field validation
                dtErrorLog.Rows.Clear()
                If Not gf_ValidatedImportCFExcel(Ds, dtErrorLog, dtblCFTranDesc, dtblSubCategory) Then
                    pclsAutomationCOA.gf_ExportErrorWorkSheet(strFilePath, dtErrorLog, strAddCFDescName, strErrorWsNme, False)
                    gclsError.gf_ErrorHandler("Import failed. One or more cells contain error." & vbNewLine & vbNewLine & _
                                               "(Note: Please refer to """ & strErrorWsNme & """ worksheet for list of " _
                                               & "cells with errors.)", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    gf_ImportCFTranDesc = False
                    Exit Function
                End If
                ProgressBar.Increment(30)
                System.Windows.Forms.Application.DoEvents()

                Dim strMsg As String = ""
                Dim sMsgExisting As String = ""
                Dim sMsgNew As String = ""
                Dim drNewCFTranDesc As DataRow()
                Dim drExisingCFTranDesc As DataRow()
                ' An empty Fin_TransactionHeaderCode marks a row whose code and description pair
                ' was not found for the group, so it will be inserted; a filled key marks a stored
                ' one that will be updated. Example: one unknown pair and two known ones need both
                ' chkCFTranDesc and chkAsignSubCat ticked.
                drNewCFTranDesc = dtblCFTranDesc.Select("Fin_TransactionHeaderCode = ''")
                drExisingCFTranDesc = dtblCFTranDesc.Select("Fin_TransactionHeaderCode <> ''")

                ' These three gates run before the transaction, so a missing tick stops the import
                ' with nothing written. Each gate stops with its own message, so the user sees
                ' only the first unmet one.
                If drNewCFTranDesc.Length > 0 Then
                    If chkCFTranDesc.Checked = False Then
                        strMsg = ""
                        strMsg = "Import failed. One or more Cash Flow Transaction Description doesn’t exist in system. Please tick """ & _
                            chkCFTranDesc.Text & """ checkbox if you wish to insert this data"
                        gclsError.gf_ErrorHandler(strMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        gf_ImportCFTranDesc = False
                        Exit Function
                    End If
                End If
                ' Example: a sheet that only repeats stored pairs still needs chkAsignSubCat
                ' ticked, because every such row is treated as an update even if nothing about it
                ' changed.
                If drExisingCFTranDesc.Length > 0 Then
                    If chkAsignSubCat.Checked = False Then
                        sMsgExisting = ""
                        sMsgExisting = "Import failed. One or more Cash Flow Transaction Descriptions exist in system. Please tick """ & _
                                chkAsignSubCat.Text & """ checkbox if you wish to update existing record."
                        gclsError.gf_ErrorHandler(sMsgExisting, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        gf_ImportCFTranDesc = False
                        Exit Function
                    End If
                End If
                ' dtblSubCategory only receives sub categories for which no stored key was found,
                ' so this gate is about inserting new sub categories. Linking a row to an existing
                ' sub category needs no tick.
                If dtblSubCategory.Rows.Count > 0 Then
                    If chkSubCat.Checked = False Then
                        sMsgNew = ""
                        sMsgNew = "Import failed. One or more Cash Flow Sub Category doesn’t exist in system. Please tick """ & _
                                chkSubCat.Text & """ checkbox if you wish to insert this data"
                        gclsError.gf_ErrorHandler(sMsgNew, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        ProgressBar.Value = 0
                        gf_ImportCFTranDesc = False
                        Exit Function
                    End If
                End If

                ProgressBar.Increment(5)
                System.Windows.Forms.Application.DoEvents()

                ' SAVE
                clsConnection.gf_BeginTrans()

                'add AuditTrial
                If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, strFilePath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportCFTranDesc = False
                    Exit Function
                End If

                ' Sub categories are saved before the headers: gf_SaveCFTranHeader later reads
                ' Fin_SubCategoryCode from the rows of dtblCFTranDesc, and gf_SaveSubCategory is
                ' handed that same table. When chkSubCat is unticked, dtblSubCategory is empty
                ' here, since the gate above would otherwise have stopped the import.
                If chkSubCat.Checked Then
                    If Not pclsAutomationCOA.gf_SaveSubCategory(dtblSubCategory, dtblCFTranDesc, "") Then
                        ProgressBar.Value = 0
                        clsConnection.gf_RollbackTrans()
                        gf_ImportCFTranDesc = False
                        Exit Function
                    End If
                End If

                ProgressBar.Increment(5)
                System.Windows.Forms.Application.DoEvents()

                ' Save Cash Flow Transaction Header
                If Not gf_SaveCFTranHeader(dtblCFTranDesc, "") Then
                    ProgressBar.Value = 0
                    clsConnection.gf_RollbackTrans()
                    gf_ImportCFTranDesc = False
                    Exit Function
                End If
                ' The commit is reached only after the audit row, the optional sub category save
                ' and the header save have all returned success.
                clsConnection.gf_CommitTrans()
                ProgressBar.Value = 100
                System.Windows.Forms.Application.DoEvents()
            Else
                gf_ImportCFTranDesc = False
            End If
        Catch ex As Exception
            ' Any exception is shown, the Excel instance is passed to gf_KillExcelProcess once
            ' more, and the result is False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            FMergeBusiness.clsExtended.gf_KillExcelProcess(ExcelApp, ExcelWorkBook)
            gf_ImportCFTranDesc = False
        End Try
    End Function

    ''' <summary>
    ''' Gives the two working tables their columns, all of type String; the Fin_ columns hold stored
    ''' keys as text, with an empty string for a record not yet stored. dtblCFTranDesc gets one row
    ''' per distinct combination of code, description and sub category from the sheet.
    ''' dtblSubCategory gets one row per new sub category code and description pair.
    ''' </summary>
    Public Sub gf_BuildImportDataTable(ByRef dtblCFTranDesc As DataTable, ByRef dtblSubCategory As DataTable)
        With dtblCFTranDesc
            .Columns.Add("Fin_TransactionHeaderCode", GetType(String))
            .Columns.Add("Fin_HeaderCode", GetType(String))
            .Columns.Add("TransactionHeaderCode", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("SubCategoryCode", GetType(String))
            .Columns.Add("SubCategoryDesc", GetType(String))
            .Columns.Add("IntercoCFSetting", GetType(String))
        End With
        With dtblSubCategory
            .Columns.Add("Fin_SubCategoryCode", GetType(String))
            .Columns.Add("SubCategoryCode", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Fin_MainCategoryCode", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Compares the captions of the first eight columns without regard to case and renames each
    ''' matching column to its strDSCol name. A mismatch sets False, but the remaining columns are
    ''' still checked and renamed. A sheet with fewer than eight columns throws on the missing index
    ''' and returns False. With no data rows nothing is checked and True is returned, and
    ''' pf_ImportCFExcelValidation then reports NoData.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        gf_ValidateExcelColumnName = True
        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Not (.Columns(0).Caption.ToString.ToLower = "header") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(0).ColumnName = strDSCol1
                            End If

                            If Not (.Columns(1).Caption.ToString.ToLower = "code") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = strDSCol2
                            End If

                            If Not (.Columns(2).Caption.ToString.ToLower = "description") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = strDSCol3
                            End If
                            If Not (.Columns(3).Caption.ToString.ToLower = "main category code") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = strDSCol4
                            End If

                            If Not (.Columns(4).Caption.ToString.ToLower = "main category description") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = strDSCol5
                            End If

                            If Not (.Columns(5).Caption.ToString.ToLower = "sub category code") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = strDSCol6
                            End If

                            If Not (.Columns(6).Caption.ToString.ToLower = "sub category description") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = strDSCol7
                            End If

                            ' The caption of column H must match this whole text, including the
                            ' part in brackets; only letter case may differ.
                            If Not (.Columns(7).Caption.ToString.ToLower = "interco cash flow setting (no interco cf setting if blank)") Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = strDSCol8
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
    ''' First pass: checks each row's own cells and logs every problem through
    ''' ps_ImportCOAExcelValidation with its column letter and iCntRow + 1, so the first data row is
    ''' passed as "1". It keeps going after an error and returns False if anything was logged, so
    ''' one run reports all rows. blnValidate lets a missing header skip the rest of its row, and
    ''' lets a bad code or description skip the category columns.
    ''' </summary>
    Private Function pf_ImportCFExcelValidation(ByRef lExcelDataset As DataSet, _
                                                ByRef tblErrorLog As DataTable) As Boolean
        Dim sCellStartChar As String
        Dim sCellEndChar As String
        Dim blnValidateMainSubCat As Boolean
        Dim blnValidate As Boolean
        Dim iCntRow As Integer
        Try
            pf_ImportCFExcelValidation = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An empty sheet is reported here with a message rather than through the
                        ' log; the caller then still calls gf_ExportErrorWorkSheet with an empty
                        ' log and shows its own failure message.
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            pf_ImportCFExcelValidation = False
                            Exit Function
                        End If
                        For iCntRow = 0 To .Rows.Count - 1
                            blnValidate = True
                            ' A missing header clears blnValidate, so none of the other checks run
                            ' for this row and this is the only error logged for it.
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol1)).Length = 0 Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CType(iCntRow + 1, String), CType(enumCOAValidation.IsMissing, String), "Header", "", "")
                                pf_ImportCFExcelValidation = False
                                blnValidate = False
                            End If
                            If blnValidate Then
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol2)).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CType(iCntRow + 1, String), CType(enumCOAValidation.IsMissing, String), "Transaction Description Code", "", "")
                                    pf_ImportCFExcelValidation = False
                                    blnValidate = False
                                End If
                                ' The code may hold at most six characters. Example: "AB1234X" has
                                ' seven and is logged with MaxNoFigures; the space tests below
                                ' still run on it because this test does not skip them.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol2)) <> "" Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol2)).Length > 6 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CType(iCntRow + 1, String), CType(enumCOAValidation.MaxNoFigures, String), "six (6)", "", "")
                                        pf_ImportCFExcelValidation = False
                                        blnValidate = False
                                    End If
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol2)).Length > 0 Then
                                        ' A leading space is logged as DectectSpacePrefix and
                                        ' skips the inner-space test. Any other space, trailing
                                        ' ones included, gets the CodeWithSpace resource message.
                                        ' Example: " AB1" gets only the prefix error, and "AB 1"
                                        ' gets CodeWithSpace.
                                        sCellStartChar = .Rows(iCntRow).Item(strDSCol2).ToString.Substring(0, 1)
                                        If sCellStartChar = " " Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CType(iCntRow + 1, String), CType(enumCOAValidation.DectectSpacePrefix, String), "Transaction Description Code", "", "")
                                            pf_ImportCFExcelValidation = False
                                            blnValidate = False
                                        Else
                                            sCellEndChar = .Rows(iCntRow).Item(strDSCol2).ToString
                                            If sCellEndChar.Contains(" ") Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CType(iCntRow + 1, String), _
                                                                                              CType(9, String), CType(FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace") _
                                                                                              , String), "", "")
                                                pf_ImportCFExcelValidation = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' These description checks sit in the same block as the code
                                ' checks, so they run even when the code failed. The description
                                ' is required, may hold at most 100 characters and may not start
                                ' or end with a space. A trailing space logs an error but leaves
                                ' blnValidate set, so the category columns are still checked.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol3)).Length = 0 Then
                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CType(iCntRow + 1, String), CType(enumCOAValidation.IsMissing, String), "Description", "", "")
                                    pf_ImportCFExcelValidation = False
                                    blnValidate = False
                                End If
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol3)) <> "" Then
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol3)).Length > 100 Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CType(iCntRow + 1, String), CType(enumCOAValidation.MaxNoFigures, String), "hundred (100)", "", "")
                                        pf_ImportCFExcelValidation = False
                                        blnValidate = False
                                    End If
                                End If
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol3)).Length > 0 Then
                                    sCellStartChar = .Rows(iCntRow).Item(strDSCol3).ToString.Substring(0, 1)
                                    If sCellStartChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CType(iCntRow + 1, String), CType(enumCOAValidation.DectectSpacePrefix, String), "Description", "", "")
                                        pf_ImportCFExcelValidation = False
                                        blnValidate = False
                                    End If
                                    ' Takes the last character through Substring(Length - 1, 1);
                                    ' the Length > 0 test above keeps the start index from being
                                    ' negative on an empty value.
                                    sCellEndChar = .Rows(iCntRow).Item(strDSCol3).ToString.Substring(.Rows(iCntRow).Item(strDSCol3).ToString.Length - 1, 1)
                                    If sCellEndChar = " " Then
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CType(iCntRow + 1, String), CType(enumCOAValidation.DectectSpacePostfix, String), "Description", "", "")
                                        pf_ImportCFExcelValidation = False
                                    End If
                                End If
                            End If

                            ' Columns D to G are optional as a group. If all four are empty, the
                            ' row has no sub category and nothing is checked; if any one is
                            ' filled, pf_ImportCFExcelValidationMainCatSubCat requires all four.
                            ' Example: filling only F logs missing-value errors for D, E and G.
                            If blnValidate Then
                                blnValidateMainSubCat = False
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol4)).Length <> 0 Then
                                    blnValidateMainSubCat = True
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol5)).Length <> 0 Then
                                    blnValidateMainSubCat = True
                                End If

                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol6)).Length <> 0 Then
                                    blnValidateMainSubCat = True
                                End If
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCntRow).Item(strDSCol7)).Length <> 0 Then
                                    blnValidateMainSubCat = True
                                End If

                                If blnValidateMainSubCat = True Then
                                    If Not pf_ImportCFExcelValidationMainCatSubCat(lExcelDataset, iCntRow, tblErrorLog) Then
                                        pf_ImportCFExcelValidation = False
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
    ''' Checks columns D to G of one row once at least one of them is filled. Every column is
    ''' checked separately and every problem is logged; the result is False if any was found. Main
    ''' category code and description need a value and no leading space. The sub category code needs
    ''' a value, at most 10 characters and no space anywhere. The sub category description needs a
    ''' value, at most 100 characters and no leading or trailing space.
    ''' </summary>
    Private Function pf_ImportCFExcelValidationMainCatSubCat(ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, ByRef tblErrorLog As DataTable) As Boolean
        Dim sCellStartChar As String
        Dim sCellEndChar As String
        Try
            pf_ImportCFExcelValidationMainCatSubCat = True
            With lExcelDataset.Tables(0)

                ' Main Category Code
                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol4)).Length = 0 Then
                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CType(iRowIndex + 1, String), CType(enumCOAValidation.IsMissing, String), _
                                                                 "Cash flow main category code", "", "")
                    pf_ImportCFExcelValidationMainCatSubCat = False
                End If
                ' The leading-space test only runs on a non-empty value, since Substring(0, 1)
                ' throws on an empty string.
                If Not FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol4)) = "" Then
                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol4)).Length > 0 Then
                        sCellStartChar = .Rows(iRowIndex).Item(strDSCol4).ToString.Substring(0, 1)
                        If sCellStartChar = " " Then
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CType(iRowIndex + 1, String), CType(enumCOAValidation.DectectSpacePrefix, String), _
                                                                        "Cash flow main category code", "", "")
                            pf_ImportCFExcelValidationMainCatSubCat = False
                        End If
                    End If
                End If

                ' Main Category Desc
                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol5)).Length = 0 Then
                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CType(iRowIndex + 1, String), CType(enumCOAValidation.IsMissing, String), _
                                                                 "Cash flow main category description", "", "")
                    pf_ImportCFExcelValidationMainCatSubCat = False
                End If
                If Not FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol5)) = "" Then
                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol5)).Length > 0 Then
                        sCellStartChar = .Rows(iRowIndex).Item(strDSCol5).ToString.Substring(0, 1)
                        If sCellStartChar = " " Then
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "E", CType(iRowIndex + 1, String), CType(enumCOAValidation.DectectSpacePrefix, String), _
                                                                        "Cash flow main category description", "", "")
                            pf_ImportCFExcelValidationMainCatSubCat = False
                        End If
                    End If
                End If

                ' Sub Category 
                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol6)).Length = 0 Then
                    ' F and G are checked even after D or E failed, so a single row can log as
                    ' many as four missing-value errors.
                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CType(iRowIndex + 1, String), CType(enumCOAValidation.IsMissing, String), _
                                                                 "Cash flow sub category code", "", "")
                    pf_ImportCFExcelValidationMainCatSubCat = False
                End If
                ' Example: an 11-character code such as "ABCDEFGHIJK" logs the ten-character limit
                ' and then still goes through the space tests; "SUB 01" logs CodeWithSpace on
                ' column F.
                If Not FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol6)) = "" Then
                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol6)).Length > 10 Then
                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CType(iRowIndex + 1, String), CType(enumCOAValidation.MaxNoFigures, String), _
                                                                     "ten (10)", "", "")
                        pf_ImportCFExcelValidationMainCatSubCat = False
                    End If
                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol6)).Length > 0 Then
                        sCellStartChar = .Rows(iRowIndex).Item(strDSCol6).ToString.Substring(0, 1)
                        If sCellStartChar = " " Then
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CType(iRowIndex + 1, String), CType(enumCOAValidation.DectectSpacePrefix, String), _
                                                                         "Cash flow main category code", "", "")
                            pf_ImportCFExcelValidationMainCatSubCat = False
                        Else
                            sCellEndChar = .Rows(iRowIndex).Item(strDSCol6).ToString
                            If sCellEndChar.Contains(" ") Then
                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CType(iRowIndex + 1, String), _
                                                                              CType(9, String), CType(FMergeBusiness.clsError.resourcesError.GetString("CodeWithSpace") _
                                                                              , String), "", "")
                                pf_ImportCFExcelValidationMainCatSubCat = False
                            End If
                        End If

                    End If
                End If

                ' Sub Category Desc
                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol7)).Length = 0 Then
                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CType(iRowIndex + 1, String), CType(enumCOAValidation.IsMissing, String), _
                                                                 "Cash flow sub category description", "", "")
                    pf_ImportCFExcelValidationMainCatSubCat = False
                End If
                If Not FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol7)) = "" Then
                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol7)).Length > 100 Then
                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CType(iRowIndex + 1, String), CType(enumCOAValidation.MaxNoFigures, String), _
                                                                     "hundred (100)", "", "")
                        pf_ImportCFExcelValidationMainCatSubCat = False
                    End If
                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex).Item(strDSCol7)).Length > 0 Then
                        sCellStartChar = .Rows(iRowIndex).Item(strDSCol7).ToString.Substring(0, 1)
                        If sCellStartChar = " " Then
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CType(iRowIndex + 1, String), CType(enumCOAValidation.DectectSpacePrefix, String), _
                                                                         "Cash flow sub category description", "", "")
                            pf_ImportCFExcelValidationMainCatSubCat = False
                        End If

                        ' Example: "Rent " ends in a space and logs DectectSpacePostfix on column
                        ' G, while " Rent " logs both the prefix and the postfix error.
                        sCellEndChar = .Rows(iRowIndex).Item(strDSCol7).ToString.Substring( _
                            .Rows(iRowIndex).Item(strDSCol7).ToString.Length - 1, 1)
                        If sCellEndChar = " " Then
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CType(iRowIndex + 1, String), CType(enumCOAValidation.DectectSpacePostfix, String), _
                                                                         "Cash flow sub category description", "", "")
                            pf_ImportCFExcelValidationMainCatSubCat = False
                        End If

                    End If
                End If

            End With
        Catch ex As Exception
            pf_ImportCFExcelValidationMainCatSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Second pass, which runs only after the first logged nothing. For each row it looks up the
    ''' header and the code and description pair in the database, and rejects clashes with stored
    ''' records and with earlier sheet rows. It then checks categories and the interco setting and
    ''' appends accepted data to dtblCFTranDesc and dtblSubCategory. Clashes between rows are always
    ''' logged on the later row, since each row is compared only with what earlier rows added. Any
    ''' logged error makes the result False and stops the import before saving.
    ''' </summary>
    Private Function gf_ValidatedImportCFExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef dtblCFTranDesc As DataTable, ByRef dtblSubCategory As DataTable) As Boolean
        Dim sFinCFTranCode As String
        Dim sFinCFTranHead As String
        Dim sFinCFTranDesc As String
        Dim iCnt As Integer
        Dim blnValidate As Boolean
        Dim blnNeedReadMainSubCat As Boolean
        Dim sIntercoCFSetting As String
        Dim drNewRow As DataRow
        Dim dr() As DataRow
        Dim drIntercoCF() As DataRow
        Dim drCFTranHead() As DataRow
        Dim sCfTran As String
        Dim sCfTranDesc As String
        Dim sCfTranUpdate As String
        Dim sCfTranDescUpdate As String
        Dim sFinCFMainCode As String
        gf_ValidatedImportCFExcel = True
        Dim sCfSubCode As String
        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iCnt = 0 To .Rows.Count - 1
                                ' Per-row results are reset on each pass through the loop.
                                ' sFinCFTranHead receives the header key and sFinCFTranDesc the
                                ' stored transaction header key, which stays empty for a new pair.
                                ' The category keys are filled by the category check.
                                blnValidate = True
                                blnNeedReadMainSubCat = False
                                sFinCFTranHead = ""
                                sFinCFTranDesc = ""
                                sFinCFTranCode = ""
                                sFinCFMainCode = ""
                                sIntercoCFSetting = ""
                                ' Type 1 looks the header up only by the text in column A, with no
                                ' group condition. A header that is not found is logged on column
                                ' A and clears blnValidate, which skips every later check for the
                                ' row.
                                If gf_ValidatedCF(CType(Trim(.Rows(iCnt).Item(strDSCol1)), String), "", 1, sFinCFTranHead, "") = False Then

                                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "A", CType(iCnt + 1, String), CType(enumCOAValidation.RECORDNOTEXISTS_BUTSAMEDESC, String), _
                                                                                         "header", "", "")
                                    gf_ValidatedImportCFExcel = False
                                    blnValidate = False

                                End If
                                If blnValidate Then
                                    ' The Boolean result is not used; what counts is
                                    ' sFinCFTranDesc, which stays empty when the group has no
                                    ' record with both this code and this description. Every later
                                    ' test of sFinCFTranDesc = "" therefore applies only to new
                                    ' pairs.
                                    gf_ValidatedCF(CType(Trim(.Rows(iCnt).Item(strDSCol2)), String), CType(Trim(.Rows(iCnt).Item(strDSCol3)), String), 2, sFinCFTranDesc, "")
                                End If
                                If blnValidate Then
                                    ' A new pair must not clash with what the group already
                                    ' stores: the same code with another description is logged on
                                    ' B, and the same description under another code is logged on
                                    ' C. Example: with "A1"/"Rent" stored, a row "A1"/"Lease"
                                    ' fails the first test and "B2"/"Rent" fails the second.
                                    If sFinCFTranDesc = "" Then
                                        ' not exist in the system
                                        If gf_ValidatedCFDuplicate(CType(Trim(.Rows(iCnt).Item(strDSCol2)), String), CType(Trim(.Rows(iCnt).Item(strDSCol3)), String), "") Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CType(iCnt + 1, String), CType(enumCOAValidation.UPDATEPROCESS, String), _
                                                                                                  "cash flow transaction description", "", "")
                                            gf_ValidatedImportCFExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If
                                If blnValidate Then
                                    If sFinCFTranDesc = "" Then
                                        ' not exist in the system
                                        If gf_ValidatedCFTransDescDuplicate(CType(Trim(.Rows(iCnt).Item(strDSCol2)), String), CType(Trim(.Rows(iCnt).Item(strDSCol3)), String), "") Then
                                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CType(iCnt + 1, String), CType(enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, String), _
                                                                                           "cash flow transaction", "", "")
                                            gf_ValidatedImportCFExcel = False
                                            blnValidate = False
                                        End If
                                    End If
                                End If

                                ' Same Transaction Description Code but different Description tagging
                                If blnValidate Then
                                    If sFinCFTranDesc = "" Then
                                        ' not exist in the system
                                        If dtblCFTranDesc.Rows.Count > 0 Then
                                            ' The same clash is then checked against rows accepted
                                            ' earlier from this sheet. Single quotes are doubled
                                            ' because the values sit inside quoted literals of a
                                            ' DataTable.Select filter, so "Owner's draw" becomes
                                            ' "Owner''s draw". Example: an earlier row "A1"/"Rent"
                                            ' makes a later new row "A1"/"Lease" fail on column B.
                                            sCfTran = Trim(.Rows(iCnt).Item(strDSCol2))
                                            sCfTran = sCfTran.Replace("'", "''")
                                            sCfTranDesc = Trim(.Rows(iCnt).Item(strDSCol3))
                                            sCfTranDesc = sCfTranDesc.Replace("'", "''")
                                            dr = dtblCFTranDesc.Select("TransactionHeaderCode = '" & sCfTran & "' AND Description <> '" & sCfTranDesc & "'")
                                            If dr.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "B", CType(iCnt + 1, String), CType(enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, String), _
                                                                                               "cash flow transaction description", strAddCFDescName, "")
                                                gf_ValidatedImportCFExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                If blnValidate Then
                                    If sFinCFTranDesc = "" Then
                                        ' not exist in the system
                                        If dtblCFTranDesc.Rows.Count > 0 Then
                                            sCfTranUpdate = Trim(.Rows(iCnt).Item(strDSCol2))
                                            sCfTranUpdate = sCfTranUpdate.Replace("'", "''")
                                            sCfTranDescUpdate = Trim(.Rows(iCnt).Item(strDSCol3))
                                            sCfTranDescUpdate = sCfTranDescUpdate.Replace("'", "''")
                                            ' Example: an earlier row "A1"/"Rent" makes a later
                                            ' new row "B2"/"Rent" fail here on column C, the
                                            ' in-sheet counterpart of
                                            ' gf_ValidatedCFTransDescDuplicate.
                                            drCFTranHead = dtblCFTranDesc.Select("TransactionHeaderCode <> '" & sCfTranUpdate & "' AND Description = '" & _
                                                                                       sCfTranDescUpdate & "'")

                                            If drCFTranHead.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "C", CType(iCnt + 1, String), CType(enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, String), _
                                                                                                "cash flow transaction", strAddCFDescName, "")
                                                gf_ValidatedImportCFExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If


                                ' The category columns are read only when at least one of D to G
                                ' is filled, the same rule the first pass applied.
                                If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol4)).Length <> 0 Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol5)).Length <> 0 Or _
                                    FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol6)).Length <> 0 Or FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol7)).Length <> 0 Then
                                    blnNeedReadMainSubCat = True
                                End If


                                ' Main Category Code & Main Category Desc
                                If blnNeedReadMainSubCat Then
                                    If blnValidate Then
                                        ' By position, sFinCFTranCode receives the main category
                                        ' key and sFinCFMainCode receives the sub category key;
                                        ' sFinCFMainCode is what goes into the row's
                                        ' Fin_SubCategoryCode below. A failure here makes the
                                        ' result False but leaves blnValidate set, so the interco
                                        ' and duplicate checks still run for this row and may log
                                        ' more errors.
                                        If Not gf_ValidatedImportCFExcelMainCatSubCat(lExcelDataset, iCnt, sFinCFTranCode, tblErrorLog, sFinCFMainCode, dtblSubCategory) Then
                                            gf_ValidatedImportCFExcel = False
                                        End If
                                    End If
                                End If


                                If blnValidate Then
                                    ' A blank column H is stored as "0". Otherwise the text must
                                    ' equal the Description of an IntercoCF system parameter, and
                                    ' that parameter's ParameterID is stored instead. When it does
                                    ' not match, the second call with iType 1 can never return
                                    ' True; it only builds the message listing the allowed
                                    ' descriptions, which is logged on column H.
                                    If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol8)).Length = 0 Then
                                        sIntercoCFSetting = "0"
                                    Else
                                        If Not gf_ValidatedIntercoCFSetting(CType(Trim(.Rows(iCnt).Item(strDSCol8)), String), 0, sIntercoCFSetting) Then
                                            Dim sReturnMsg As String = ""
                                            If Not gf_ValidatedIntercoCFSetting(CType(Trim(.Rows(iCnt).Item(strDSCol8)), String), 1, sReturnMsg) Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", CType(iCnt + 1, String), _
                                                                                         CType(9, String), sReturnMsg, "", "")
                                                gf_ValidatedImportCFExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If


                                If blnValidate Then
                                    If sFinCFTranDesc = "" Then
                                        If dtblCFTranDesc.Rows.Count > 0 Then
                                            sCfTran = Trim(.Rows(iCnt).Item(strDSCol2))
                                            sCfTran = sCfTran.Replace("'", "''")
                                            sCfTranDesc = Trim(.Rows(iCnt).Item(strDSCol3))
                                            sCfTranDesc = sCfTranDesc.Replace("'", "''")
                                            ' For a new pair, earlier rows with the same code and
                                            ' description must carry the same stored setting. A
                                            ' blank cell ("0") and a named setting (its
                                            ' ParameterID) therefore count as different.
                                            drIntercoCF = dtblCFTranDesc.Select("TransactionHeaderCode = '" & sCfTran & "' AND Description = '" & sCfTranDesc & "'" _
                                                                                 & " AND IntercoCFSetting <> '" & sIntercoCFSetting & "'")
                                            If drIntercoCF.Length > 0 Then
                                                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "H", CType(iCnt + 1, String), CType(enumCOAValidation.TRANSACTION_DESC_DISTINCT, String), _
                                                                                               "", strAddCFDescName, "")
                                                gf_ValidatedImportCFExcel = False
                                                blnValidate = False
                                            End If
                                        End If
                                    End If
                                End If

                                ' A row is added unless an earlier row has the same code,
                                ' description, sub category code and sub category description. One
                                ' pair may thus appear on several rows, one per sub category,
                                ' which gf_SaveCFTranHeader joins under one header. Example:
                                ' "A1"/"Rent" with S1 and with S2 gives two rows, while
                                ' "A1"/"Rent"/"S1" twice marks the second row on F and G.
                                If blnValidate Then
                                    sCfTran = Trim(.Rows(iCnt).Item(strDSCol2))
                                    sCfTran = sCfTran.Replace("'", "''")
                                    sCfTranDesc = Trim(.Rows(iCnt).Item(strDSCol3))
                                    sCfTranDesc = sCfTranDesc.Replace("'", "''")
                                    ' For a row without categories, both sub category values are
                                    ' whatever IsDBStrNull returns for blank cells. Two such rows
                                    ' with the same code and description therefore match each
                                    ' other here.
                                    sCfSubCode = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol6)))
                                    sCfSubCode = sCfSubCode.Replace("'", "''")

                                    dr = dtblCFTranDesc.Select("TransactionHeaderCode = '" & sCfTran & "' AND Description = '" & sCfTranDesc & "'" _
                                                               & " AND SubCategoryCode = '" & sCfSubCode & "' AND SubCategoryDesc = '" _
                                                               & Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol7))).Replace("'", "''") & "'")
                                    If dr.Length = 0 Then
                                        drNewRow = dtblCFTranDesc.NewRow
                                        ' The stored key stays empty for a new pair, which is how
                                        ' the import gates and gf_SaveCFTranHeader tell inserts
                                        ' from updates.
                                        drNewRow("Fin_TransactionHeaderCode") = sFinCFTranDesc
                                        drNewRow("Fin_HeaderCode") = sFinCFTranHead
                                        drNewRow("TransactionHeaderCode") = Trim(.Rows(iCnt).Item(strDSCol2))
                                        drNewRow("Description") = Trim(.Rows(iCnt).Item(strDSCol3))
                                        drNewRow("Fin_SubCategoryCode") = sFinCFMainCode
                                        drNewRow("SubCategoryCode") = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol6)))
                                        drNewRow("SubCategoryDesc") = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCnt).Item(strDSCol7)))
                                        drNewRow("IntercoCFSetting") = sIntercoCFSetting
                                        dtblCFTranDesc.Rows.Add(drNewRow)
                                    Else
                                        ' A redundant row is logged on both F and G with the
                                        ' InvalidRedundantSubCat resource text.
                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "F", CType(iCnt + 1, String), CType(9, String), _
                                                                                       CType(FMergeBusiness.clsError.resourcesError.GetString("InvalidRedundantSubCat"), String), "", "")

                                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "G", CType(iCnt + 1, String), CType(9, String), _
                                                                                       CType(FMergeBusiness.clsError.resourcesError.GetString("InvalidRedundantSubCat"), String), "", "")

                                        gf_ValidatedImportCFExcel = False
                                        blnValidate = False
                                    End If
                                    ' Runs even when the row was just rejected as redundant.
                                    ' gs_ValidatedImportCFExcelSaveSubCat adds the sub category
                                    ' only when its key is empty and the same code and description
                                    ' are not already listed.
                                    If blnNeedReadMainSubCat Then
                                        gs_ValidatedImportCFExcelSaveSubCat(sFinCFMainCode, lExcelDataset, iCnt, dtblSubCategory, sFinCFTranCode)
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidatedImportCFExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Checks columns D to G of one row against the database and returns the keys through its ByRef
    ''' arguments. The main category must exist for the group with exactly this code and
    ''' description, and once found it must also pass gf_ValidatedCFMainCat2345. The sub category is
    ''' checked by gf_ValidateSubCategory, which logs on column G. The checks log independently, and
    ''' the result is False if any failed.
    ''' </summary>
    Private Function gf_ValidatedImportCFExcelMainCatSubCat(ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, ByRef sFinMainCategoryCode As String,
                                                   ByRef tblErrorLog As DataTable, ByRef sFinSubCategoryCode As String,
                                            ByRef dtblSubCategory As DataTable) As Boolean
        Try
            gf_ValidatedImportCFExcelMainCatSubCat = True
            Dim dt As DataTable = lExcelDataset.Tables(0)

            ' Code and description are trimmed before the lookup, so surrounding spaces do not
            ' affect the match; leading spaces were already rejected by the first pass.
            If Not gf_ValidatedCFMainCatCode(CType(Trim(dt.Rows(iRowIndex).Item(strDSCol4)), String), CType(Trim(dt.Rows(iRowIndex).Item(strDSCol5)), String), _
                                             sFinMainCategoryCode, "") Then
                pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CType(iRowIndex + 1, String), CType(enumCOAValidation.RECORDNOTEXISTS_BUTSAMEDESC, String), "cash flow main category", "", "")
                gf_ValidatedImportCFExcelMainCatSubCat = False
            End If
            ' The code restriction is checked only once the main category was found, so an unknown
            ' category gets one error on D rather than two. The query accepts MainCategoryCode
            ' values 2, 3, 4 and 5 only.
            If Not (sFinMainCategoryCode = "") Then
                If Not gf_ValidatedCFMainCat2345(CType(Trim(dt.Rows(iRowIndex).Item(strDSCol4)), String), CType(Trim(dt.Rows(iRowIndex).Item(strDSCol5)), String), "") Then
                    pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, "D", CType(iRowIndex + 1, String), CType(enumCOAValidation.CFMainCFCodeOnly2345, String), "", "", "")
                    gf_ValidatedImportCFExcelMainCatSubCat = False
                End If
            End If

            ' Passes trimmed F and G values, together with the trimmed main category code and
            ' description, which gf_ValidateSubCategory uses only for its check on a stored sub
            ' category.
            If Not gf_ValidateSubCategory(CType(Trim(dt.Rows(iRowIndex).Item(strDSCol6)), String), CType(Trim(dt.Rows(iRowIndex).Item(strDSCol7)), String), sFinSubCategoryCode, tblErrorLog, _
                              iRowIndex, dtblSubCategory, CType(Trim(dt.Rows(iRowIndex).Item(strDSCol4)), String), CType(Trim(dt.Rows(iRowIndex).Item(strDSCol5)), String), "F", "G", strAddCFDescName) Then
                gf_ValidatedImportCFExcelMainCatSubCat = False
            End If

            dt = Nothing
        Catch ex As Exception
            gf_ValidatedImportCFExcelMainCatSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Checks one sub category code and description pair. The checks below read an empty
    ''' sFinSubCategoryCode after gf_ValidatedCFSubCat as a new pair and a filled one as stored. A
    ''' new pair must not clash with stored sub categories, by code or by description, nor with
    ''' pairs collected from earlier rows. A stored pair must pass gf_ValidatedCFMCSCData with
    ''' sMainCode and sMainDesc. Errors go to column strColumnSubCatIndex, the checks stop at the
    ''' first failure, and an exception returns False.
    ''' </summary>
    Private Function gf_ValidateSubCategory(ByRef sSubCode As String, ByRef sSubDesc As String, ByRef sFinSubCategoryCode As String, ByRef tblErrorLog As DataTable, ByRef iRow As Integer, ByRef dtblSubCategory As DataTable, ByRef sMainCode As String, ByRef sMainDesc As String, ByRef strColumnSubCatCodeIndex As String, ByRef strColumnSubCatIndex As String, ByRef sOrWorksheetName As String) As Boolean
        Try
            Dim blnValidate As Boolean
            Dim drSubCategory() As DataRow
            Dim drNewSubCategory() As DataRow
            Dim strcfCode As String
            Dim strcfDesc As String
            Dim strCFNewCode As String
            Dim strCFNewDesc As String
            gf_ValidateSubCategory = True
            blnValidate = True

            If blnValidate = True Then
                pclsAutomationCOA.gf_ValidatedCFSubCat(sSubCode, sSubDesc, sFinSubCategoryCode, "")
            End If

            If blnValidate = True Then
                If sFinSubCategoryCode = "" Then
                    If pclsAutomationCOA.gf_ValidatedCFSubCatDuplicated(sSubCode, sSubDesc, "") Then
                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                                         strColumnSubCatIndex, CType(iRow + 1, String), _
                                                                         CType(enumCOAValidation.UPDATEPROCESS, String), "cash flow sub category", _
                                                                         sOrWorksheetName, "")
                        gf_ValidateSubCategory = False
                        blnValidate = False
                    End If
                End If
            End If

            If blnValidate = True Then
                If sFinSubCategoryCode = "" Then
                    If pclsAutomationCOA.gf_ValidatedCFSubCatDescDuplicated(sSubCode, sSubDesc, "") Then
                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                                         strColumnSubCatIndex, CType(iRow + 1, String), _
                                                                         CType(enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE, String), "cash flow sub category", _
                                                                         sOrWorksheetName, "")
                        gf_ValidateSubCategory = False
                        blnValidate = False
                    End If
                End If
            End If

            If blnValidate = True Then
                If sFinSubCategoryCode = "" Then
                    If dtblSubCategory.Rows.Count > 0 Then
                        strcfCode = sSubCode
                        strcfCode = strcfCode.Replace("'", "''")
                        strcfDesc = sSubDesc
                        strcfDesc = strcfDesc.Replace("'", "''")
                        ' The comparison with dtblSubCategory covers only new pairs added by
                        ' earlier rows. Two rows that introduce "S1" with different descriptions
                        ' are therefore reported on the second row.
                        drNewSubCategory = dtblSubCategory.Select("SubCategoryCode = '" & strcfCode & "' AND Description <> '" & strcfDesc & "'")
                        If drNewSubCategory.Length > 0 Then
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                                        strColumnSubCatIndex, CType(iRow + 1, String), _
                                                                        CType(enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC, String), "cash flow sub category", _
                                                                        sOrWorksheetName, "")
                            gf_ValidateSubCategory = False
                            blnValidate = False
                        End If
                    End If
                End If
            End If

            If blnValidate = True Then
                If sFinSubCategoryCode = "" Then
                    If dtblSubCategory.Rows.Count > 0 Then
                        strCFNewCode = sSubCode
                        strCFNewCode = strCFNewCode.Replace("'", "''")
                        strCFNewDesc = sSubDesc
                        strCFNewDesc = strCFNewDesc.Replace("'", "''")
                        drSubCategory = dtblSubCategory.Select("SubCategoryCode <> '" & strCFNewCode _
                                                               & "' AND Description = '" & strCFNewDesc & "'")
                        If drSubCategory.Length > 0 Then
                            pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                                                 strColumnSubCatIndex, CType(iRow + 1, String), _
                                                                                 CType(enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION, String), "cash flow sub category", _
                                                                                 sOrWorksheetName, "")
                            gf_ValidateSubCategory = False
                            blnValidate = False
                        End If
                    End If
                End If
            End If

            ' The pairing check applies only to a stored sub category. A new one is tied to its
            ' main category through the Fin_MainCategoryCode set when it is added to
            ' dtblSubCategory.
            If sFinSubCategoryCode <> "" Then
                If blnValidate = True Then
                    If pclsAutomationCOA.gf_ValidatedCFMCSCData(sMainCode, _
                                                      sMainDesc, sFinSubCategoryCode, "") = False Then
                        pclsAutomationCOA.ps_ImportCOAExcelValidation(tblErrorLog, _
                                                                         strColumnSubCatIndex, CType(iRow + 1, String), _
                                                                         CType(enumCOAValidation.CFCATEGORYSUBCODEMISMATCH, String), "cash flow sub category", _
                                                                         sOrWorksheetName, "")
                        gf_ValidateSubCategory = False
                        blnValidate = False
                    End If
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSubCategory = False
        End Try
    End Function

    ''' <summary>
    ''' Adds the row's sub category to dtblSubCategory when sFinSubCategoryCode is empty, unless the
    ''' same code and description are already listed. Here strMainCode and strMainDesc hold the sub
    ''' category code and description from columns F and G. The new row carries the main category
    ''' key from sFinMainCategoryCode and an empty Fin_SubCategoryCode.
    ''' </summary>
    Private Sub gs_ValidatedImportCFExcelSaveSubCat(ByRef sFinSubCategoryCode As String, ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, ByRef dtblSubCategory As DataTable, ByRef sFinMainCategoryCode As String)
        Dim strMainCode As String
        Dim strMainDesc As String
        Dim drNewRow As DataRow
        Dim dr() As DataRow
        Dim dtExcel As DataTable

        If sFinSubCategoryCode = "" Then
            dtExcel = lExcelDataset.Tables(0)

            strMainCode = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dtExcel.Rows(iRowIndex).Item(strDSCol6)))
            strMainCode = strMainCode.Replace("'", "''")
            strMainDesc = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dtExcel.Rows(iRowIndex).Item(strDSCol7)))
            strMainDesc = strMainDesc.Replace("'", "''")
            dr = dtblSubCategory.Select("SubCategoryCode = '" & strMainCode & "' AND Description = '" & strMainDesc & "'")
            If dr.Length = 0 Then
                drNewRow = dtblSubCategory.NewRow
                drNewRow("Fin_SubCategoryCode") = ""
                drNewRow("SubCategoryCode") = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dtExcel.Rows(iRowIndex).Item(strDSCol6)))
                drNewRow("Description") = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dtExcel.Rows(iRowIndex).Item(strDSCol7)))
                drNewRow("Fin_MainCategoryCode") = sFinMainCategoryCode
                dtblSubCategory.Rows.Add(drNewRow)
            End If

            dtExcel = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns True with the first matching key in sFinCode when a record is found. iType 1
    ''' searches M_CashFlow_Header by Description, using sCode as the text and ignoring sDesc and
    ''' the group. iType 2 searches M_CashFlow_TransactionHeader for the exact code and description
    ''' within the group. sFinCode is left as passed when nothing matches, and query errors are
    ''' rethrown to the caller.
    ''' </summary>
    Public Function gf_ValidatedCF(ByRef sCode As String, ByRef sDesc As String, ByRef iType As Integer, ByRef sFinCode As String, ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_ValidatedCF = False
            Dim sSQL As String = ""
            Dim sGroupCode As String = ""
            Dim dsTemp As New DataSet
            Dim sCFCodeSearch As String
            Dim sCFDescSearch As String
            sCFCodeSearch = sCode
            ' Quotes are doubled because the values are spliced into SQL string literals, so
            ' "Owner's draw" is sent as 'Owner''s draw'.
            sCFCodeSearch = sCFCodeSearch.Replace("'", "''")
            sCFDescSearch = sDesc
            sCFDescSearch = sCFDescSearch.Replace("'", "''")

            ' An empty sOtherGroupFileCode means the logged-in group, clsData.GroupId; any other
            ' value is used directly as the group code. Every method here that takes this argument
            ' applies the same rule.
            If sOtherGroupFileCode = "" Then
                sGroupCode = CType(clsData.GroupId, String)
            Else
                sGroupCode = sOtherGroupFileCode
            End If

            If iType = 1 Then
                ' sCFCodeSearch is compared with Description here, so for type 1 the caller's
                ' "code" is really the header text from column A.
                sSQL = "SELECT * FROM M_CashFlow_Header WITH (NOLOCK) WHERE Description = '" & sCFCodeSearch & "' "
            End If
            If iType = 2 Then
                sSQL = "SELECT * FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode _
                & "' AND TransactionHeaderCode = '" & sCFCodeSearch & "' AND       Description = '" & sCFDescSearch & "'"
            End If

            ' Both query types return whole rows, of which only the Fin_ key of the first row is
            ' read below.
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With (.Tables(0))
                        If .Rows.Count > 0 Then
                            If iType = 1 Then
                                sFinCode = CType(.Rows(0)("Fin_HeaderCode"), String)
                            End If
                            If iType = 2 Then
                                sFinCode = CType(.Rows(0)("Fin_TransactionHeaderCode"), String)
                            End If
                            ' If several rows match, only the first row's key is used.
                            Return True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Returns True when the group already has this code with a different description. A query
    ''' failure is passed on to the caller.
    ''' </summary>
    Public Function gf_ValidatedCFDuplicate(ByRef sCode As String, ByRef sDesc As String, ByRef sOtherGroupFileCode As String) As Boolean
        'same code with differnt description
        Try
            gf_ValidatedCFDuplicate = False
            Dim sSQL As String = ""
            Dim sGroupCode As String = ""
            Dim dsTemp As New DataSet
            Dim sCFCodeSearch As String
            Dim sCFDescSearch As String
            sCFCodeSearch = sCode
            sCFCodeSearch = sCFCodeSearch.Replace("'", "''")
            sCFDescSearch = sDesc
            sCFDescSearch = sCFDescSearch.Replace("'", "''")

            If sOtherGroupFileCode = "" Then
                sGroupCode = CType(clsData.GroupId, String)
            Else
                sGroupCode = sOtherGroupFileCode
            End If

            sSQL = "SELECT * FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode _
                & "' AND TransactionHeaderCode = '" & sCFCodeSearch & "' AND       Description <> '" & sCFDescSearch & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With (.Tables(0))
                        If .Rows.Count > 0 Then
                            Return True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the group already stores this description under a different code. Together
    ''' with gf_ValidatedCFDuplicate it forms the pair of tests that reject a new code and
    ''' description clashing with a stored one. Query errors are rethrown.
    ''' </summary>
    Public Function gf_ValidatedCFTransDescDuplicate(ByRef sCode As String, ByRef sDesc As String, ByRef sOtherGroupFileCode As String) As Boolean
        'same description with different code
        Try
            gf_ValidatedCFTransDescDuplicate = False
            Dim sSQL As String = ""
            Dim sGroupCode As String = ""
            Dim dsTemp As New DataSet
            Dim sCFCodeSearch As String
            Dim sCFDescSearch As String
            sCFCodeSearch = sCode
            sCFCodeSearch = sCFCodeSearch.Replace("'", "''")
            sCFDescSearch = sDesc
            sCFDescSearch = sCFDescSearch.Replace("'", "''")
            If sOtherGroupFileCode = "" Then
                sGroupCode = CType(clsData.GroupId, String)
            Else
                sGroupCode = sOtherGroupFileCode
            End If

            sSQL = "SELECT * FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode _
                & "' AND TransactionHeaderCode <> '" & sCFCodeSearch & "' AND       Description = '" & sCFDescSearch & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With (.Tables(0))
                        If .Rows.Count > 0 Then
                            Return True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True and sets sFinCategoryCode from Fin_MainCategoryCode when the group has a main
    ''' category with exactly this code and description. Unlike the transaction header lookups, a
    ''' query error is caught and reported as no match.
    ''' </summary>
    Public Function gf_ValidatedCFMainCatCode(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCategoryCode As String, ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_ValidatedCFMainCatCode = False
            Dim sSQL As String = ""
            Dim sGroupCode As String = ""
            Dim dsTemp As New DataSet
            Dim sCFCodeSearch As String
            Dim sCFDescSearch As String
            sCFCodeSearch = sCode
            sCFCodeSearch = sCFCodeSearch.Replace("'", "''")
            sCFDescSearch = sDesc
            sCFDescSearch = sCFDescSearch.Replace("'", "''")
            If sOtherGroupFileCode = "" Then
                sGroupCode = CType(clsData.GroupId, String)
            Else
                sGroupCode = sOtherGroupFileCode
            End If

            sSQL = "SELECT * FROM M_CashFlow_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode _
            & "' AND MainCategoryCode = '" & sCFCodeSearch & "' AND       Description = '" & sCFDescSearch & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With (.Tables(0))
                        If .Rows.Count > 0 Then
                            sFinCategoryCode = CType(.Rows(0)("Fin_MainCategoryCode"), String)
                            Return True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCFMainCatCode = False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same match as gf_ValidatedCFMainCatCode with the extra condition that
    ''' MainCategoryCode is 2, 3, 4 or 5. The caller runs it only after that lookup succeeded, so a
    ''' False result points at the code restriction. Errors return False.
    ''' </summary>
    Public Function gf_ValidatedCFMainCat2345(ByRef sCode As String, ByRef sDesc As String, ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_ValidatedCFMainCat2345 = False
            Dim sSQL As String = ""
            Dim sGroupCode As String = ""
            Dim dsTemp As New DataSet
            Dim sCFCodeSearch As String
            Dim sCFDescSearch As String
            sCFCodeSearch = sCode
            sCFCodeSearch = sCFCodeSearch.Replace("'", "''")
            sCFDescSearch = sDesc
            sCFDescSearch = sCFDescSearch.Replace("'", "''")
            If sOtherGroupFileCode = "" Then
                sGroupCode = CType(clsData.GroupId, String)
            Else
                sGroupCode = sOtherGroupFileCode
            End If

            sSQL = "SELECT * FROM M_CashFlow_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode _
                    & "' AND MainCategoryCode = '" & sCFCodeSearch & "' AND       Description = '" & sCFDescSearch & "' AND MainCategoryCode IN (2,3,4,5)"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With (.Tables(0))
                        If .Rows.Count > 0 Then
                            gf_ValidatedCFMainCat2345 = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCFMainCat2345 = False
        End Try
    End Function

    ''' <summary>
    ''' With iType 0, returns True and puts into sReturnMsg the ParameterID of the IntercoCF system
    ''' parameter whose Description equals sDesc. Any other iType ignores sDesc, lists every
    ''' IntercoCF description into sReturnMsg and returns False. With no IntercoCF rows at all,
    ''' sReturnMsg keeps the value it was passed. Errors return False.
    ''' </summary>
    Public Function gf_ValidatedIntercoCFSetting(ByRef sDesc As String, ByRef iType As Integer, ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedIntercoCFSetting = False
            Dim sSQL As String = ""
            Dim dsTemp As New DataSet
            Dim sCFDescSearch As String
            sSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'IntercoCF' "
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            ' Only iType 0 adds the Description condition; for other types the query keeps every
            ' IntercoCF row so they can all be listed.
            If iType = 0 Then
                sCFDescSearch = sDesc
                sCFDescSearch = sCFDescSearch.Replace("'", "''")
                sSQL = sSQL & " AND Description = '" & sCFDescSearch & "'"
            End If
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With (.Tables(0))
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedIntercoCFSetting = True
                                sReturnMsg = CType(.Rows(0)("ParameterID"), String)
                            Else
                                sReturnMsg = "You are just allowed to define "
                                ' Each description is followed by " or ". After the last one,
                                ' Remove drops the final three characters, "or ", which keeps one
                                ' space before "on this field". Example: descriptions X and Y give
                                ' "You are just allowed to define ''X'' or ''Y'' on this field".
                                For i As Integer = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(i)("Description") & "''" & " or "
                                    If i = .Rows.Count - 1 Then
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg = sReturnMsg & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedIntercoCFSetting = False
        End Try
    End Function

    ''' <summary>
    ''' Saves dtblCFTranDesc grouped by TransactionHeaderCode. For each distinct code, the first
    ''' matching row decides insert or update and supplies the description, header key and interco
    ''' setting. An audit row is written and the stored procedure runs. Then every row of that code
    ''' with a sub category gets a detail link unless one already exists. Returns False at the first
    ''' failure and leaves the rollback to the caller; exceptions are reported and also return
    ''' False.
    ''' </summary>
    Public Function gf_SaveCFTranHeader(ByRef dtblCFTranDesc As DataTable, Optional ByRef sOtherGroupFileCode As String = "") As Boolean
        Dim sStoredProcedure As String
        Dim prmFin_TransactionHeaderCode As SqlParameter
        Dim prmGroupCode As SqlParameter
        Dim prmTransactionHeaderCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmShow As SqlParameter
        Dim prmFin_HeaderCode As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim prmIntercoCFSetting As SqlParameter
        Dim prmFinTransactionHeaderCodeReturn As SqlParameter
        Dim prmFin_SubCategoryCode As SqlParameter


        Dim sLogAction As String
        Dim sLogDesc2 As String
        Dim ds As DataSet
        Dim drCFTran As DataRow()
        Dim dv As DataView
        Dim dt As DataTable
        Dim iCount As Integer
        Dim sGroupCode As String
        Dim sFinHeaderCode As String

        Dim strSQL As String

        Dim iFin_SubCategory As Integer
        Try
            gf_SaveCFTranHeader = True
            iFin_SubCategory = 0
            'saving
            sStoredProcedure = ""
            sLogAction = ""
            sLogDesc2 = ""
            ds = New DataSet
            ' The view over dtblCFTranDesc is used only to produce the distinct code list below.
            dv = New DataView(dtblCFTranDesc)
            dt = New DataTable


            If sOtherGroupFileCode = "" Then
                sGroupCode = CType(clsData.GroupId, String)
            Else
                sGroupCode = sOtherGroupFileCode
            End If


            ' ToTable with distinct set keeps one row per code, so a code spread over several
            ' rows, one per sub category, is saved as a single header. Example: three rows for
            ' "A1" with S1, S2 and S3 give one header call and up to three detail links.
            dt = dv.ToTable(True, "TransactionHeaderCode")

            ' The parameter objects are created once and reused for every code; each pass sets the
            ' values it needs before the call.
            prmFin_TransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmTransactionHeaderCode = New SqlParameter("@TransactionHeaderCode", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            prmShow = New SqlParameter("@Show", SqlDbType.Bit)
            prmFin_HeaderCode = New SqlParameter("@Fin_HeaderCode", SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            prmIntercoCFSetting = New SqlParameter("@IntercoCFSetting", SqlDbType.Int)
            prmFinTransactionHeaderCodeReturn = New SqlParameter("@FinTransactionHeaderCodeReturn", SqlDbType.Int)
            prmFin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)


            If dt.Rows.Count > 0 Then
                For iCount = 0 To dt.Rows.Count - 1
                    ' ISNULL in the filter treats a missing code as empty text, and the value is
                    ' quoted with doubled single quotes like the other filters.
                    drCFTran = dtblCFTranDesc.Select("ISNULL(TransactionHeaderCode,'') = '" & dt.Rows(iCount).Item("TransactionHeaderCode").ToString.Replace("'", "''") & "'")
                    If drCFTran.Length > 0 Then
                        sLogDesc2 = ""
                        sFinHeaderCode = FMergeBusiness.clsExtended.IsDBStrNull(drCFTran(0).Item("Fin_TransactionHeaderCode"))
                        ' An empty stored key, as gf_ValidatedImportCFExcel leaves it for a new
                        ' pair, selects the insert procedure plus an output parameter for the key
                        ' it creates. Otherwise the update procedure receives the existing key.
                        If sFinHeaderCode = "" Then
                            sStoredProcedure = "Finproc_M_CashFlow_TransactionHeaderInsert" 'Insert
                            prmFinTransactionHeaderCodeReturn.Direction = ParameterDirection.Output
                            prmFinTransactionHeaderCodeReturn.Value = ""
                            prmFin_TransactionHeaderCode.Value = 0
                            sLogAction = "Insert"
                        Else
                            Dim sNewDataHeaderCode As String
                            ' For an update, the code currently stored under this key is fetched
                            ' through pclsTransactionHeader. When it differs from the sheet's
                            ' code, sLogDesc2 records the change for the audit row. Example:
                            ' stored "A1" against sheet "A01" gives: Code has been change from
                            ' "A1" to "A01".
                            sNewDataHeaderCode = pclsTransactionHeader.gf_RetrieveExistingCode(sFinHeaderCode)
                            If sNewDataHeaderCode <> FMergeBusiness.clsExtended.IsDBStrNull(dt.Rows(iCount).Item("TransactionHeaderCode")) Then
                                sLogDesc2 = "Code has been change from " & Chr(34) & sNewDataHeaderCode & Chr(34) & " to " & Chr(34) & FMergeBusiness.clsExtended.IsDBStrNull(dt.Rows(iCount).Item("TransactionHeaderCode")) & Chr(34)
                            End If
                            sStoredProcedure = "Finproc_M_CashFlow_TransactionHeaderUpdate" 'Update
                            prmFin_TransactionHeaderCode.Value = sFinHeaderCode
                            sLogAction = "Update"
                        End If

                        prmGroupCode.Value = sGroupCode
                        prmTransactionHeaderCode.Value = FMergeBusiness.clsExtended.IsDBStrNull(dt.Rows(iCount).Item("TransactionHeaderCode"))
                        prmDescription.Value = FMergeBusiness.clsExtended.IsDBStrNull(drCFTran(0).Item("Description"))
                        prmShow.Value = 1 'Set to True
                        prmFin_HeaderCode.Value = FMergeBusiness.clsExtended.IsDBNumberNull(drCFTran(0).Item("Fin_HeaderCode"))
                        prmLoginId.Value = clsData.LoginId
                        ' IntercoCFSetting holds "0" or a ParameterID as text, and it is passed
                        ' through IsDBNumberNull into the Int parameter.
                        prmIntercoCFSetting.Value = FMergeBusiness.clsExtended.IsDBNumberNull(drCFTran(0).Item("IntercoCFSetting"))

                        ' The audit row is written before the procedure runs. An empty
                        ' sOtherGroupFileCode uses the normal audit insert; any other value uses
                        ' the other-group variant with that code.
                        If sOtherGroupFileCode = "" Then
                            If FMergeBusiness.clsExtended.gf_AuditTrialInsert("M_TransactionHeader", "", "", "", prmTransactionHeaderCode.Value, "", "", "", "", "", "", "", "", sLogDesc2, sLogAction, True, "") = False Then
                                gf_SaveCFTranHeader = False
                                Exit Function
                            End If
                        Else
                            If FMergeBusiness.clsExtended.gf_AuditTrialOtherGroupFileInsert("M_TransactionHeader", "", "", "", prmTransactionHeaderCode.Value, "", "", "", "", "", "", "", "", sLogDesc2, sLogAction, True, sOtherGroupFileCode) = False Then
                                gf_SaveCFTranHeader = False
                                Exit Function
                            End If
                        End If

                        ' The output parameter is added to the array only for inserts. A result of
                        ' 0 from gf_ExecuteStoredProcedure counts as failure.
                        If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, New System.Data.SqlClient.SqlParameter() {prmFin_TransactionHeaderCode, prmGroupCode, prmTransactionHeaderCode, prmDescription, prmShow, _
                                                                                                            prmFin_HeaderCode, prmLoginId, prmIntercoCFSetting, IIf(sFinHeaderCode = "", prmFinTransactionHeaderCodeReturn, Nothing)}) = 0 Then
                            gf_SaveCFTranHeader = False
                            Exit Function
                        Else
                            ' After an insert, the key returned through the output parameter is
                            ' copied into prmFin_TransactionHeaderCode, so the detail links below
                            ' point at the new header; after an update they use the existing key.
                            If sFinHeaderCode = "" AndAlso Not prmFinTransactionHeaderCodeReturn.Value = Nothing Then
                                prmFin_TransactionHeaderCode.Value = prmFinTransactionHeaderCodeReturn.Value
                            Else
                                prmFin_TransactionHeaderCode.Value = sFinHeaderCode
                            End If

                            For i As Integer = 0 To drCFTran.Length - 1
                                'Save Cash Flow Transaction Detail 
                                If FMergeBusiness.clsExtended.IsDBStrNull(drCFTran(i).Item("Fin_SubCategoryCode")) <> "" And _
                                    FMergeBusiness.clsExtended.IsDBStrNull(drCFTran(i).Item("SubCategoryCode")) <> "" And _
                                    FMergeBusiness.clsExtended.IsDBStrNull(drCFTran(i).Item("SubCategoryDesc")) <> "" Then
                                    ' A detail link needs all three sub category fields, so rows
                                    ' without a sub category save only the header. The key is
                                    ' converted to Integer and must therefore be numeric text.
                                    iFin_SubCategory = CType(drCFTran(i).Item("Fin_SubCategoryCode"), Integer)
                                    ' A link that already exists for this header and sub category
                                    ' is skipped, so saving the same rows twice does not insert it
                                    ' twice.
                                    strSQL = "SELECT * FROM M_CashFlow_TransactionHeaderDetail WITH (NOLOCK) WHERE Fin_TransactionHeaderCode = '" & prmFin_TransactionHeaderCode.Value & "' AND " _
                                            & "      Fin_SubCategoryCode = '" & iFin_SubCategory & "'"
                                    ds = clsConnection.gf_ExecuteDataset(strSQL)
                                    With ds
                                        If .Tables.Count > 0 Then
                                            With (.Tables(0))
                                                If .Rows.Count = 0 Then
                                                    'Insert Cash Flow TransactionHeader Deatil
                                                    If gf_SaveCFTranHeaderDetail(prmFin_TransactionHeaderCode.Value, iFin_SubCategory) = False Then
                                                        gf_SaveCFTranHeader = False
                                                        Exit Function
                                                    End If
                                                End If
                                            End With
                                        End If
                                    End With
                                End If
                            Next
                        End If
                    End If
                Next

            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveCFTranHeader = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one link between a header and a sub category through
    ''' Finproc_M_CashFlow_TransactionHeaderDetailInsert. A False result from
    ''' gf_ExecuteStoredProcedure, or an exception, returns False, and the caller then stops saving.
    ''' </summary>
    Private Function gf_SaveCFTranHeaderDetail(ByRef intTransHeaderCode As Integer, ByRef intFinSubCatCode As Integer) As Boolean
        Dim sStoredProcedure As String
        Dim prmFin_TransactionHeaderCode As SqlParameter
        Dim prmFin_SubCategoryCode As SqlParameter

        Try
            gf_SaveCFTranHeaderDetail = True
            'saving
            sStoredProcedure = ""

            'initial command parameters
            sStoredProcedure = "Finproc_M_CashFlow_TransactionHeaderDetailInsert"

            prmFin_TransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            prmFin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            prmFin_TransactionHeaderCode.Value = intTransHeaderCode
            prmFin_SubCategoryCode.Value = intFinSubCatCode

            'Save Cash Flow TransactionHeader Deatil
            If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, New System.Data.SqlClient.SqlParameter() {prmFin_TransactionHeaderCode, prmFin_SubCategoryCode}) = False Then
                gf_SaveCFTranHeaderDetail = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveCFTranHeaderDetail = False
        End Try

    End Function
#End Region

#Region "Export"

    ''' <summary>
    ''' Writes the template workbook to the chosen folder. It works out the file name, asks before
    ''' overwriting and fills the tables of lDSExport. It then renders them through gf_ExecuteExcel
    ''' with CFTranDescAutomation.rdlc, renames the sheets and writes an audit row. dtExportMain
    ''' only receives columns, while the other tables carry stored data and lookup lists. Returns
    ''' False on any refusal or failure.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef sFormName As String) As Boolean
        Dim sExportPath As String
        Dim sReportFileName As String
        Dim objRVMain As ReportViewer
        Dim sError As String
        Dim sDSName As String
        Dim sRDLCPath As String
        Dim rcode As DialogResult
        Try
            gf_ExportTemplate = True

            sExportPath = CType(txtDefaultLoc.Text.Trim(), String)
            ' The default name is used when the box is ticked or the name is blank:
            ' "CTTranAutomationTemplate_", the group name, "_", then the current year and period
            ' with nothing between them. ".xls" is added wherever the file is checked or opened.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim() = "" Then
                sReportFileName = "CTTranAutomationTemplate_" & FMergeBusiness.clsData.GroupName _
                    & "_" & FMergeBusiness.clsData.CurrentYear & FMergeBusiness.clsData.CurrentPeriod
            Else
                sReportFileName = txtFileName.Text.Trim()
            End If
            FMergeBusiness.clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sReportFileName)

            ' The question is asked only when the file already exists. Any answer other than Yes
            ' shows NoOverWriteExcel and stops before any table is filled.
            If (File.Exists(sExportPath & "\" & sReportFileName & ".xls")) Then
                rcode = gclsError.gf_DialogResult("OverWriteExcel")
                If (rcode <> DialogResult.Yes) Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            'initialize data table
            Call gf_ClearDatatable()

            Call gf_BuildDatatable(dtExportMain, strDataTableTypeCFTran)
            ' OrElse stops at the first table that fails to load, so a failed query ends the
            ' export before anything is rendered.
            If gf_InitializeExportDataTable(dtExportOld, strDataTableTypeCFTran) = False OrElse _
               pclsAutomationCOA.gf_InitializeExportDataTable(dtExportNewCat, strDataTableTypeNewCat, 0) = False OrElse _
               pclsAutomationCOA.gf_InitializeExportDataTable(dtExportMainCat, strDataTableTypeMainCat, 5) = False OrElse _
               pclsAutomationCOA.gf_InitializeExportDataTable(dtExportSubCat, strDataTableTypeSubCat, 6) = False OrElse _
               gf_InitializeExportDataTable(dtExportIntercoCF, strDataTableIntercoCF) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            sError = ""
            objRVMain = New ReportViewer

            ' The report definition and data source name are fixed. The DataSet itself is
            ' "DsExport", and its table names come from the field declarations.
            sRDLCPath = "CFTranDescAutomation.rdlc"
            sDSName = "DS_Temp_Rpt_QuanliyingSummary"

            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, objRVMain, lDSExport, "COAAutomation" _
                    , sDSName, sRDLCPath, sReportFileName, "ABC", sError, CType(sExportPath, String), "")

            ' Renaming happens after rendering because gf_ChangeWorksheetName opens the saved file
            ' by path. Its rethrown exceptions land in the Catch below.
            Call gf_ChangeWorksheetName(sExportPath, sReportFileName)

            'add AuditTrial
            If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, sExportPath _
                                                                  , sReportFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") Then

                gf_ExportTemplate = False
                Exit Function
            End If
        Catch ex As Exception
            Dim sErrorMsg As String
            sErrorMsg = ex.Message
            ' The message for a file in use by another process is replaced with a shorter one; any
            ' other exception text is shown unchanged.
            If sErrorMsg.Contains("The process cannot access the file") = True And sErrorMsg.Contains("because it is being used by another process") = True Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

    ''' <summary>
    ''' Removes the rows and columns of five export tables so the next build can add the same column
    ''' names again; DataColumnCollection.Add throws on a name it already holds. Exceptions are
    ''' ignored.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportOld.Rows.Clear()
            dtExportOld.Columns.Clear()
            dtExportNewCat.Rows.Clear()
            dtExportNewCat.Columns.Clear()
            dtExportMainCat.Rows.Clear()
            dtExportMainCat.Columns.Clear()
            dtExportSubCat.Rows.Clear()
            dtExportSubCat.Columns.Clear()
            dtExportIntercoCF.Rows.Clear()
            dtExportIntercoCF.Columns.Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives objDatatable its columns through gf_BuildDatatable, then fills it from the database
    ''' according to the type. SubCat lists the group's sub categories, and CFTran lists stored
    ''' transaction headers with their categories and interco text. Any other type falls through to
    ''' the IntercoCF system parameters. Within this class it is called with CFTran and IntercoCF.
    ''' Errors are reported and return False.
    ''' </summary>
    Private Function gf_InitializeExportDataTable(ByRef objDatatable As DataTable, ByRef sDataTableType As String) As Boolean
        Dim iCnt As Integer
        Dim ds As New DataSet
        Dim strSQL As String = ""
        Dim drCat As DataRow
        Dim drOld As DataRow
        Dim drIntercoCF As DataRow
        Try
            gf_InitializeExportDataTable = True

            'Build DataTable structure
            Call gf_BuildDatatable(objDatatable, sDataTableType)

            ' Lists the group's sub categories ordered by code into the CFSubCode and CFSubDesc
            ' columns of the SubCat layout.
            If sDataTableType = strDataTableTypeSubCat Then
                strSQL = "SELECT SubCategoryCode, Description FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY SubCategoryCode"
                ds = clsConnection.gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With (.Tables(0))
                            If (.Rows.Count > 0) Then
                                'For Export Listing Data
                                For iCnt = 0 To .Rows.Count - 1
                                    drCat = objDatatable.NewRow
                                    drCat("CFSubCode") = .Rows(iCnt).Item("SubCategoryCode")
                                    drCat("CFSubDesc") = .Rows(iCnt).Item("Description")
                                    objDatatable.Rows.Add(drCat)
                                Next
                            End If
                        End With
                    End If
                End With

            ElseIf sDataTableType = strDataTableTypeCFTran Then
                ' Only for export CF Transaction excel
                strSQL = "SELECT C.Description AS Header, TransactionHeaderCode AS Code, A.Description AS Description, " _
                       & "       ISNULL(E.MainCategoryCode,'') AS MainCategoryCode, ISNULL(E.Description,'') AS MainCategoryDesc, " _
                       & "       ISNULL(D.SubCategoryCode,'') AS SubCategoryCode, ISNULL(D.Description,'') AS SubCategoryDesc, " _
                       & "       ISNULL((SELECT Description FROM M_SystemParameter WITH (NOLOCK) " _
                       & "               WHERE ParameterID = IntercoCFSetting AND ParameterType = 'IntercoCF'), '') AS IntercoCFSetting" _
                       & " FROM M_CashFlow_TransactionHeader A WITH (NOLOCK)" _
                       & " INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON " _
                       & "     C.Fin_HeaderCode = A.Fin_HeaderCode " _
                       & "     LEFT JOIN M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " _
                       & "     ISNULL(B.Fin_TransactionHeaderCode, 0) = A.Fin_TransactionHeaderCode " _
                       & "     LEFT JOIN M_CashFlow_SubCategory D WITH (NOLOCK) ON D.Fin_SubCategoryCode = ISNULL(B.Fin_SubCategoryCode,0) " _
                       & "     LEFT JOIN M_CashFlow_MainCategory E WITH (NOLOCK) ON E.Fin_MainCategoryCode = ISNULL(D.Fin_MainCategoryCode,0)" _
                       & " WHERE A.GroupCode = '" & clsData.GroupId & "' ORDER BY TransactionHeaderCode"
                ' Each transaction header joins its header row, which must exist, and left-joins
                ' its detail links, sub categories and main categories. A header without links
                ' still appears with blank category columns, while a header with several links
                ' appears once per link. Interco appears as its description, or blank when no
                ' IntercoCF parameter matches.
                ds = clsConnection.gf_ExecuteDataset(strSQL)

                With ds
                    If .Tables.Count > 0 Then
                        With (.Tables(0))
                            If (.Rows.Count > 0) Then
                                'For Export Listing Data
                                For iCnt = 0 To .Rows.Count - 1
                                    drOld = objDatatable.NewRow
                                    drOld("Header") = .Rows(iCnt).Item("Header")
                                    drOld("Code") = .Rows(iCnt).Item("Code")
                                    drOld("Description") = .Rows(iCnt).Item("Description")
                                    drOld("MainCategoryCode") = .Rows(iCnt).Item("MainCategoryCode")
                                    drOld("MainCategoryDesc") = .Rows(iCnt).Item("MainCategoryDesc")
                                    drOld("SubCategoryCode") = .Rows(iCnt).Item("SubCategoryCode")
                                    drOld("SubCategoryDesc") = .Rows(iCnt).Item("SubCategoryDesc")
                                    drOld("IntercoCFSetting") = .Rows(iCnt).Item("IntercoCFSetting")
                                    objDatatable.Rows.Add(drOld)
                                Next
                            End If
                        End With
                    End If
                End With
            Else
                If True Then
                    ' The list is ordered by ParameterID. On import, column H is matched against
                    ' these same Description values.
                    strSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'IntercoCF' ORDER BY ParameterID "
                    ds = clsConnection.gf_ExecuteDataset(strSQL)

                    With ds
                        If .Tables.Count > 0 Then
                            With (.Tables(0))
                                If (.Rows.Count > 0) Then
                                    'For Export Listing Data
                                    For iCnt = 0 To .Rows.Count - 1
                                        drIntercoCF = objDatatable.NewRow
                                        drIntercoCF("ParameterID") = .Rows(iCnt).Item("ParameterID")
                                        drIntercoCF("Description") = .Rows(iCnt).Item("Description")
                                        objDatatable.Rows.Add(drIntercoCF)
                                    Next
                                End If
                            End With
                        End If
                    End With
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Renames Sheet1 to Sheet6 to the names used by the template. The first row is deleted on
    ''' every sheet except the import sheet. Any failure is passed on to the caller after Excel is shut.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim ExcelApp As New Microsoft.Office.Interop.Excel.Application
        Dim ExcelWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim ExcelWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Try

            ' The file is opened from the same folder, name and ".xls" the export used. The sheets
            ' are then looked up by the names Sheet1 to Sheet6, so a missing sheet throws into the
            ' Catch.
            ExcelWorkBook = ExcelApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            Dim ExListWorksheet, ExOldWorksheet, ExMainWorksheet, ExMainCatWorksheet, ExSubCatWorksheet, ExIntercoCFWorksheet As Microsoft.Office.Interop.Excel.Worksheet

            ExListWorksheet = ExcelWorkBook.Sheets.Item("Sheet1")
            ExListWorksheet.Name = "Add_CFDesc"

            ExOldWorksheet = ExcelWorkBook.Sheets.Item("Sheet2")
            ExOldWorksheet.Range("A1", "A1").EntireRow.Delete()
            ExOldWorksheet.Name = "Existing_Listing"

            ExMainWorksheet = ExcelWorkBook.Sheets.Item("Sheet3")
            ExMainWorksheet.Range("A1", "A1").EntireRow.Delete()
            ExMainWorksheet.Name = "CFCat"

            ExMainCatWorksheet = ExcelWorkBook.Sheets.Item("Sheet4")
            ExMainCatWorksheet.Range("A1", "A1").EntireRow.Delete()
            ExMainCatWorksheet.Name = "CFMC"

            ExSubCatWorksheet = ExcelWorkBook.Sheets.Item("Sheet5")
            ExSubCatWorksheet.Range("A1", "A1").EntireRow.Delete()
            ExSubCatWorksheet.Name = "CFSC"

            ExIntercoCFWorksheet = ExcelWorkBook.Sheets.Item("Sheet6")
            ExIntercoCFWorksheet.Range("A1", "A1").EntireRow.Delete()
            ExIntercoCFWorksheet.Name = "IntercoCF"

            ' DisplayGridlines belongs to the window rather than the sheet, so each sheet is
            ' activated in turn before gridlines are switched on.
            For Each ExcelWorksheet In ExcelWorkBook.Worksheets
                ExcelWorksheet.Activate()
                ExcelApp.ActiveWindow.DisplayGridlines = True
            Next
            ' Selecting the import sheet last leaves it active when the workbook is saved, and
            ' turning DisplayAlerts off keeps Excel from prompting during Save.
            ExListWorksheet.Select()
            ExcelApp.DisplayAlerts = False
            ExcelWorkBook.Save()
            FMergeBusiness.clsExtended.gf_KillExcelProcess(ExcelApp, ExcelWorkBook)
        Catch ex As Exception
            ' On failure, alerts are switched off before the instance goes to gf_KillExcelProcess.
            ' The exception is then rethrown to gf_ExportTemplate, which shows it.
            ExcelApp.DisplayAlerts = False
            FMergeBusiness.clsExtended.gf_KillExcelProcess(ExcelApp, ExcelWorkBook)
            Throw
        End Try

    End Function

#End Region

#Region "General Functions"

    ''' <summary>
    ''' Adds the column layout for a type key: SubCat, CFTran (the eight template columns), Error
    ''' (column letter, row and message for the import log) or IntercoCF. Any other key adds
    ''' nothing. Errors, such as a duplicate column name, are ignored.
    ''' </summary>
    Public Sub gf_BuildDatatable(ByRef tblObj As DataTable, ByRef sType As String)
        Try
            With tblObj.Columns
                If sType = strDataTableTypeSubCat Then
                    .Add("CFSubCode", Type.GetType("System.String"))
                    .Add("CFSubDesc", Type.GetType("System.String"))
                ElseIf sType = strDataTableTypeCFTran Then
                    .Add("Header", Type.GetType("System.String"))
                    .Add("Code", Type.GetType("System.String"))
                    .Add("Description", Type.GetType("System.String"))
                    .Add("MainCategoryCode", Type.GetType("System.String"))
                    .Add("MainCategoryDesc", Type.GetType("System.String"))
                    .Add("SubCategoryCode", Type.GetType("System.String"))
                    .Add("SubCategoryDesc", Type.GetType("System.String"))
                    .Add("IntercoCFSetting", Type.GetType("System.String"))
                ElseIf sType = strDataTableTypeError Then
                    .Add("ColumnIndex", Type.GetType("System.String"))
                    .Add("RowCode", Type.GetType("System.String"))
                    .Add("ErrorMsg", Type.GetType("System.String"))
                ElseIf sType = strDataTableIntercoCF Then
                    .Add("ParameterID", Type.GetType("System.String"))
                    .Add("Description", Type.GetType("System.String"))
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the current user group is not allowed the process "ImportCFTransDesc", or
    ''' when the check throws; otherwise True.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            If clsData.gf_ValidateAllowProcessForm("ImportCFTransDesc", clsData.UserGroupId) = False Then
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region

End Class
