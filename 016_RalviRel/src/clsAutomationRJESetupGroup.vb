' Imports a grouping of RJE setups from an Excel workbook into the database, and exports the
' current groupings to a template workbook. gf_ImportRJESetupGroup drives the import: it checks
' the file and its two sheets, reads each sheet into a DataSet, runs format checks, then database
' and cross-sheet checks that fill two in-memory tables, and saves them inside one transaction.
' Every check stage appends to one shared error log, and any entry stops the import and is written
' to an error worksheet. gf_ExportTemplate fills four tables of one shared DataSet, renders them
' to an .xls file, then renames its sheets to the names the import expects.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports FMergeBusiness

''' <summary>
''' Derives from clsData; GroupId from that class filters every query and every save here, so all
''' reads, checks and writes are confined to the current group.
''' </summary>
Public Class clsAutomationRJESetupGroup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Helper objects reused across calls: the COA helper is used here to find last rows, remove
    ''' the old error sheet and read sheets into DataSets, the entity-reference helper to log
    ''' per-cell errors and write the error sheet, and the batch helper to render the export report.
    ''' </summary>
    Dim pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Dim pclsAutomationCOA As New clsAutomationCOA
    Dim pclsAutomationEntReference As New clsAutomationEntReference

    Dim strDataTableTypeError As String = "Error"

    ''' <summary>
    ''' Name of the worksheet the import writes its error log to; the one left by an earlier import
    ''' is removed near the start of each import.
    ''' </summary>
    Dim strErrorWsNme As String = "ErrorList"

    ''' <summary>
    ''' Sheet names the import requires and the export assigns after rendering, so a template
    ''' exported here can be filled in and imported back without renaming sheets. Matching on import
    ''' ignores case.
    ''' </summary>
    Dim strRJEGroupWSName As String = "RJE_Grouping"
    Dim strRJEGroupDetailWSName As String = "RJE_Grouping_Detail"

    ''' <summary>
    ''' Names given only to the third and fourth sheets of the export, which list existing RJE
    ''' setups and their COA lines; the import never reads these sheets.
    ''' </summary>
    Dim strRJESetupWSName As String = "RJE_Setup_List"
    Dim strRJESetupDetailWSName As String = "RJE_Setup_Detail_List"

    ''' <summary>
    ''' One DataSet holds all four export tables so they reach gf_ExecuteExcel together. The tables
    ''' live on the instance and are emptied and re-columned by gf_ClearDatatable at the start of
    ''' every export.
    ''' </summary>
    Dim lDSExport As DataSet = New DataSet("DsExport")
    Dim dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")

    Dim dtExportRJEGroup As DataTable = lDSExport.Tables.Add("dtExportRJEGroup")
    Dim dtExportRJESetup As DataTable = lDSExport.Tables.Add("dtExportRJESetup")
    Dim dtExportRJESetupDetail As DataTable = lDSExport.Tables.Add("dtExportRJESetupDetail")

#Region "Process"

#Region "Excel Checking Validation then Import"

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

    ''' <summary>
    ''' Checks the form inputs before an import or export. The location must be non-blank in both
    ''' cases; for an export (blnImport False) a file name is also needed unless the default-name
    ''' box is ticked. The first failing input gets the ErrorProvider mark and the function returns
    ''' False; earlier marks are cleared first so stale errors do not remain on the form.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef blnImport As Boolean, ByRef chkDefaultName As CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                Return False
            End If

            If blnImport = False Then
                ' Example: default-name unticked and a file name of "  " trims to empty, so the
                ' export is refused; ticking the box makes the typed name irrelevant, since
                ' gf_ExportTemplate then builds its own name.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    Return False
                End If
            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole import and returns True only if every stage passes and the transaction
    ''' commits. Stages run in a fixed order: file and sheet checks, header checks, empty-sheet
    ''' checks, format checks, database and cross-sheet checks that build dtblRJESetupMain and
    ''' dtblRJESetupDetail, the reimport check, then the save. Later stages read the renamed columns
    ''' and filled tables of earlier ones. The progress bar moves by fixed steps summing to 92 and
    ''' is set to 100 only after commit, or reset to 0 on failure.
    ''' </summary>
    Public Function gf_ImportRJESetupGroup(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef ProgressBar As System.Windows.Forms.ProgressBar, ByRef chkAllowReimport As CheckBox, ByRef sFormName As String) As Boolean
        Dim lExcelApp As Excel.Application = New Excel.ApplicationClass
        Dim lWorkbook As Excel.Workbook
        Dim lWorksheet As Excel.Worksheet

        Dim blnValidateRJESetupGroupSheet As Boolean = False
        Dim blnValidateRJESetupGroupDetailSheet As Boolean = False

        Dim lDTErrorLog As DataTable

        Dim iRJEGroupMainLastRowCnt As Integer = 0
        Dim iRJEGroupMainTableRowCnt As Integer = 0 'AutoId not inlude header tht start with 0
        Dim iRJEGroupDetailLastRowCnt As Integer = 0
        Dim iRJEGroupDetailTableRowCnt As Integer = 0 'AutoId not inlude header tht start with 0

        Dim sValue As String = ""
        Dim lDSetMain As DataSet
        Dim lDSetDetail As DataSet
        Dim strFilePath As String

        Dim dtblRJESetupMain As DataTable
        Dim dtblRJESetupDetail As DataTable

        Dim rowExist() As DataRow
        Dim rowExistDetail() As DataRow

        Try
            gf_ImportRJESetupGroup = True

            lDSetMain = New DataSet
            lDSetDetail = New DataSet

            ProgressBar.Maximum = 100
            ProgressBar.Value = 0

            'Checking if excel file is open. If open, do not process the file
            strFilePath = txtDefaultLoc.Text.Trim
            sValue = ""
            lDTErrorLog = New DataTable '2.6.6.3
            dtblRJESetupMain = New DataTable
            dtblRJESetupDetail = New DataTable

            ' One error log is shared by all check stages; after each stage the import stops if it
            ' holds any rows, so the error sheet only ever holds the findings of the first stage
            ' that failed.
            lDTErrorLog.Columns.Add("ColumnIndex", Type.GetType("System.String"))
            lDTErrorLog.Columns.Add("RowCode", Type.GetType("System.String"))
            lDTErrorLog.Columns.Add("OriWorksheet", Type.GetType("System.String"))
            lDTErrorLog.Columns.Add("ErrorMsg", Type.GetType("System.String"))

            ' Builds the schemas of the two tables the database checks fill: the main table has
            ' one row per grouping, the detail table one row per grouping and setup pair, each
            ' carrying the database key found, or an empty key for a new grouping, next to the
            ' code and description.
            gf_BuildImportDataTable(dtblRJESetupMain, dtblRJESetupDetail)

            blnValidateRJESetupGroupSheet = False
            blnValidateRJESetupGroupDetailSheet = False

            Dim iFindDot As Integer = 0
            ' The match ignores case and can be anywhere in the path. ".xlsx" also counts as
            ' found, and any other path gets ".xls" appended.
            iFindDot = strFilePath.IndexOf(".xls", StringComparison.OrdinalIgnoreCase)

            ' Example: "C:\Imports\groups" becomes "C:\Imports\groups.xls", while
            ' "C:\Imports\groups.XLSX" is left as it is.
            If iFindDot = -1 Then
                strFilePath = strFilePath + ".xls"
            End If

            ' Refuses to go on if the workbook is already open; sValue carries the message shown.
            ' The Excel instance created at declaration is shut down before returning so it does
            ' not stay running.
            If clsExtended.gf_ValidateExcelFileIsOpen(strFilePath, sValue) = False Then
                gclsError.gf_ErrorHandler(sValue, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                clsExtended.gf_KillExcelProcess(lExcelApp, lWorkbook)
                Return False
            End If

            lExcelApp.IgnoreRemoteRequests = True
            lWorkbook = lExcelApp.Workbooks.Open(strFilePath)
            ' Both required sheets are searched for by case-insensitive name, so their position in
            ' the workbook does not matter and other sheets are ignored.
            For Each lWorksheet In lWorkbook.Worksheets
                If lWorksheet.Name.ToLower = strRJEGroupWSName.ToLower Then
                    blnValidateRJESetupGroupSheet = True
                End If

                If lWorksheet.Name.ToLower = strRJEGroupDetailWSName.ToLower Then
                    blnValidateRJESetupGroupDetailSheet = True
                End If
            Next

            ' Either missing sheet is reported with the same invalid-file message, and Excel is
            ' closed before returning.
            If blnValidateRJESetupGroupSheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(lExcelApp, lWorkbook)
                Return False
            End If

            If blnValidateRJESetupGroupDetailSheet = False Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                clsExtended.gf_KillExcelProcess(lExcelApp, lWorkbook)
                Return False
            End If

            ProgressBar.Increment(7)
            Application.DoEvents()
            ' The last used row of each sheet is found while the workbook is still open; these
            ' counts are handed to gf_ExcelConnection below so each sheet is read only down to
            ' that row.
            iRJEGroupMainLastRowCnt = pclsAutomationCOA.gf_FindLastRow(lExcelApp, lWorkbook, lWorksheet, strRJEGroupWSName)
            iRJEGroupDetailLastRowCnt = pclsAutomationCOA.gf_FindLastRow(lExcelApp, lWorkbook, lWorksheet, strRJEGroupDetailWSName)
            'importing the 2 workbook RJE group & RJE group detail
            'Start here below
            pclsAutomationCOA.gf_DeleteErrorWs(lExcelApp, lWorkbook, lWorksheet, strFilePath, strErrorWsNme)
            ' After the old error sheet is removed, Excel is closed; from here on the workbook is
            ' read only through gf_ExcelConnection on strFilePath, and the error sheet is written
            ' through the file path too.
            clsExtended.gf_KillExcelProcess(lExcelApp, lWorkbook)

            ProgressBar.Increment(3)
            Application.DoEvents()
            ' Reads the grouping sheet, named with "$" appended as the sheet range, down to its
            ' last row and across to column "B", then checks and renames its headers. A read
            ' failure returns without a message here; a header mismatch shows the invalid-file
            ' message.
            If pclsAutomationCOA.gf_ExcelConnection(strFilePath, strRJEGroupWSName & "$", lDSetMain, iRJEGroupMainLastRowCnt, "B") = True Then
                If gf_ValidateExcelRJEGroupColumnName(lDSetMain) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()

            ' The detail sheet is read across to column "D" because its header check covers four
            ' columns: the two grouping columns plus the setup code and description.
            If pclsAutomationCOA.gf_ExcelConnection(strFilePath, strRJEGroupDetailWSName & "$", lDSetDetail, iRJEGroupDetailLastRowCnt, "D") = True Then
                If gf_ValidateExcelRJEGroupDetailColumnName(lDSetDetail) = False Then
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                    ProgressBar.Value = 0
                    Return False
                End If
            Else
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()

            iRJEGroupMainTableRowCnt = 0
            iRJEGroupDetailTableRowCnt = 0

            ' Row counts come from the first table of each DataSet; a DataSet with no tables
            ' counts as zero rows and is treated as an empty sheet below.
            With lDSetMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRJEGroupMainTableRowCnt = .Rows.Count
                    End With
                End If
            End With

            With lDSetDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iRJEGroupDetailTableRowCnt = .Rows.Count
                    End With
                End If
            End With

            ' Both sheets must hold at least one data row; the message names the sheet that is
            ' empty.
            If iRJEGroupMainTableRowCnt = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strRJEGroupWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            If iRJEGroupDetailTableRowCnt = 0 Then
                gclsError.gf_ErrorHandler("No data was found in " & strRJEGroupDetailWSName & " worksheet", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(1)
            Application.DoEvents()

            ' Format checks run on every row of both sheets before the log is examined, so errors
            ' from both sheets are reported in one pass. The return values are not used; the log's
            ' row count decides whether the import goes on.
            pf_ImportRJEGroupExcelValidation(lDSetMain, lDTErrorLog, strRJEGroupWSName)
            ProgressBar.Increment(10)
            Application.DoEvents()

            pf_ImportRJEGroupDetailExcelValidation(lDSetDetail, lDTErrorLog, strRJEGroupDetailWSName)
            ProgressBar.Increment(10)
            Application.DoEvents()

            ' Any logged error is written to the error worksheet of the original file and the
            ' import stops before the database is touched.
            If lDTErrorLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strFilePath, lDTErrorLog, strErrorWsNme, strRJEGroupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ + strErrorWsNme + """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(5)
            Application.DoEvents()
            lDTErrorLog.Rows.Clear()

            ' Database and in-file checks for groupings; accepted rows go to dtblRJESetupMain with
            ' their existing key, or an empty key if new. This must run before the detail pass,
            ' which requires each detail row's grouping to be present in dtblRJESetupMain.
            gf_ValidatedImportDEETemptPackExcel(lDSetMain, lDTErrorLog, strRJEGroupWSName, dtblRJESetupMain)
            ProgressBar.Increment(15)
            Application.DoEvents()

            ' Detail pass: each row must name a grouping from the grouping sheet and an RJE setup
            ' that exists in the database; accepted rows go to dtblRJESetupDetail with both keys.
            gf_ValidatedImportRJESetupGroupExcel(lDSetDetail, lDTErrorLog, strRJEGroupDetailWSName, strRJEGroupWSName, dtblRJESetupMain, dtblRJESetupDetail)
            ProgressBar.Increment(15)
            Application.DoEvents()

            If lDTErrorLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strFilePath, lDTErrorLog, strErrorWsNme, strRJEGroupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ + strErrorWsNme + """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(3)
            Application.DoEvents()
            lDTErrorLog.Rows.Clear()

            'validating reimport based on detail
            gf_ValidatedImpRJESetupGroupDetailExcel(dtblRJESetupMain, dtblRJESetupDetail, lDTErrorLog, strRJEGroupWSName, strRJEGroupDetailWSName)

            ProgressBar.Increment(8)
            Application.DoEvents()

            ' The third check works on whole groupings: one with no detail rows, or whose setups
            ' reach the same COA code more than once, is logged against the grouping sheet.
            If lDTErrorLog.Rows.Count > 0 Then
                pclsAutomationEntReference.gf_ExportErrorWorkSheet(strFilePath, lDTErrorLog, strErrorWsNme, strRJEGroupWSName)
                gclsError.gf_ErrorHandler("Import failed. Please refer to """ + strErrorWsNme + """ worksheet for more information", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(2)
            Application.DoEvents()

            ' Without the overwrite box, any row whose grouping was found in the database blocks
            ' the import, since only found rows carry a non-empty key. Example: two new groupings
            ' plus one existing grouping with three detail rows give iCnt 1 + 3 = 4, so nothing is
            ' imported.
            If chkAllowReimport.Checked = False Then
                Dim iCnt As Integer = 0

                'Check at main tables
                rowExist = dtblRJESetupMain.Select("Fin_RJE_Setup_Group_Code <> ''")
                iCnt += rowExist.Length
                rowExistDetail = dtblRJESetupDetail.Select("Fin_RJE_Setup_Group_Code <> ''")
                iCnt += rowExistDetail.Length
                '2.5.4.3
                If iCnt > 0 Then
                    gclsError.gf_ErrorHandler("Transaction exists. No data was imported. " & vbCrLf & "Please tick ""Overwrite existing records"" to replace existing record ", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If
            End If

            ' The audit entry and every grouping and detail insert run inside one transaction; a
            ' False from the audit insert or from the save rolls it back, and the commit happens
            ' only after the last grouping is saved.
            clsConnection.gf_BeginTrans()
            If clsExtended.gf_AuditTrialInsert(sFormName, strFilePath, "", "", "", "", "", "", "", "", "", "", "", "", "Import", True, "") = False Then
                gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ProgressBar.Increment(3)
            Application.DoEvents()

            ' Saves groupings in the order of dtblRJESetupMain, each followed by its detail links.
            ' Failures inside the save show their own message where an exception is caught, so
            ' only the progress bar is reset here.
            If gf_SaveRJESetupGroup(dtblRJESetupMain, dtblRJESetupDetail) = False Then
                ProgressBar.Value = 0
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_CommitTrans()
            ProgressBar.Value = 100
            Application.DoEvents()

        Catch ex As Exception
            ' Any exception shows its message and closes the Excel instance and workbook before
            ' returning False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            clsExtended.gf_KillExcelProcess(lExcelApp, lWorkbook)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Column names match those the header checks give the sheet DataSets (RJEGroupCode,
    ''' RJEGroupDesc, RJESetupCode, RJESetupDesc), so values are copied by name. Every column is a
    ''' string, which is why the later Select filters quote the key values.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblRJEGroupMain As DataTable, ByRef dtblRJEGroupDetail As DataTable)
        With dtblRJEGroupMain
            .Columns.Add("Fin_RJE_Setup_Group_Code", GetType(System.String))
            .Columns.Add("RJEGroupCode", GetType(System.String))
            .Columns.Add("RJEGroupDesc", GetType(System.String))
        End With

        With dtblRJEGroupDetail
            .Columns.Add("Fin_RJE_Setup_Group_Code", GetType(System.String))
            .Columns.Add("RJEGroupCode", GetType(System.String))
            .Columns.Add("RJEGroupDesc", GetType(System.String))

            .Columns.Add("Fin_RJE_Setup_Code", GetType(System.String))
            .Columns.Add("RJESetupCode", GetType(System.String))
            .Columns.Add("RJESetupDesc", GetType(System.String))
        End With
    End Sub

    ''' <summary>
    ''' Validates the grouping sheet headers through the shared two-column check; a DataSet without
    ''' tables passes here, and the empty-sheet check later rejects it.
    ''' </summary>
    Private Function gf_ValidateExcelRJEGroupColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelRJEGroupColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If gf_ValidateExcelRJEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelRJEGroupColumnName = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelRJEGroupColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Requires the first header to read "code" and the second "description", ignoring case, and
    ''' renames those columns RJEGroupCode and RJEGroupDesc, the names every later row lookup uses.
    ''' Both columns are checked even after the first fails. A sheet with fewer than two columns
    ''' throws on the index and returns False through the catch.
    ''' </summary>
    Private Function gf_ValidateExcelRJEFirstTwoColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelRJEFirstTwoColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "code" Then
                            gf_ValidateExcelRJEFirstTwoColumnName = False
                        Else
                            .Columns(0).ColumnName = "RJEGroupCode"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "description" Then
                            gf_ValidateExcelRJEFirstTwoColumnName = False
                        Else
                            .Columns(1).ColumnName = "RJEGroupDesc"
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelRJEFirstTwoColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Detail headers: the same first two checks, then "rje setup code" and "rje setup description"
    ''' in the third and fourth columns, renamed RJESetupCode and RJESetupDesc. If the first two
    ''' fail, the other two are not checked.
    ''' </summary>
    Private Function gf_ValidateExcelRJEGroupDetailColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelRJEGroupDetailColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If gf_ValidateExcelRJEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelRJEGroupDetailColumnName = False
                            Exit Function
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "rje setup code" Then
                            gf_ValidateExcelRJEGroupDetailColumnName = False
                        Else
                            .Columns(2).ColumnName = "RJESetupCode"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "rje setup description" Then
                            gf_ValidateExcelRJEGroupDetailColumnName = False
                        Else
                            .Columns(3).ColumnName = "RJESetupDesc"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelRJEGroupDetailColumnName = False
        End Try
    End Function

#Region "RJE Group"

    ''' <summary>
    ''' Runs the shared per-row format check over every grouping row; the loop never stops early, so
    ''' every bad row is logged.
    ''' </summary>
    Private Function pf_ImportRJEGroupExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Dim iRowIndex As Integer
        Dim blnContinue As Boolean

        Try
            pf_ImportRJEGroupExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                blnContinue = True

                                If pf_ImportRJEFirstTwoColExcelValidation(lExcelDataset, iRowIndex, tblErrorLog, sOriWsName) = False Then
                                    pf_ImportRJEGroupExcelValidation = False
                                    blnContinue = False
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportRJEGroupExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Checks one row's grouping code and description, logging each problem against column A or B
    ''' with the row code iRowIndex + 1 (index 2 is logged as "3"). The code must be non-blank, at
    ''' most 8 characters after trimming and free of spaces; the description must be non-blank, at
    ''' most 100 characters after trimming, and must not start or end with a space. Each problem in
    ''' a row is logged separately.
    ''' </summary>
    Private Function pf_ImportRJEFirstTwoColExcelValidation(ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Dim strCheck As String
        Dim strToCheckChar As String

        Try
            pf_ImportRJEFirstTwoColExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupCode"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, sOriWsName, 0, "RJE Setup Grouping Code")
                                pf_ImportRJEFirstTwoColExcelValidation = False
                            End If

                            ' Length and space checks only run on a non-blank code, so a blank
                            ' code gets a single entry. The space test uses the untrimmed text, so
                            ' " AB" fails even though its trimmed length is 2.
                            If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupCode"))) <> "" Then

                                If (Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupCode"))).Length > 8) Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, sOriWsName, 1, "8")
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If

                                strCheck = .Rows(iRowIndex)("RJEGroupCode").ToString()
                                If strCheck.Contains(" ") Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, sOriWsName, 16, clsError.resourcesError.GetString("CodeWithSpace"))
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If

                            End If

                            If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupDesc"))).Length = 0 Then
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (CInt(iRowIndex) + 1).ToString, sOriWsName, 0, "RJE Setup Grouping Description")
                                pf_ImportRJEFirstTwoColExcelValidation = False
                            End If

                            If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupDesc"))) <> "" Then
                                If (Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupDesc"))).Length > 100) Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (CInt(iRowIndex) + 1).ToString, sOriWsName, 1, "100")
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If

                                ' The edge checks read the raw value, not the trimmed one. Since
                                ' the trimmed value is non-empty, the raw string has at least one
                                ' character, so both Substring calls stay in range. Example:
                                ' "Sales " passes the length check but fails the last-character
                                ' test.
                                strToCheckChar = .Rows(iRowIndex)("RJEGroupDesc").ToString().Substring(0, 1)
                                If strToCheckChar = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (CInt(iRowIndex) + 1).ToString, sOriWsName, 2, "RJE Setup Grouping Description")
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If

                                strToCheckChar = .Rows(iRowIndex)("RJEGroupDesc").ToString().Substring(.Rows(iRowIndex)("RJEGroupDesc").ToString().Length - 1, 1)
                                If strToCheckChar = " " Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (CInt(iRowIndex) + 1).ToString, sOriWsName, 43, "RJE Setup Grouping Description")
                                    pf_ImportRJEFirstTwoColExcelValidation = False
                                End If
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportRJEFirstTwoColExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Detail rows first pass the same grouping checks; only when those pass are the setup code and
    ''' description checked for blanks, so a row with a bad grouping does not also report its setup
    ''' columns.
    ''' </summary>
    Private Function pf_ImportRJEGroupDetailExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String) As Boolean
        Dim iRowIndex As Integer
        Dim blnContinue As Boolean

        Try
            pf_ImportRJEGroupDetailExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                blnContinue = True

                                If pf_ImportRJEFirstTwoColExcelValidation(lExcelDataset, iRowIndex, tblErrorLog, sOriWsName) = False Then
                                    pf_ImportRJEGroupDetailExcelValidation = False
                                    blnContinue = False
                                End If

                                If blnContinue = True Then
                                    If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJESetupCode"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (CInt(iRowIndex) + 1).ToString, sOriWsName, 0, "RJE Setup Code")
                                        pf_ImportRJEGroupDetailExcelValidation = False
                                        blnContinue = False
                                    End If

                                    If Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJESetupDesc"))).Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (CInt(iRowIndex) + 1).ToString, sOriWsName, 0, "RJE Setup Description")
                                        pf_ImportRJEGroupDetailExcelValidation = False
                                        blnContinue = False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_ImportRJEGroupDetailExcelValidation = False
        End Try
    End Function

#Region "Process Saving"

    ''' <summary>
    ''' Builds dtblRJESetupMain from the grouping sheet. Each row goes through the shared database
    ''' and in-file checks with the one-row-only rule on, and passing rows are added with the key
    ''' found in the database, or empty when new. Rows are added as the loop goes, so each row is
    ''' compared only with the rows accepted before it, and of two conflicting rows the later one is
    ''' logged.
    ''' </summary>
    Private Function gf_ValidatedImportDEETemptPackExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef dtblRJEGroupMain As DataTable) As Boolean
        Dim iRowIndex As Integer
        Dim blnContinue As Boolean
        Dim sFin_RJE_Setup_Group_Code As String

        Try
            gf_ValidatedImportDEETemptPackExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                blnContinue = True
                                ' The key is reset for each row because the shared check only
                                ' writes it when a database match is found.
                                sFin_RJE_Setup_Group_Code = ""

                                If gf_ValidatedImportRJESetupGroupExcelCommon(lExcelDataset, iRowIndex, blnContinue, sFin_RJE_Setup_Group_Code, tblErrorLog, sOriWsName, dtblRJEGroupMain, True) = False Then
                                    gf_ValidatedImportDEETemptPackExcel = False
                                End If

                                If blnContinue = True Then
                                    Dim rowEach As DataRow
                                    rowEach = dtblRJEGroupMain.NewRow
                                    rowEach("Fin_RJE_Setup_Group_Code") = sFin_RJE_Setup_Group_Code
                                    rowEach("RJEGroupCode") = Trim(.Rows(iRowIndex)("RJEGroupCode"))
                                    rowEach("RJEGroupDesc") = Trim(.Rows(iRowIndex)("RJEGroupDesc"))
                                    dtblRJEGroupMain.Rows.Add(rowEach)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDEETemptPackExcel = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the row's grouping in the database by exact code and description and sets
    ''' sFin_RJE_Setup_Group_Code when found. For a grouping not found, it rejects a code the
    ''' database holds with another description (column A) or a description held under another code
    ''' (B), then the same two conflicts against rows already in dtblRJEGroupMain. Each check runs
    ''' only while blnContinue is True, so at most one entry is logged per row.
    ''' </summary>
    Private Function gf_ValidatedImportRJESetupGroupExcelCommon(ByRef lExcelDataset As DataSet, ByRef iRowIndex As Integer, ByRef blnContinue As Boolean, ByRef sFin_RJE_Setup_Group_Code As String, _
                                            ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef dtblRJEGroupMain As DataTable, ByRef blnAllowOneSetupRecordRowOnly As Boolean) As Boolean
        Dim rowExistChk() As DataRow
        Dim strCode As String
        Dim strDesc As String
        Dim rowExistChkCode() As DataRow
        Dim strChkCode As String
        Dim rowExistChkDesc() As DataRow
        Dim strChkDesc As String

        Try
            gf_ValidatedImportRJESetupGroupExcelCommon = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedRJESetupGroupCode(Trim(.Rows(iRowIndex)("RJEGroupCode")), Trim(.Rows(iRowIndex)("RJEGroupDesc")), sFin_RJE_Setup_Group_Code)

                            ' Example: the database holds code "G1" with description "Cash"; a row
                            ' "G1"/"Bank" misses the exact lookup above, then matches here and is
                            ' logged against column A.
                            If sFin_RJE_Setup_Group_Code = "" Then
                                If gf_ValidatedRJESetupGroupCodeDuplicated(Trim(.Rows(iRowIndex)("RJEGroupCode")), Trim(.Rows(iRowIndex)("RJEGroupDesc"))) = True Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, sOriWsName, 12, "RJE Setup Grouping")
                                    gf_ValidatedImportRJESetupGroupExcelCommon = False
                                    blnContinue = False
                                End If
                            End If

                            If blnContinue = True Then
                                If sFin_RJE_Setup_Group_Code = "" Then
                                    If gf_ValidatedRJESetypGroupCodeDescDuplicated(Trim(.Rows(iRowIndex)("RJEGroupCode")), Trim(.Rows(iRowIndex)("RJEGroupDesc"))) = True Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (CInt(iRowIndex) + 1).ToString, sOriWsName, 13, "RJE Setup Grouping")
                                        gf_ValidatedImportRJESetupGroupExcelCommon = False
                                        blnContinue = False
                                    End If
                                End If
                            End If

                            If blnContinue = True Then
                                If sFin_RJE_Setup_Group_Code = "" Then
                                    If dtblRJEGroupMain.Rows.Count > 0 Then

                                        'Same Code and Description have other record where the code is diff
                                        strCode = Trim(.Rows(iRowIndex)("RJEGroupCode"))
                                        strCode = strCode.Replace("'", "''")
                                        strDesc = Trim(.Rows(iRowIndex)("RJEGroupDesc"))
                                        strDesc = strDesc.Replace("'", "''")
                                        ' Quotes are doubled so a value like "Bank's" stays inside
                                        ' the single-quoted filter literal. Example: with
                                        ' "G2"/"Fees" already accepted, a new row "G2"/"Charges"
                                        ' matches here and is logged.
                                        rowExistChkCode = dtblRJEGroupMain.Select("RJEGroupCode = '" + strCode + "' AND RJEGroupDesc <> '" + strDesc + "'")

                                        If rowExistChkCode.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, sOriWsName, 14, "RJE Setup Grouping")
                                            gf_ValidatedImportRJESetupGroupExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If

                            If blnContinue = True Then
                                If sFin_RJE_Setup_Group_Code = "" Then
                                    If dtblRJEGroupMain.Rows.Count > 0 Then
                                        'Same Code and Description have other record where the desc is diff
                                        strChkCode = Trim(.Rows(iRowIndex)("RJEGroupCode"))
                                        strChkCode = strChkCode.Replace("'", "''")
                                        strChkDesc = Trim(.Rows(iRowIndex)("RJEGroupDesc"))
                                        strChkDesc = strChkDesc.Replace("'", "''")
                                        ' Mirror of the previous check on the description: a new
                                        ' row "G3"/"Fees" matches an accepted "G2"/"Fees" and is
                                        ' logged against column B.
                                        rowExistChkDesc = dtblRJEGroupMain.Select("RJEGroupCode <> '" + strChkCode + "' AND RJEGroupDesc = '" + strChkDesc + "'")

                                        If rowExistChkDesc.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (CInt(iRowIndex) + 1).ToString, sOriWsName, 15, "RJE Setup Grouping")
                                            gf_ValidatedImportRJESetupGroupExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If
                            End If

                            'new #1
                            If blnAllowOneSetupRecordRowOnly = True Then

                                ' The grouping pass sends True, so a grouping listed twice is
                                ' rejected whether or not it exists in the database. The detail
                                ' pass sends False because there the same grouping repeats once
                                ' per setup row and dtblRJEGroupDetail holds it many times.
                                If blnContinue = True Then
                                    If dtblRJEGroupMain.Rows.Count > 0 Then
                                        strChkCode = Trim(.Rows(iRowIndex)("RJEGroupCode"))
                                        strChkCode = strChkCode.Replace("'", "''")
                                        strChkDesc = Trim(.Rows(iRowIndex)("RJEGroupDesc"))
                                        strChkDesc = strChkDesc.Replace("'", "''")
                                        rowExistChk = dtblRJEGroupMain.Select("RJEGroupCode = '" + strChkCode + "' AND RJEGroupDesc = '" + strChkDesc + "'")

                                        If rowExistChk.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, sOriWsName, 5, "RJE Setup Code Grouping")
                                            gf_ValidatedImportRJESetupGroupExcelCommon = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                            End If
                            'new #1 end
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportRJESetupGroupExcelCommon = False
        End Try
    End Function

    ''' <summary>
    ''' Builds dtblRJESetupDetail from the detail sheet. Each row must repeat a code and description
    ''' pair accepted into dtblRJEGroupMain, pass the shared grouping checks against detail rows
    ''' accepted so far, name an RJE setup that exists in the database by exact code and
    ''' description, and not repeat a setup already accepted for the same grouping. Passing rows are
    ''' stored with both keys; the grouping key stays empty for a new grouping.
    ''' </summary>
    Private Function gf_ValidatedImportRJESetupGroupExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef strRJEGroupWSName As String, ByRef dtblRJEGroupMain As DataTable, ByRef dtblRJEGroupDetail As DataTable) As Boolean
        Dim iRowIndex As Integer
        Dim blnContinue As Boolean
        Dim sFin_RJE_Setup_Group_Code As String
        Dim sFin_RJE_Setup_Code As String
        Dim rowExistChk() As DataRow
        Dim strCode As String
        Dim strDesc As String
        Dim strCheck As String

        Dim rowExistChkDetail() As DataRow
        Dim strCodeDetail As String
        Dim strDescDetail As String

        Try
            gf_ValidatedImportRJESetupGroupExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRowIndex = 0 To .Rows.Count - 1
                                blnContinue = True
                                sFin_RJE_Setup_Group_Code = ""
                                sFin_RJE_Setup_Code = ""

                                ' A grouping rejected on the grouping sheet is absent from
                                ' dtblRJEGroupMain, so its detail rows are logged here as well.
                                ' Example: a detail row "G9"/"Misc" with no such pair accepted
                                ' from the grouping sheet gets the same message on columns A and
                                ' B.
                                If dtblRJEGroupMain.Rows.Count > 0 Then
                                    strCode = Trim(.Rows(iRowIndex)("RJEGroupCode"))
                                    strCode = strCode.Replace("'", "''")
                                    strDesc = Trim(.Rows(iRowIndex)("RJEGroupDesc"))
                                    strDesc = strDesc.Replace("'", "''")
                                    rowExistChk = dtblRJEGroupMain.Select("RJEGroupCode = '" + strCode + "' AND RJEGroupDesc = '" + strDesc + "'")

                                    If rowExistChk.Length = 0 Then 'Not exists the same like 

                                        gf_ValidatedImportRJESetupGroupExcel = False

                                        blnContinue = False
                                        strCheck = "Please select RJE Setup Code and Description from """ + strRJEGroupWSName + """ worksheet"
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, sOriWsName, 16, strCheck)
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "B", (CInt(iRowIndex) + 1).ToString, sOriWsName, 16, strCheck)
                                    End If
                                End If

                                If blnContinue = True Then
                                    If gf_ValidatedImportRJESetupGroupExcelCommon(lExcelDataset, iRowIndex, blnContinue, sFin_RJE_Setup_Group_Code, tblErrorLog, sOriWsName, dtblRJEGroupDetail, False) = False Then
                                        gf_ValidatedImportRJESetupGroupExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                ' The setup must already exist in M_RJE_Setup_Main for the current
                                ' group; its key fills sFin_RJE_Setup_Code, used by the repeat
                                ' check below and stored in the row. A failure is logged on both
                                ' setup columns, C and D.
                                If blnContinue = True Then
                                    If gf_ValidatedRJESetup(Trim(.Rows(iRowIndex)("RJESetupCode")), Trim(.Rows(iRowIndex)("RJESetupDesc")), sFin_RJE_Setup_Code) = False Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (CInt(iRowIndex) + 1).ToString, sOriWsName, 8, "RJE Setup")
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "D", (CInt(iRowIndex) + 1).ToString, sOriWsName, 8, "RJE Setup")
                                        gf_ValidatedImportRJESetupGroupExcel = False
                                        blnContinue = False
                                    End If
                                End If

                                ' Compares by grouping code, description and setup key rather than
                                ' setup code text. Example: with G1/Cash and setup key 12 already
                                ' accepted, a later G1/Cash row whose setup resolves to 12 is
                                ' logged on column C.
                                If blnContinue = True Then
                                    If dtblRJEGroupDetail.Rows.Count > 0 Then
                                        strCodeDetail = Trim(.Rows(iRowIndex)("RJEGroupCode"))
                                        strCodeDetail = strCodeDetail.Replace("'", "''")
                                        strDescDetail = Trim(.Rows(iRowIndex)("RJEGroupDesc"))
                                        strDescDetail = strDescDetail.Replace("'", "''")
                                        rowExistChkDetail = dtblRJEGroupDetail.Select("RJEGroupCode = '" + strCodeDetail + "' AND RJEGroupDesc = '" + strDescDetail + "' AND Fin_RJE_Setup_Code = '" + sFin_RJE_Setup_Code + "'")

                                        If rowExistChkDetail.Length > 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "C", (CInt(iRowIndex) + 1).ToString, sOriWsName, 63, "")
                                            gf_ValidatedImportRJESetupGroupExcel = False
                                            blnContinue = False
                                        End If
                                    End If
                                End If

                                If blnContinue = True Then
                                    Dim rowEach As DataRow
                                    rowEach = dtblRJEGroupDetail.NewRow
                                    rowEach("Fin_RJE_Setup_Group_Code") = sFin_RJE_Setup_Group_Code
                                    rowEach("RJEGroupCode") = Trim(.Rows(iRowIndex)("RJEGroupCode"))
                                    rowEach("RJEGroupDesc") = Trim(.Rows(iRowIndex)("RJEGroupDesc"))

                                    rowEach("Fin_RJE_Setup_Code") = sFin_RJE_Setup_Code
                                    rowEach("RJESetupCode") = Trim(.Rows(iRowIndex)("RJESetupCode"))
                                    rowEach("RJESetupDesc") = Trim(.Rows(iRowIndex)("RJESetupDesc"))

                                    dtblRJEGroupDetail.Rows.Add(rowEach)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportRJESetupGroupExcel = False
        End Try
    End Function

#Region "Validation Exists"

    ''' <summary>
    ''' Finds an existing grouping of the current group with exactly this code and description and
    ''' returns True with its key in sFin_RJE_Setup_Group_Code. When nothing matches or the query
    ''' throws, the key argument is left unchanged and False is returned; callers reset the key to
    ''' empty beforehand and test the key, not the return value.
    ''' </summary>
    Private Function gf_ValidatedRJESetupGroupCode(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_RJE_Setup_Group_Code As String) As Boolean
        Dim strSqlChk As String
        Dim lSQLDSetChk As DataSet
        Dim strCheck As String

        Try
            gf_ValidatedRJESetupGroupCode = False
            strSqlChk = ""
            lSQLDSetChk = New DataSet
            strCheck = sCode
            strCheck = strCheck.Replace("'", "''")

            Dim strDescChk As String
            strDescChk = sDesc
            strDescChk = strDescChk.Replace("'", "''")

            strSqlChk = "SELECT Fin_RJE_Setup_Group_Code FROM M_RJE_Setup_Group_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code = '" & strCheck & "' AND " & _
                        "Description = '" & strDescChk & "'"

            lSQLDSetChk = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSqlChk)
            With lSQLDSetChk
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_RJE_Setup_Group_Code = .Rows(0)("Fin_RJE_Setup_Group_Code")
                            gf_ValidatedRJESetupGroupCode = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedRJESetupGroupCode = False
        End Try
    End Function

    ''' <summary>
    ''' True when the current group already holds this code with any other description. It is called
    ''' only for groupings the exact lookup did not find; a query exception returns False, the same
    ''' as no conflict.
    ''' </summary>
    Private Function gf_ValidatedRJESetupGroupCodeDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim strSqlChk As String
        Dim lSQLDSetChk As DataSet
        Dim strCheck As String

        Try
            gf_ValidatedRJESetupGroupCodeDuplicated = False
            strSqlChk = ""
            lSQLDSetChk = New DataSet
            strCheck = sCode
            strCheck = strCheck.Replace("'", "''")

            Dim strDescChk As String
            strDescChk = sDesc
            strDescChk = strDescChk.Replace("'", "''")

            strSqlChk = "SELECT * FROM M_RJE_Setup_Group_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code = '" & strCheck & "' AND " & _
                        "       Description <> '" & strDescChk & "'"
            lSQLDSetChk = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSqlChk)
            With lSQLDSetChk
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedRJESetupGroupCodeDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedRJESetupGroupCodeDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' True when the current group already holds this description under any other code; the
    ''' counterpart of the code check, with the same False on a query exception.
    ''' </summary>
    Private Function gf_ValidatedRJESetypGroupCodeDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Dim strSqlChk As String
        Dim lSQLDSetChk As DataSet
        Dim strCheck As String

        Try
            gf_ValidatedRJESetypGroupCodeDescDuplicated = False
            strSqlChk = ""
            lSQLDSetChk = New DataSet
            strCheck = sCode
            strCheck = strCheck.Replace("'", "''")

            Dim strDescChk As String
            strDescChk = sDesc
            strDescChk = strDescChk.Replace("'", "''")

            strSqlChk = "SELECT * FROM M_RJE_Setup_Group_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code <> '" & strCheck & "' AND " & _
                        "       Description = '" & strDescChk & "'"

            lSQLDSetChk = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSqlChk)
            With lSQLDSetChk
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedRJESetypGroupCodeDescDuplicated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedRJESetypGroupCodeDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the RJE setup of the current group with exactly this code and description and returns
    ''' its key through sFin_RJE_Setup_Code. Unlike the grouping lookup, the caller tests the return
    ''' value: False means no such setup or a failed query.
    ''' </summary>
    Private Function gf_ValidatedRJESetup(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_RJE_Setup_Code As String) As Boolean
        Dim strSqlChk As String
        Dim lSQLDSetChk As DataSet
        Dim strCheck As String

        Try
            gf_ValidatedRJESetup = False
            strSqlChk = ""
            lSQLDSetChk = New DataSet
            strCheck = sCode
            strCheck = strCheck.Replace("'", "''")

            Dim strDescChk As String
            strDescChk = sDesc
            strDescChk = strDescChk.Replace("'", "''")

            strSqlChk = "SELECT Fin_RJE_Setup_Code FROM M_RJE_Setup_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & GroupId & "' AND " & _
                        "Code = '" & strCheck & "' AND " & _
                        "       Description = '" & strDescChk & "'"
            'Exists or Not Exists
            lSQLDSetChk = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSqlChk)
            With lSQLDSetChk
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_RJE_Setup_Code = .Rows(0)("Fin_RJE_Setup_Code")
                            gf_ValidatedRJESetup = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedRJESetup = False
        End Try
    End Function

    ''' <summary>
    ''' Checks each accepted grouping against its accepted detail rows. A grouping with no detail
    ''' rows is logged on the grouping sheet, column A, and so is a grouping whose setups together
    ''' reach the same COA code more than once; the detail sheet name goes in as the message
    ''' argument. Nothing is checked when dtblRJEGroupDetail has no rows.
    ''' </summary>
    Private Function gf_ValidatedImpRJESetupGroupDetailExcel(ByRef dtblRJEGroupMain As DataTable, ByRef dtblRJEGroupDetail As DataTable, ByRef tblErrorLog As DataTable, ByRef strRJEGroupWSName As String, ByRef strRJEGroupDetailWSName As String) As Boolean
        Dim iRowIndex As Integer
        Dim iRowIndexChk As Integer
        Dim lDSetQry As DataSet
        Dim strSql As String
        Dim blnExternalCheck As Boolean
        Dim strRJEGroupDetailSetupCode As String
        Dim strRJEGroupD As String
        Dim strRJEGroupAllSetupCode As String
        Dim rowExistChk() As DataRow
        Dim strCode As String
        Dim strDesc As String

        Try
            gf_ValidatedImpRJESetupGroupDetailExcel = True

            lDSetQry = New DataSet

            With dtblRJEGroupMain
                If .Rows.Count > 0 Then
                    For iRowIndex = 0 To .Rows.Count - 1
                        blnExternalCheck = True
                        strRJEGroupD = ""
                        strRJEGroupDetailSetupCode = ""
                        strRJEGroupAllSetupCode = ""

                        strRJEGroupD = .Rows(iRowIndex)("RJEGroupCode")
                        strRJEGroupDetailSetupCode = .Rows(iRowIndex)("RJEGroupDesc")

                        If dtblRJEGroupDetail.Rows.Count > 0 Then
                            strCode = Trim(.Rows(iRowIndex)("RJEGroupCode"))
                            strCode = strCode.Replace("'", "''")
                            strDesc = Trim(.Rows(iRowIndex)("RJEGroupDesc"))
                            strDesc = strDesc.Replace("'", "''")
                            rowExistChk = dtblRJEGroupDetail.Select("RJEGroupCode = '" + strCode + "' AND RJEGroupDesc = '" + strDesc + "'")

                            If rowExistChk.Length > 0 Then
                                strRJEGroupAllSetupCode = ""
                                ' Builds a comma list of the grouping's setup keys for the IN
                                ' clause and closes it with "0" after the trailing separator.
                                ' Example: keys 12 and 15 give "12, 15, 0", so the query reads IN
                                ' (12, 15, 0).
                                For iRowIndexChk = 0 To rowExistChk.Length - 1
                                    strRJEGroupAllSetupCode += rowExistChk(iRowIndexChk)("Fin_RJE_Setup_Code") & ", "
                                Next

                                strRJEGroupAllSetupCode += "0"

                                ' ROW_NUMBER restarts for each COA key, so a COA reached once gets
                                ' row_num 1 and any row above 1 means that COA is linked more than
                                ' once among the listed setups. Example: setups 12 and 15 both
                                ' holding COA key 300 give rows numbered 1 and 2 for that key, and
                                ' the grouping is rejected.
                                strSql = "SELECT A.Fin_RJE_Setup_Code, Code, A.Description, " & _
                                                "B.Fin_COA_Code, COA_Code, " & _
                                                "C.Description AS Level4, " & _
                                                "       ROW_NUMBER() OVER (PARTITION BY B.Fin_COA_Code ORDER BY Code, COA_Code) row_num " & _
                                                "FROM M_RJE_Setup_Main A " & _
                                                "INNER JOIN M_RJE_Setup_Detail B WITH (NOLOCK) ON " & _
                                                "       A.Fin_RJE_Setup_Code = B.Fin_RJE_Setup_Code " & _
                                                "       INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " & _
                                                "WHERE A.Fin_RJE_Setup_Code IN (" & strRJEGroupAllSetupCode & ")"

                                lDSetQry = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSql)
                                rowExistChk = lDSetQry.Tables(0).Select("row_num > 1")
                                If rowExistChk.Length > 0 Then
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, strRJEGroupWSName, 65, strRJEGroupDetailWSName)
                                    gf_ValidatedImpRJESetupGroupDetailExcel = False
                                    blnExternalCheck = False
                                End If
                            Else
                                ' Reached when the detail table has rows but none for this
                                ' grouping's code and description.
                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", (CInt(iRowIndex) + 1).ToString, strRJEGroupWSName, 64, strRJEGroupDetailWSName)
                                gf_ValidatedImpRJESetupGroupDetailExcel = False
                                blnExternalCheck = False
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImpRJESetupGroupDetailExcel = False
        End Try
    End Function

#End Region

    Private Function gf_SaveRJESetupGroup(ByRef dtblRJEGroupMain As DataTable, ByRef dtblRJEGroupDetail As DataTable) As Boolean
        Dim prmFinGroupCode As SqlParameter
        Dim prmGroupCode As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmDescription As SqlParameter

        Dim prmLoginID As SqlParameter

        Dim cStatus As String
        Dim cOp As String
        Dim sSQL As String
        Dim sValue As String
        Dim sProcedureName As String

        Try
            gf_SaveRJESetupGroup = True

            cStatus = ""
            sValue = ""
            sSQL = ""
            cOp = ""

            ' The parameter objects are created once and reused for every row; only their values
            ' change between calls.
            prmFinGroupCode = New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)

            prmLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            Dim lngReturnCode As SqlParameter = New SqlParameter("@Fin_RJE_Setup_Group_ReturnCode", SqlDbType.Int)

            With dtblRJEGroupMain
                If .Rows.Count > 0 Then
                    Dim lPHandler As String
                    For iRowIndex = 0 To .Rows.Count - 1
                        sValue = ""

                        lPHandler = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("Fin_RJE_Setup_Group_Code"))

                        If lPHandler = "" Then
                            sProcedureName = "Finproc_M_RJE_Setup_Group_MainInsert"
                            lngReturnCode.Direction = ParameterDirection.Output
                            lngReturnCode.Value = ""
                            prmFinGroupCode.Value = 0
                            cStatus = "Insert"
                        Else
                            sSQL = gf_RetrieveRecord(lPHandler)
                            ' The change note is written only when the stored code, trimmed,
                            ' differs from the sheet's trimmed code; otherwise sValue stays empty
                            ' for the audit entry.
                            If sSQL <> Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupCode"))) Then
                                sValue = "Code has been change from """ & sSQL & """ to """ & Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupCode"))) & """"
                            End If

                            sProcedureName = "Finproc_M_RJE_Setup_Group_MainUpdate"
                            prmFinGroupCode.Value = lPHandler

                            'Must do the delete first else the code will be change and link also will be mismatch
                            If gf_DeleteRecord(lPHandler) = False Then
                                Return False
                            End If

                            cStatus = "Update"
                        End If

                        ' Group and login come from the session values, not from the sheet, so
                        ' each saved grouping belongs to the current group and user.
                        prmGroupCode.Value = FMergeBusiness.clsData.GroupId
                        prmCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupCode")))
                        prmDescription.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iRowIndex)("RJEGroupDesc")))

                        prmLoginID.Value = LoginId

                        ' The audit entry for a grouping is written before its procedure call; if
                        ' that call fails, the function returns False and the caller rolls back.
                        If clsExtended.gf_AuditTrialInsert("M_RJE_Setup_Group", "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", sValue, cStatus, True, "") = False Then
                            Return False
                        End If

                        ' The output parameter is attached only for inserts: for updates the IIf
                        ' puts Nothing in its slot. A result of 0 from the call is treated as
                        ' failure.
                        If FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlParameter() _
                                                            {prmFinGroupCode, prmGroupCode, prmCode, prmDescription, prmLoginID, _
                                                            IIf(lPHandler = "", lngReturnCode, Nothing)}) = 0 Then
                            Return False
                        End If

                        If lPHandler = "" Then
                            ' Once the insert returns a key, detail rows of this grouping that
                            ' still hold an empty key are given it, matched by code only;
                            ' gf_SaveRJESetupGroupDetail then selects detail rows by that key.
                            ' Example: a new grouping "G5" receives key 41, so its detail rows
                            ' change from '' to 41 and are inserted next.
                            If FMergeBusiness.clsExtended.IsDBStrNull(lngReturnCode.Value) <> "" Then
                                Dim strCodeDesc As String
                                strCodeDesc = prmCode.Value
                                strCodeDesc = strCodeDesc.Replace("'", "''")
                                'Replace the temp pk with db pk.
                                If Not dtblRJEGroupDetail Is Nothing Then
                                    If dtblRJEGroupDetail.Rows.Count > 0 Then
                                        Dim rowExistMain() As DataRow
                                        rowExistMain = dtblRJEGroupDetail.Select("Fin_RJE_Setup_Group_Code = '' AND RJEGroupCode = '" + strCodeDesc + "'")
                                        If rowExistMain.Length > 0 Then
                                            For iRowIndexDetail = 0 To rowExistMain.Length - 1
                                                rowExistMain(iRowIndexDetail)("Fin_RJE_Setup_Group_Code") = lngReturnCode.Value
                                            Next
                                        End If
                                    End If
                                End If

                            End If
                        End If

                        ' Passes the new key for an insert and the existing key for an update, the
                        ' same value that was stamped on, or found for, this grouping's detail
                        ' rows.
                        If gf_SaveRJESetupGroupDetail(IIf(lPHandler = "", lngReturnCode.Value, lPHandler), dtblRJEGroupDetail) = False Then
                            Return False
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_SaveRJESetupGroup = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed stored code of a grouping of the current group found by its key, or an
    ''' empty string if no row matches or the query throws.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim strSQLChk As String
        Dim lDSetChk As DataSet

        Try
            gf_RetrieveRecord = ""
            lDSetChk = New DataSet

            strSQLChk = "SELECT Code FROM M_RJE_Setup_Group_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_RJE_Setup_Group_Code = '" & sFinCode & "'"

            lDSetChk = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQLChk)
            With lDSetChk
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0)("Code"))
                        End If
                    End With

                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
            Exit Function
        End Try
    End Function

    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String) As Boolean
        Dim prmGroupCode As SqlParameter
        Dim prmFinGroupCode As SqlParameter
        Dim prmAll As SqlParameter
        Dim sSQL As String

        Try
            If sFinCode = "" Then Return False

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinGroupCode = New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.NVarChar, 20)
            prmAll = New SqlParameter("@bAll", SqlDbType.Bit)

            prmGroupCode.Value = GroupId
            prmFinGroupCode.Value = sFinCode
            prmAll.Value = 0

            sSQL = "Finproc_M_RJE_Setup_Group_Delete"
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() {prmGroupCode, prmFinGroupCode, prmAll})

            gf_DeleteRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts one link per detail row stamped with sFinCode, pairing the grouping key with that
    ''' row's setup key. A grouping with no matching rows inserts nothing and still returns True;
    ''' the first call returning 0 stops the loop with False.
    ''' </summary>
    Private Function gf_SaveRJESetupGroupDetail(ByRef sFinCode As String, ByRef dtblRJEGroupDetail As DataTable) As Boolean
        Dim sSQL As String
        Dim prmFinGroupCode As SqlParameter
        Dim prmFinSetupCode As SqlParameter

        Try
            gf_SaveRJESetupGroupDetail = True

            sSQL = "Finproc_M_RJE_Setup_Group_DetailInsert"

            prmFinGroupCode = New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)
            prmFinSetupCode = New SqlParameter("@Fin_RJE_Setup_Code", SqlDbType.Int)

            Dim rowExistMain() As DataRow
            'if existing then at the earlier part will delete so that cannot work 
            rowExistMain = dtblRJEGroupDetail.Select("Fin_RJE_Setup_Group_Code = '" + sFinCode + "'")
            If rowExistMain.Length > 0 Then
                For iRowIndex = 0 To rowExistMain.Length - 1
                    'RJE Setup Group Code
                    prmFinGroupCode.Value = sFinCode
                    'RJE Setup Code
                    prmFinSetupCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(rowExistMain(iRowIndex)("Fin_RJE_Setup_Code")))

                    If FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, New SqlParameter() _
                                                                           {prmFinGroupCode, prmFinSetupCode}) = 0 Then
                        Return False
                    End If
                Next
            End If

        Catch ex As Exception
            gf_SaveRJESetupGroupDetail = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function
#End Region

#End Region

#End Region

#End Region

#Region "Import/Export RJE Grouping"

#Region "Export"

    ''' <summary>
    ''' Writes a template workbook to the chosen folder: it settles the file name, asks before
    ''' overwriting, refills the four export tables from the database, renders them through the
    ''' report, renames and formats the sheets, and records an export audit entry. Returns False if
    ''' the user declines to overwrite, a table fails to load, or the audit insert fails; exceptions
    ''' show a warning.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                     ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean

        Dim resultPrompt As DialogResult

        Try
            Dim sConnectionSet As String
            Dim sReportPath As String
            Dim strSourcePath As String
            Dim strFilename As String
            Dim createIMPORT As Microsoft.Reporting.WinForms.ReportViewer
            Dim sValue As String

            gf_ExportTemplate = True
            strSourcePath = txtDefaultLoc.Text.Trim

            ' The default name, a fixed prefix plus the current group's name, is used when the box
            ' is ticked or nothing was typed. The name is passed to
            ' gs_ReplaceFileNameNotAllowSpecialChar before the existence check, so the check sees
            ' the name after that call.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                strFilename = "RJE_Grouping_Template_ " & clsData.GroupName
            Else
                strFilename = txtFileName.Text.Trim
            End If

            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(strFilename)

            ' The file is always written as .xls inside strSourcePath; any answer but Yes keeps
            ' the existing file and stops the export.
            If System.IO.File.Exists(strSourcePath & "\" & strFilename & ".xls") = True Then
                resultPrompt = gclsError.gf_DialogResult("OverWriteExcel")
                If resultPrompt <> Windows.Forms.DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    Return False
                End If
            End If

            ' Tables are cleared and re-columned before loading, so a second export from the same
            ' instance does not carry rows from the first.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable() = False Then
                Return False
            End If

            sValue = ""

            createIMPORT = New Microsoft.Reporting.WinForms.ReportViewer
            sReportPath = "RJESetupGroupAutomation.rdlc"
            sConnectionSet = "DS_Temp_Rpt_QuanliyingSummary"

            ' The whole export DataSet goes to gf_ExecuteExcel with the report definition and data
            ' source name; the sheet renaming below opens strSourcePath\strFilename.xls, so it
            ' relies on the file being written at that path.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, createIMPORT, lDSExport, "RJE_Grouping_Template", sConnectionSet, sReportPath, strFilename, "ABC", sValue, strSourcePath, "")

            gf_ChangeWorksheetName(strSourcePath, strFilename)

            If clsExtended.gf_AuditTrialInsert(sFormName, strSourcePath, strFilename, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then Return False
        Catch ex As Exception
            ' A file-in-use exception is recognised by two fragments of its text and replaced by a
            ' shorter message; any other message is shown as it is.
            Dim strError As String = ex.Message
            If strError.Contains("The process cannot access the file") And strError.Contains("because it is being used by another process") Then
                strError = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
        End Try

    End Function

    ''' <summary>
    ''' Drops the rows and columns of all four export tables and re-adds the columns
    ''' gf_InitializeExportDataTable writes. Exceptions are swallowed, so a failure here leaves the
    ''' tables as far as they got.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()

            dtExportRJEGroup.Rows.Clear()
            dtExportRJEGroup.Columns.Clear()

            dtExportRJESetup.Rows.Clear()
            dtExportRJESetup.Columns.Clear()

            dtExportRJESetupDetail.Rows.Clear()
            dtExportRJESetupDetail.Columns.Clear()

            With dtExportMain
                .Columns.Add("RJEGroupCode", System.Type.GetType("System.String"))
                .Columns.Add("RJEGroupDesc", System.Type.GetType("System.String"))
            End With

            With dtExportRJEGroup
                .Columns.Add("RJEGroupCode", System.Type.GetType("System.String"))
                .Columns.Add("RJEGroupDesc", System.Type.GetType("System.String"))

                .Columns.Add("RJESetupCode", System.Type.GetType("System.String"))
                .Columns.Add("RJESetupDesc", System.Type.GetType("System.String"))
            End With

            With dtExportRJESetup
                .Columns.Add("RJESetupCode", System.Type.GetType("System.String"))
                .Columns.Add("RJESetupDesc", System.Type.GetType("System.String"))
            End With

            With dtExportRJESetupDetail
                .Columns.Add("RJESetupCode", System.Type.GetType("System.String"))
                .Columns.Add("RJESetupDesc", System.Type.GetType("System.String"))

                .Columns.Add("Fin_COA_Code", System.Type.GetType("System.String"))
                .Columns.Add("COACode", System.Type.GetType("System.String"))
                .Columns.Add("COADesc", System.Type.GetType("System.String"))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the four export tables with four queries, each limited to the current group and sorted
    ''' by code: groupings, grouping-to-setup links, setups, and setup COA lines with their
    ''' level-four description. A query returning no tables or rows leaves its table empty; an
    ''' exception shows an error and returns False.
    ''' </summary>
    Private Function gf_InitializeExportDataTable() As Boolean
        Dim iRowIndex As Integer
        Dim strSql As String
        Dim rsRecords As DataSet
        Dim rowEach As DataRow

        Try
            gf_InitializeExportDataTable = True

            strSql = ""
            rsRecords = New DataSet

            '1
            strSql = "SELECT Code, Description FROM M_RJE_Setup_Group_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY Code"

            rsRecords = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSql)
            If rsRecords.Tables.Count > 0 Then
                With rsRecords.Tables(0)
                    If .Rows.Count > 0 Then
                        For iRowIndex = 0 To .Rows.Count - 1

                            rowEach = dtExportMain.NewRow()
                            rowEach("RJEGroupCode") = .Rows(iRowIndex)("Code")

                            rowEach("RJEGroupDesc") = .Rows(iRowIndex)("Description")
                            dtExportMain.Rows.Add(rowEach)
                        Next
                    End If
                End With
            End If

            '2
            strSql = "SELECT A.Code, A.Description, C.Code AS RJESetupCode, C.Description AS RJESetupDesc FROM M_RJE_Setup_Group_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_RJE_Setup_Group_Detail B WITH (NOLOCK) ON " & _
                        "       A.Fin_RJE_Setup_Group_Code = B.Fin_RJE_Setup_Group_Code " & _
                        "       INNER JOIN M_RJE_Setup_Main C WITH (NOLOCK) ON B.Fin_RJE_Setup_Code = C.Fin_RJE_Setup_Code " & _
                        "WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code, C.Code"
            ' The inner joins drop groupings that have no linked setups, so such groupings appear
            ' only in the first table.
            rsRecords = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSql)
            If rsRecords.Tables.Count > 0 Then
                With rsRecords.Tables(0)
                    If .Rows.Count > 0 Then
                        For iRowIndex = 0 To .Rows.Count - 1

                            rowEach = dtExportRJEGroup.NewRow()
                            rowEach("RJEGroupCode") = .Rows(iRowIndex)("Code")

                            rowEach("RJEGroupDesc") = .Rows(iRowIndex)("Description")

                            rowEach("RJESetupCode") = .Rows(iRowIndex)("RJESetupCode")
                            rowEach("RJESetupDesc") = .Rows(iRowIndex)("RJESetupDesc")

                            dtExportRJEGroup.Rows.Add(rowEach)
                        Next
                    End If
                End With
            End If

            '3
            strSql = "SELECT Code, Description FROM M_RJE_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY Code"
            rsRecords = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSql)
            If rsRecords.Tables.Count > 0 Then
                With rsRecords.Tables(0)
                    If .Rows.Count > 0 Then
                        For iRowIndex = 0 To .Rows.Count - 1

                            rowEach = dtExportRJESetup.NewRow()
                            rowEach("RJESetupCode") = .Rows(iRowIndex)("Code")

                            rowEach("RJESetupDesc") = .Rows(iRowIndex)("Description")
                            dtExportRJESetup.Rows.Add(rowEach)
                        Next
                    End If
                End With
            End If

            '4
            strSql = "SELECT A.Code, A.Description, C.Fin_COA_Code, COA_Code, C.Description AS Level4 FROM M_RJE_Setup_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_RJE_Setup_Detail B WITH (NOLOCK) ON " & _
                        "       A.Fin_RJE_Setup_Code = B.Fin_RJE_Setup_Code " & _
                        "       INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " & _
                        "WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.Code, COA_Code"
            ' The export column COACode takes COA_Code, and COADesc takes the level-four
            ' description aliased Level4.
            rsRecords = FMergeBusiness.clsConnection.gf_NewExecuteDataset(strSql)
            If rsRecords.Tables.Count > 0 Then
                With rsRecords.Tables(0)
                    If .Rows.Count > 0 Then
                        For iRowIndex = 0 To .Rows.Count - 1

                            rowEach = dtExportRJESetupDetail.NewRow()
                            rowEach("RJESetupCode") = .Rows(iRowIndex)("Code")

                            rowEach("RJESetupDesc") = .Rows(iRowIndex)("Description")

                            rowEach("Fin_COA_Code") = .Rows(iRowIndex)("Fin_COA_Code")
                            rowEach("COACode") = .Rows(iRowIndex)("COA_Code")

                            rowEach("COADesc") = .Rows(iRowIndex)("Level4")

                            dtExportRJESetupDetail.Rows.Add(rowEach)
                        Next
                    End If
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try
    End Function

    ''' <summary>
    ''' Reopens the rendered workbook, gives Sheet1 and Sheet2 the sheet names the import looks for,
    ''' names the two reference sheets, turns gridlines on for every sheet, selects the first sheet
    ''' and saves without prompts. An exception closes Excel and is rethrown, so gf_ExportTemplate
    ''' reports it.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim lExcelApp As Excel.Application = New Excel.ApplicationClass
        Dim lWorkbook As Excel.Workbook
        Dim ws1 As Excel.Worksheet
        Dim ws2 As Excel.Worksheet
        Dim ws3 As Excel.Worksheet
        Dim ws4 As Excel.Worksheet
        Dim ws As Excel.Worksheet

        Try
            lWorkbook = lExcelApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            'Master Listing
            ws1 = lWorkbook.Sheets("Sheet1")
            ws1.Name = strRJEGroupWSName
            ws1.Tab.ColorIndex = 6

            ws2 = lWorkbook.Sheets("Sheet2")
            With ws2
                ' The first row of each later sheet is deleted; Sheet1 keeps its first row.
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strRJEGroupDetailWSName
                .Tab.ColorIndex = 54
            End With

            ws3 = lWorkbook.Sheets("Sheet3")
            With ws3
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strRJESetupWSName

                ' Inserting at A1 and then at A2 leaves the title in row 1 and a blank row 2.
                ' Example: the row that was row 1 after the delete ends up in row 3.
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "RJE Setup Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ws4 = lWorkbook.Sheets("Sheet4")
            With ws4
                .Range("A1", "A1").EntireRow.Delete()
                .Name = strRJESetupDetailWSName

                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "RJE Setup Detail Listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
            End With

            ' Gridlines belong to the active window, so each sheet is activated in turn before the
            ' setting is applied.
            For Each ws In lWorkbook.Worksheets
                ws.Activate()
                lExcelApp.ActiveWindow.DisplayGridlines = True
            Next

            ws1.Select()
            ' Alerts are turned off so Save does not wait on a prompt.
            lExcelApp.DisplayAlerts = False
            lWorkbook.Save()

            clsExtended.gf_KillExcelProcess(lExcelApp, lWorkbook)
        Catch ex As Exception
            lExcelApp.DisplayAlerts = False
            clsExtended.gf_KillExcelProcess(lExcelApp, lWorkbook)
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Checks whether the current user group may run the form named "RJETranx" and returns that
    ''' answer. strGroupId is copied back into UserGroupId after the call, so a value the check
    ''' changes through its argument is kept. An exception shows an error and returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim strFormName As String
        Dim strGroupId As String

        Try
            gf_ValidateBatchProcessUserSecurities = True

            strFormName = "RJETranx"
            strGroupId = UserGroupId

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(strFormName, strGroupId)
            UserGroupId = strGroupId
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region

End Class
